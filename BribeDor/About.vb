Public Class About
    Inherits System.Windows.Forms.Form

#Region "Codigo generado por el Diseñador de Windows Forms"

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregue cualquier inicialización después de la llamada a InitializeComponent()

    End Sub
#End Region

    Private Sub cbClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cbClose.Click
        Me.Close()
    End Sub

    Private Sub About_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Relative path resolves against the current working directory; a missing or non-RTF file
        ' throws.
        Me.txtAbout.LoadFile("About.rtf")
    End Sub

End Class
