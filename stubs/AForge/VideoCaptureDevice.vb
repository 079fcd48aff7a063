' Stand-in for the camera library's DirectShow webcam: there is no USB camera here, so a "device" is an
' image file, handed on as a fresh frame a few times a second.
Namespace AForge.Video.DirectShow
    Public Class VideoCaptureDevice
        Inherits ThreadVideoSource

        Private ReadOnly deviceMoniker As String

        Public Sub New(deviceMoniker As String)
            Me.deviceMoniker = deviceMoniker
        End Sub

        Protected Overrides Sub Run()
            Do
                OnNewFrame(New Bitmap(deviceMoniker))
            Loop Until stopEvent.WaitOne(200)
        End Sub
    End Class
End Namespace
