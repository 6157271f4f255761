''' <summary>
''' Checks two timers on the main form through its labels: the running capture clock and the
''' sense-up countdown. The first test reads Capture_label about a second apart and expects
''' "CAPTURING m:ss" text that has moved on. The second test starts a two-second sense-up twice.
''' Each time it checks that the controls are locked during the countdown and unlocked after it.
''' </summary>
Public Class SenseUpTests

    <Test>
    Public Sub CaptureTimeCountsSecondsWithTwoDigits()
        Dim first As String = App.OnUi(Function() App.MainForm.Capture_label.Text)
        ' 1100 ms is enough for at least one second boundary to pass between the two reads.
        Thread.Sleep(1100)
        Dim later As String = App.OnUi(Function() App.MainForm.Capture_label.Text)
        Assert.That(first, Does.Match("^CAPTURING \d+:\d\d$"))
        Assert.That(later, Does.Match("^CAPTURING \d+:\d\d$"))
        Assert.That(later, [Is].Not.EqualTo(first))
    End Sub

    <Test>
    Public Sub SenseUpLocksCountsDownAndUnlocksEachRun()
        For run As Integer = 1 To 2
            ' Setting, clicking and reading in one UI call checks the enabled state right after
            ' the click, before any timer tick runs.
            Dim locked As Boolean = App.OnUi(Function()
                                                 App.MainForm.Integration_Time.Value = 2
                                                 App.MainForm.Integration_Start.PerformClick()
                                                 Return App.MainForm.Integration_Time.Enabled OrElse App.MainForm.Reset_button.Enabled OrElse App.MainForm.WB_grp.Enabled
                                             End Function)
            Assert.That(locked, [Is].False, "controls left enabled during the countdown")
            Dim shown As New List(Of String)
            ' 45 samples at 100 ms cover about 4.5 seconds. A text is recorded only when it
            ' differs from the last one, so the list holds the sequence of distinct labels.
            For sample As Integer = 1 To 45
                Dim text As String = App.OnUi(Function() App.MainForm.SenseUp_lbl.Text)
                If shown.Count = 0 OrElse shown.Last() <> text Then shown.Add(text)
                Thread.Sleep(100)
            Next
            ' With a value of 2, the label is expected to go straight to 0:01, then 0:00, and then
            ' back to the idle text.
            Assert.That(shown, [Is].EqualTo({"Sense Up", "0:01", "0:00", "Sense Up"}))
            Assert.That(App.OnUi(Function() App.MainForm.Integration_Time.Enabled AndAlso App.MainForm.Integration_Start.Enabled AndAlso App.MainForm.Text_grp.Enabled))
        Next
    End Sub
End Class
