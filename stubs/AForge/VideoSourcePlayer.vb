' Stand-in for the camera library's video player control: plays an IVideoSource, painting its latest
' frame scaled into the control.
Namespace AForge.Controls
    Public Class VideoSourcePlayer
        Inherits Control

        Private WithEvents source As IVideoSource
        Private frame As Bitmap
        Private ReadOnly frameLock As New Object

        Public Property AutoSizeControl As Boolean

        Public Property VideoSource As IVideoSource
            Get
                Return source
            End Get
            Set(value As IVideoSource)
                source = value
                SyncLock frameLock
                    frame = Nothing
                End SyncLock
                Invalidate()
            End Set
        End Property

        Public ReadOnly Property IsRunning As Boolean
            Get
                Return source IsNot Nothing AndAlso source.IsRunning
            End Get
        End Property

        Public Sub Start()
            source?.Start()
        End Sub

        Public Sub SignalToStop()
            source?.SignalToStop()
        End Sub

        Public Sub [Stop]()
            source?.Stop()
        End Sub

        Public Function GetCurrentVideoFrame() As Bitmap
            SyncLock frameLock
                Return If(frame Is Nothing, Nothing, New Bitmap(frame))
            End SyncLock
        End Function

        ' Runs on the source's thread: it keeps the frame and asks for a repaint, never waiting on
        ' the UI thread.
        Private Sub source_NewFrame(sender As Object, newFrame As Bitmap) Handles source.NewFrame
            SyncLock frameLock
                frame?.Dispose()
                frame = newFrame
            End SyncLock
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            SyncLock frameLock
                If frame IsNot Nothing Then e.Graphics.DrawImage(frame, ClientRectangle)
            End SyncLock
            MyBase.OnPaint(e)
        End Sub
    End Class
End Namespace
