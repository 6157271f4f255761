' Stand-in for the VideoLab filter and display components: they pass on, hand over, show and
' count the frames that reach them through OpenWire pins.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports OpenWire.Proxy

Namespace Mitov.VideoLab

    Public Class ChangeRate
        Public ReadOnly Property InputPin As New SinkPin
        Public ReadOnly Property OutputPin As New SourcePin

        Public Sub New()
            InputPin.Receive = AddressOf OutputPin.Send
        End Sub
    End Class

    Public Class GenericFilter
        Public ReadOnly Property InputPin As New SinkPin
        ''' <summary>Raised on the sending thread; a handler that keeps the frame copies it.</summary>
        Public Event ProcessData(ByVal sender As Object, ByVal frame As Bitmap)

        Public Sub New()
            InputPin.Receive = Sub(frame) RaiseEvent ProcessData(Me, frame)
        End Sub
    End Class

    Public Class AspectRatio
        Public Property Width As UInteger
        Public Property Height As UInteger
    End Class

    ''' <summary>A control that keeps what it needs of each frame from its InputPin and redraws.</summary>
    Public MustInherit Class FrameControl
        Inherits Control
        Private pin As SinkPin

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
            InputPin = New SinkPin
        End Sub

        Public Property InputPin As SinkPin
            Get
                Return pin
            End Get
            Set(ByVal value As SinkPin)
                pin = value
                pin.Receive = AddressOf Take
            End Set
        End Property

        ''' <summary>Called on the sending thread, under the control's lock.</summary>
        Protected MustOverride Sub Keep(ByVal frame As Bitmap)
        ''' <summary>Called on the UI thread, under the control's lock.</summary>
        Protected MustOverride Sub Draw(ByVal g As Graphics)

        Private Sub Take(ByVal frame As Bitmap)
            SyncLock Me
                Keep(frame)
            End SyncLock
            Try
                If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf Invalidate))
            Catch ex As InvalidOperationException
                ' The window closed while the frame was on its way.
            End Try
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            SyncLock Me
                Draw(e.Graphics)
            End SyncLock
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then pin.Disconnect()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class DSImageDisplay
        Inherits FrameControl
        Implements ISupportInitialize
        Private latest As Bitmap

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Property AspectRatio As AspectRatio
        Public Property Graph As Mitov.AudioLab.DSGraph
        Public Property InternalData As Vcl.VclBinaryData
        Public Property Proportional As Boolean
        Public Property Stretch As Boolean
        Public Property UserControlOutputPin As SourcePin

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub Keep(ByVal frame As Bitmap)
            If latest IsNot Nothing Then latest.Dispose()
            latest = New Bitmap(frame)
        End Sub

        Protected Overrides Sub Draw(ByVal g As Graphics)
            If latest IsNot Nothing Then g.DrawImage(latest, ClientRectangle)
        End Sub
    End Class

    ''' <summary>Counts the brightness (0 to 255) of each frame's pixels and draws the counts as bars.</summary>
    Public Class Histogram
        Inherits FrameControl
        Private counts(255) As Integer

        Protected Overrides Sub Keep(ByVal frame As Bitmap)
            Dim data As BitmapData = frame.LockBits(New Rectangle(Point.Empty, frame.Size), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
            Dim bytes(data.Stride * data.Height - 1) As Byte
            Marshal.Copy(data.Scan0, bytes, 0, bytes.Length)
            frame.UnlockBits(data)
            Array.Clear(counts, 0, counts.Length)
            For y As Integer = 0 To data.Height - 1
                For i As Integer = y * data.Stride To y * data.Stride + data.Width * 3 - 1 Step 3
                    counts((bytes(i) * 114 + bytes(i + 1) * 587 + bytes(i + 2) * 299) \ 1000) += 1
                Next
            Next
        End Sub

        Protected Overrides Sub Draw(ByVal g As Graphics)
            Dim most As Integer = Math.Max(1, counts.Max())
            For level As Integer = 0 To 255
                Dim bar As Integer = CInt(CLng(counts(level)) * ClientSize.Height \ most)
                g.FillRectangle(Brushes.Black, level * ClientSize.Width \ 256, ClientSize.Height - bar, Math.Max(1, ClientSize.Width \ 256), bar)
            Next
        End Sub
    End Class

End Namespace
