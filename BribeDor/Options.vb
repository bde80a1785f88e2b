''' <summary>
''' Dialog where the user edits image-processing settings such as brightness, despeckle, filter size
''' and character size. Apply and Cancel each set the form's DialogResult, which closes the modal
''' dialog and hands that result to the caller of ShowDialog. When an input box gains focus, the
''' text stored in that box's Tag is copied into the help box.
''' </summary>
Public Class Options

    Private lParent As BribeDor = CType(Me.ParentForm, BribeDor)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub cbApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbApply.Click
        ' The caller should read the edited values only when this OK result comes back.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txtBrightness_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBrightness.GotFocus
        ' Each box's Tag holds its help text, so changing that text only requires editing the Tag.
        txtHelp.Text = txtBrightness.Tag
    End Sub

    Private Sub txtDespeckle_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDespeckle.GotFocus
        txtHelp.Text = txtDespeckle.Tag
    End Sub

    Private Sub txtCharacterHeight_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCharacterHeight.GotFocus
        txtHelp.Text = txtCharacterHeight.Tag
    End Sub

    Private Sub txtCharacterWidth_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCharacterWidth.GotFocus
        txtHelp.Text = txtCharacterWidth.Tag
    End Sub

    Private Sub txtFilterSize_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilterSize.GotFocus
        txtHelp.Text = txtFilterSize.Tag
    End Sub
End Class
