''' <summary>
''' Checks the Preview and Preview2 default form instances that the main form opens from its check
''' boxes. It does this by rendering their display controls to bitmaps with Snapshot. The preview
''' test opens and closes the window twice, each time expecting the camera's gradient and the check
''' box cleared on close. The histogram test compares two snapshots for black bars that change, then
''' unticks the box and expects Preview2 to be hidden.
''' </summary>
Public Class WindowTests

    ''' <summary>
    ''' Must be called on the UI thread; it renders the control's painting into a new bitmap of its
    ''' size, which the caller owns.
    ''' </summary>
    Private Shared Function Snapshot(ByVal shown As Control) As Bitmap
        Dim picture As New Bitmap(shown.Width, shown.Height)
        shown.DrawToBitmap(picture, New Rectangle(Point.Empty, shown.Size))
        Return picture
    End Function

    <Test>
    Public Sub PreviewShowsTheCameraAndClosingUnticksIt()
        ' Running the loop twice checks that the window can be shown again after it has been
        ' closed.
        For opening As Integer = 1 To 2
            App.OnUi(Sub() App.MainForm.previewcheck.Checked = True)
            ' Leaves time for frames to reach the display and for it to repaint.
            Thread.Sleep(500)
            App.OnUi(Sub()
                         Dim window As Forms1.Preview = Global.Forms1.My.MyProject.Forms.Preview
                         Assert.That(window.Visible)
                         Using picture As Bitmap = Snapshot(window.DsImageDisplay1)
                             ' The left and right edges at mid-height should show the dark and
                             ' light ends of the camera's gradient.
                             Assert.That(picture.GetPixel(2, picture.Height \ 2).GetBrightness(), [Is].LessThan(0.2))
                             Assert.That(picture.GetPixel(picture.Width - 3, picture.Height \ 2).GetBrightness(), [Is].GreaterThan(0.8))
                         End Using
                         window.Close()
                         ' This is read in the same UI call as Close, so the check box must be
                         ' cleared while the window closes.
                         Assert.That(App.MainForm.previewcheck.Checked, [Is].False)
                     End Sub)
        Next
    End Sub

    <Test>
    Public Sub HistogramShowsChangingBarsAndHides()
        App.OnUi(Sub() App.MainForm.Histogram_Check.Checked = True)
        Thread.Sleep(500)
        Dim first As Bitmap = App.OnUi(Function() Snapshot(Global.Forms1.My.MyProject.Forms.Preview2.Histogram1))
        ' About 400 ms apart, the moving bar in the camera picture should shift the brightness
        ' counts between snapshots.
        Thread.Sleep(400)
        Dim second As Bitmap = App.OnUi(Function() Snapshot(Global.Forms1.My.MyProject.Forms.Preview2.Histogram1))
        Dim changed As Boolean = False, black As Integer = 0
        For x As Integer = 0 To first.Width - 1
            For y As Integer = 0 To first.Height - 1
                If first.GetPixel(x, y) <> second.GetPixel(x, y) Then changed = True
                ' Colors are compared by ToArgb because a pixel's color is not a named color, and
                ' comparing it with Color.Black directly would also compare that naming.
                If second.GetPixel(x, y).ToArgb() = Color.Black.ToArgb() Then black += 1
            Next
        Next
        Assert.That(black, [Is].GreaterThan(0), "no bars drawn")
        Assert.That(changed, "the bars did not change as the picture moved")
        App.OnUi(Sub() App.MainForm.Histogram_Check.Checked = False)
        ' Unticking the box is expected to hide Preview2 before this UI call returns.
        Assert.That(App.OnUi(Function() Global.Forms1.My.MyProject.Forms.Preview2.Visible), [Is].False)
    End Sub
End Class
