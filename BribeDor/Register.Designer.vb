Partial Class Register
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbRegister As System.Windows.Forms.Button
    Friend WithEvents txtRegistrationCodes As System.Windows.Forms.TextBox
    Friend WithEvents lblStatusMessage As System.Windows.Forms.Label
    Friend WithEvents cbCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtRegistrationCodes = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbRegister = New System.Windows.Forms.Button()
        Me.lblStatusMessage = New System.Windows.Forms.Label()
        Me.cbCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtRegistrationCodes
        '
        Me.txtRegistrationCodes.Location = New System.Drawing.Point(124, 60)
        Me.txtRegistrationCodes.MaxLength = 32
        Me.txtRegistrationCodes.Name = "txtRegistrationCodes"
        Me.txtRegistrationCodes.Size = New System.Drawing.Size(164, 20)
        Me.txtRegistrationCodes.TabIndex = 0
        Me.txtRegistrationCodes.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(20, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Registration Code"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbRegister
        '
        Me.cbRegister.Location = New System.Drawing.Point(120, 108)
        Me.cbRegister.Name = "cbRegister"
        Me.cbRegister.TabIndex = 2
        Me.cbRegister.Text = "Register"
        '
        'lblStatusMessage
        '
        Me.lblStatusMessage.Location = New System.Drawing.Point(28, 20)
        Me.lblStatusMessage.Name = "lblStatusMessage"
        Me.lblStatusMessage.Size = New System.Drawing.Size(332, 16)
        Me.lblStatusMessage.TabIndex = 4
        Me.lblStatusMessage.Text = "This is  a Demo Version of the BribeDor Application"
        Me.lblStatusMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbCancel
        '
        Me.cbCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cbCancel.Location = New System.Drawing.Point(200, 108)
        Me.cbCancel.Name = "cbCancel"
        Me.cbCancel.TabIndex = 5
        Me.cbCancel.Text = "Cancel"
        '
        'Register
        '
        Me.AcceptButton = Me.cbRegister
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cbCancel
        Me.ClientSize = New System.Drawing.Size(388, 162)
        Me.Controls.Add(Me.cbCancel)
        Me.Controls.Add(Me.lblStatusMessage)
        Me.Controls.Add(Me.cbRegister)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtRegistrationCodes)
        Me.Name = "Register"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Register"
        Me.ResumeLayout(False)

    End Sub

End Class
