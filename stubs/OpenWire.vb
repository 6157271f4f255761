' Stand-in for the OpenWire pin library (and the AudioLab and Vcl types that the Preview designer
' names): a source pin hands each frame, a Bitmap, to every sink pin connected to it.

Namespace OpenWire

    ''' <summary>Design-time connection data; the stand-in keeps none.</summary>
    Public Class PinConnections
    End Class

    Namespace Proxy

        Public Class SourcePin
            Public Property ConnectionData As PinConnections
            Private ReadOnly sinks As New List(Of SinkPin)

            Public Sub Connect(ByVal sink As SinkPin)
                sink.Connect(Me)
            End Sub

            Friend Sub Add(ByVal sink As SinkPin)
                SyncLock sinks
                    sinks.Add(sink)
                End SyncLock
            End Sub

            Friend Sub Remove(ByVal sink As SinkPin)
                SyncLock sinks
                    sinks.Remove(sink)
                End SyncLock
            End Sub

            ''' <summary>Hands the frame to every connected sink; a sink that keeps it copies it.</summary>
            Friend Sub Send(ByVal frame As Bitmap)
                Dim targets As SinkPin()
                SyncLock sinks
                    targets = sinks.ToArray()
                End SyncLock
                For Each sink In targets
                    If sink.Receive IsNot Nothing Then sink.Receive(frame)
                Next
            End Sub
        End Class

        Public Class SinkPin
            Public Property ConnectionData As PinConnections
            ''' <summary>Set by the pin's owner; called on the thread that sends the frame.</summary>
            Friend Receive As Action(Of Bitmap)
            Private source As SourcePin

            ''' <summary>A sink has one source: connecting again replaces the old connection.</summary>
            Public Sub Connect(ByVal newSource As SourcePin)
                Disconnect()
                source = newSource
                source.Add(Me)
            End Sub

            Public Sub Disconnect()
                If source IsNot Nothing Then source.Remove(Me)
                source = Nothing
            End Sub
        End Class

    End Namespace
End Namespace

Namespace Vcl
    ''' <summary>Design-time binary data; the stand-in keeps none.</summary>
    Public Class VclBinaryData
    End Class
End Namespace

Namespace Mitov.AudioLab
    Public Class DSGraph
        Public Property GraphPin As OpenWire.Proxy.SourcePin
    End Class
End Namespace
