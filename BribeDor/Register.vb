' Dialog with register and cancel buttons that reports the choice through its DialogResult.
Option Explicit On 

Public Class Register

    Public Sub New()
        MyBase.New()

        lParent = CType(Me.ParentForm, BribeDor)

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Dim lParent As BribeDor

    Private Sub cbRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbRegister.Click
        ' Setting OK lets a ShowDialog caller tell registration from cancelling.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCancel.Click
        ' Closing without setting DialogResult reports Cancel to a ShowDialog caller.
        Me.Close()
    End Sub

End Class
