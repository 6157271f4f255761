' Stand-in for the VideoLab DirectShow capture component, that is for the camera itself: it
' generates moving frames of VideoSize (a grey gradient with an orange bar that travels across
' it) on its own thread, as a capture device's streaming thread delivers them.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace Mitov.VideoLab

    Public Class CaptureSize
        Public Property Width As Integer = 640
        Public Property Height As Integer = 480
    End Class

    Public Class DSCapture
        Inherits Component

        Public ReadOnly Property OutputPin As New OpenWire.Proxy.SourcePin
        Public ReadOnly Property VideoSize As New CaptureSize
        Private streaming As Thread
        Private running As Boolean

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Sub Start()
            If streaming IsNot Nothing Then Exit Sub
            running = True
            streaming = New Thread(AddressOf Stream) With {.IsBackground = True}
            streaming.Start()
        End Sub

        Public Sub [Stop]()
            If streaming Is Nothing Then Exit Sub
            running = False
            streaming.Join()
            streaming = Nothing
        End Sub

        Private Sub Stream()
            Dim frameNumber As Integer = 0
            While running
                Dim width As Integer = VideoSize.Width, height As Integer = VideoSize.Height
                Using frame As New Bitmap(width, height, Imaging.PixelFormat.Format24bppRgb)
                    Using g As Graphics = Graphics.FromImage(frame),
                          gradient As New LinearGradientBrush(New Rectangle(0, 0, width, height), Color.Black, Color.White, LinearGradientMode.Horizontal)
                        g.FillRectangle(gradient, 0, 0, width, height)
                        g.FillRectangle(Brushes.Orange, (frameNumber * 16) Mod width, 0, width \ 32, height)
                    End Using
                    OutputPin.Send(frame)
                End Using
                frameNumber += 1
                Thread.Sleep(100)
            End While
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then [Stop]()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
