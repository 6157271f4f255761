''' <summary>The program as it comes up: runs before the other fixtures change its mode.</summary>
<Order(1)>
Public Class StartTests

    <Test>
    Public Sub MainFormIsForm1WithTheDesignModeAndARunningCamera()
        ' ProcessData is raised on the camera's sending thread, so the sizes go into a thread-safe
        ' queue.
        Dim frameSizes As New Concurrent.ConcurrentQueue(Of Size)
        Dim watcher As New Mitov.VideoLab.GenericFilter
        AddHandler watcher.ProcessData, Sub(sender, frame) frameSizes.Enqueue(frame.Size)
        App.OnUi(Sub()
                     Assert.That(Global.Forms1.My.MyProject.Forms.Form1, [Is].SameAs(App.MainForm))
                     Assert.That(App.MainForm.VMode_size_Combo.SelectedItem, [Is].EqualTo("720x480"))
                     App.MainForm.ChangeRate1.OutputPin.Connect(watcher.InputPin)
                 End Sub)
        ' Waits long enough for several frames to pass through the watcher.
        Thread.Sleep(600)
        watcher.InputPin.Disconnect()
        ' Not.Empty stops the All check from passing when no frame arrived at all.
        Assert.That(frameSizes, [Is].Not.Empty.And.All.EqualTo(New Size(720, 480)))
    End Sub
End Class
