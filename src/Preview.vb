''' <summary>
''' Preview window; closing it unticks Form1's previewcheck, so the checkbox matches the window's
''' state.
''' </summary>
Public Class Preview

    Private Sub Preview_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Form1.previewcheck.Checked = False

    End Sub


    Private Sub Preview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
