''' <summary>
''' The main window as the program builds it, never shown, so that no MsgBox or dialog opens.
''' </summary>
Public Class FormTests

    ''' <summary>
    ''' The first click must clear both the check and the setting, so each item is expected to start
    ''' checked with its character set on; the second click turns both back on.
    ''' </summary>
    <Fact>
    Public Sub EditMenuItemsFlipTheirCheckAndTheCharacterSet()
        Using form As New Global.BribeDor.BribeDor()
            Dim items() As MenuItem = {form.mnuUpper, form.mnuLower, form.mnuNumeric, form.mnuSpecial}
            ' Entries pair with the menu items by index, so both arrays must keep the same order.
            Dim sets() As Func(Of Boolean) = {
                Function() form.Elnevio1.AnalyzeUpperCaseCharacters,
                Function() form.Elnevio1.AnalyzeLowerCaseCharacters,
                Function() form.Elnevio1.AnalyzeNumericCharacters,
                Function() form.Elnevio1.AnalyzeSpecialCharacters}
            For i As Integer = 0 To 3
                items(i).PerformClick()
                Assert.False(items(i).Checked)
                Assert.False(sets(i)())
                items(i).PerformClick()
                Assert.True(items(i).Checked AndAlso sets(i)())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub VerifyIsRefusedByTheComponent()
        Using form As New Global.BribeDor.BribeDor()
            ' The form is never shown, so Load has not run Registration, and Chez is expected to
            ' throw this exception (note the trailing space in its message) instead of returning a
            ' demo result.
            Dim refused = Assert.Throws(Of Global.ELNEVIO.Errors.FI_LoadException)(Function() form.Verify())
            Assert.Equal("ELNEVIO is not registered. ", refused.Message)
        End Using
    End Sub

    <Fact>
    Public Sub ResizeGivesTheImagePaneHalfTheWidth()
        Using form As New Global.BribeDor.BribeDor()
            ' Setting Width raises Resize, which sets pnlLeft from the new outer width.
            form.Width = 805
            Assert.Equal(394, form.pnlLeft.Width)
        End Using
    End Sub

    ''' <summary>Dragging over the picture box lassoes a part of the original image, whatever the scale shown.</summary>
    <Fact>
    Public Sub LassoOnThePictureBoxCopiesThatPartOfTheImage()
        Using form As New Global.BribeDor.BribeDor(), page As New Bitmap(400, 200)
            Using g As Graphics = Graphics.FromImage(page)
                g.Clear(Color.White)
                g.FillRectangle(Brushes.Black, 100, 50, 40, 20)
            End Using
            form.Elnevio1.ExtendedPictureBox = form.PictureBox1
            form.Elnevio1.PictureBox.LoadPictureBox(page)
            ' Scaling keeps the aspect ratio, so the 400 by 200 page fits 200 by 150 at half size,
            ' giving 200 by 100.
            form.Elnevio1.PictureBox.ScaleImage(200, 150)
            Assert.Equal(New Size(200, 100), form.PictureBox1.Image.Size)
            For Each mouse As String In {"OnMouseDown", "OnMouseMove", "OnMouseUp"}
                ' At half scale, the shown points (50,25) and (70,35) map to (100,50) and
                ' (140,70), the corners of the black rectangle.
                Dim at As Point = If(mouse = "OnMouseDown", New Point(50, 25), New Point(70, 35))
                ' OnMouseDown, OnMouseMove and OnMouseUp are protected, so reflection calls them
                ' on the picture box.
                GetType(Control).GetMethod(mouse, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                    .Invoke(form.PictureBox1, New Object() {New MouseEventArgs(MouseButtons.Left, 1, at.X, at.Y, 0)})
            Next
            Dim part As Bitmap = form.Elnevio1.PictureBox.Copy
            Assert.Equal(New Size(40, 20), part.Size)
            ' Both corner pixels are black, so the copy comes from the original pixels at full
            ' size.
            Assert.Equal(Color.Black.ToArgb(), part.GetPixel(0, 0).ToArgb())
            Assert.Equal(Color.Black.ToArgb(), part.GetPixel(39, 19).ToArgb())
        End Using
    End Sub

End Class
