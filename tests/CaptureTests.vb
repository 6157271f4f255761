''' <summary>
''' Drives the main form's frame capture through its own controls on the UI thread and checks the
''' files it writes. Before each test, ChoosePath makes a new temporary folder and sets the base
''' name "shot" in it as the form's photo path, as the save dialog would. RemoveFrames then deletes
''' that folder and everything saved in it. Capture sets the mode and the format boxes, waits for
''' frames, clicks the capture button and returns only the files that click added. The tests rely on
''' App.MainForm already being open with its camera running.
''' </summary>
Public Class CaptureTests
    Private folder As String

    <SetUp>
    Public Sub ChoosePath()
        ' A random name under the temp path keeps each test's files apart from earlier runs and
        ' from other tests.
        folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        ChooseName(Path.Combine(folder, "shot"))
    End Sub

    ''' <summary>As the save dialog does on OK.</summary>
    Private Sub ChooseName(ByVal name As String)
        App.OnUi(Sub()
                     ' photo_path is private, so it is reached by reflection; if the field is
                     ' renamed, GetField gives Nothing and SetValue then throws.
                     GetType(Forms1.Form1).GetField("photo_path", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(App.MainForm, name)
                     App.MainForm.Cap_label.Text = name
                 End Sub)
    End Sub

    <TearDown>
    Public Sub RemoveFrames()
        Directory.Delete(folder, True)
    End Sub

    Private Function Capture(ByVal modeIndex As Integer, ByVal bmp As Boolean, ByVal jpg As Boolean, ByVal tiff As Boolean) As String()
        App.OnUi(Sub()
                     App.MainForm.VMode_size_Combo.SelectedIndex = modeIndex
                     App.MainForm.BMP_Check.Checked = bmp
                     App.MainForm.JPG_Check.Checked = jpg
                     App.MainForm.TIFF_Check.Checked = tiff
                 End Sub)
        ' Gives the camera time to deliver frames in the newly chosen mode before the click, so
        ' the saved frame has the new size.
        Thread.Sleep(300)
        Dim before As String() = Directory.GetFiles(folder)
        ' Invoke waits until the click handler returns, so files the handler saves are on disk
        ' before the folder is listed again.
        App.OnUi(Sub() App.MainForm.FrameCap_button.PerformClick())
        ' Except drops files from earlier captures in the same test, and sorting by name puts the
        ' .bmp ahead of the .tiff that shares its stem.
        Return Directory.GetFiles(folder).Except(before).OrderBy(Function(name) name).ToArray()
    End Function

    <Test>
    Public Sub CaptureSavesTheTickedFormatsOfACameraFrame()
        ' Index 1 is the 800x600 mode, with BMP and TIFF ticked and JPG unticked.
        Dim saved As String() = Capture(1, True, False, True)
        Assert.That(saved.Select(Function(name) Path.GetExtension(name)), [Is].EqualTo({".bmp", ".tiff"}))
        For Each name In saved
            ' The stem is the chosen name followed by year, month, day, "T", then hour, minute,
            ' second and millisecond separated by dots; each part may be unpadded.
            Assert.That(Path.GetFileName(name), Does.Match("^shot\d{4}-\d{1,2}-\d{1,2}T\d{1,2}\.\d{1,2}\.\d{1,2}\.\d{1,3}\.(bmp|tiff)$"))
            Using frame As New Bitmap(name)
                Assert.That(frame.Size, [Is].EqualTo(New Size(800, 600)))
                ' The stand-in camera's gradient runs from black on the left to white on the right.
                Assert.That(frame.GetPixel(2, 300).GetBrightness(), [Is].LessThan(0.2))
                Assert.That(frame.GetPixel(797, 300).GetBrightness(), [Is].GreaterThan(0.8))
            End Using
        Next
    End Sub

    <Test>
    Public Sub EachModeSavesItsSizeAndNoSelectionKeepsTheLast()
        ' Each entry is index, width, height. Index -1 clears the selection and must keep the size
        ' of the entry before it, 1024x768, so the order of entries matters.
        For Each mode In {({0, 640, 480}), ({1, 800, 600}), ({2, 720, 480}), ({3, 1024, 768}), ({-1, 1024, 768})}
            ' Ticking only JPG makes each click add exactly one file.
            Dim saved As String() = Capture(mode(0), False, True, False)
            Assert.That(saved.Length, [Is].EqualTo(1), "mode " & mode(0))
            Using frame As New Bitmap(saved(0))
                Assert.That(frame.Size, [Is].EqualTo(New Size(mode(1), mode(2))), "mode " & mode(0))
            End Using
        Next
    End Sub

    <Test>
    Public Sub ASaveThatFailsIsReported()
        ' No file can be written into a folder that does not exist.
        ChooseName(Path.Combine(folder, "missing", "shot"))
        App.OnUi(Sub() App.MainForm.BMP_Check.Checked = True)
        ' BeginInvoke returns at once, so this thread can keep polling while the click handler may
        ' still be waiting on the error window.
        App.MainForm.BeginInvoke(New Action(Sub() App.MainForm.FrameCap_button.PerformClick()))
        Dim message As Form = Nothing
        ' Polls for up to about five seconds, 50 tries at 100 ms each.
        For wait As Integer = 1 To 50
            Thread.Sleep(100)
            message = App.OnUi(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(shown) shown.Text = "Error"))
            If message IsNot Nothing Then Exit For
        Next
        Assert.That(message, [Is].Not.Null, "no error message after a failed save")
        ' Closes the error window so later tests find no leftover Error form.
        App.OnUi(Sub() message.Close())
    End Sub
End Class
