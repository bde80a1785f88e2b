Partial Class About
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    Friend WithEvents cbClose As System.Windows.Forms.Button
    Friend WithEvents txtAbout As System.Windows.Forms.RichTextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cbClose = New System.Windows.Forms.Button
        Me.txtAbout = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'cbClose
        '
        Me.cbClose.Location = New System.Drawing.Point(160, 268)
        Me.cbClose.Name = "cbClose"
        Me.cbClose.TabIndex = 0
        Me.cbClose.Text = "Close"
        '
        'txtAbout
        '
        Me.txtAbout.BackColor = System.Drawing.SystemColors.Control
        Me.txtAbout.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAbout.Location = New System.Drawing.Point(28, 12)
        Me.txtAbout.Name = "txtAbout"
        Me.txtAbout.Size = New System.Drawing.Size(356, 244)
        Me.txtAbout.TabIndex = 1
        Me.txtAbout.Text = ""
        '
        'About
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(412, 306)
        Me.Controls.Add(Me.txtAbout)
        Me.Controls.Add(Me.cbClose)
        Me.Name = "About"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About BribeDor"
        Me.ResumeLayout(False)

    End Sub

End Class
