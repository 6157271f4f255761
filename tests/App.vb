''' <summary>Starts the program as its users do, through My.Application, on a UI thread of its own.</summary>
<SetUpFixture>
Public Class App
    Friend Shared MainForm As Forms1.Form1
    Private Shared uiThread As Thread

    <OneTimeSetUp>
    Public Sub StartProgram()
        uiThread = New Thread(Sub() Global.Forms1.My.MyProject.Application.Run(New String() {}))
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.Start()
        For wait As Integer = 1 To 100
            MainForm = Application.OpenForms.OfType(Of Forms1.Form1)().FirstOrDefault()
            If MainForm IsNot Nothing AndAlso MainForm.IsHandleCreated Then Exit For
            Thread.Sleep(100)
        Next
        Assert.That(MainForm, [Is].Not.Null, "the main form did not open")
    End Sub

    <OneTimeTearDown>
    Public Sub CloseProgram()
        OnUi(Sub() MainForm.Close())
        Assert.That(uiThread.Join(10000), "the program did not end when its main form closed")
    End Sub

    ''' <summary>Runs the work on the program's UI thread, where its default form instances live.</summary>
    Friend Shared Function OnUi(Of T)(ByVal work As Func(Of T)) As T
        Return CType(MainForm.Invoke(work), T)
    End Function

    Friend Shared Sub OnUi(ByVal work As Action)
        MainForm.Invoke(work)
    End Sub
End Class
