' Stand-in for the camera library's video source interface, with a base class that runs a source on
' its own thread.
Namespace AForge.Video
    Public Interface IVideoSource
        Event NewFrame(sender As Object, frame As Bitmap)
        ReadOnly Property IsRunning As Boolean
        Sub Start()
        Sub SignalToStop()
        Sub [Stop]()
    End Interface

    ''' <summary>Runs Run on a background thread until it returns, fails or is stopped.</summary>
    Public MustInherit Class ThreadVideoSource
        Implements IVideoSource

        Public Event NewFrame(sender As Object, frame As Bitmap) Implements IVideoSource.NewFrame
        Protected ReadOnly stopEvent As New ManualResetEvent(False)
        Private thread As Thread

        Public ReadOnly Property IsRunning As Boolean Implements IVideoSource.IsRunning
            Get
                Return thread IsNot Nothing AndAlso thread.IsAlive
            End Get
        End Property

        Public Sub Start() Implements IVideoSource.Start
            If IsRunning Then Return
            stopEvent.Reset()
            thread = New Thread(AddressOf WorkerThread) With {.IsBackground = True}
            thread.Start()
        End Sub

        Public Sub SignalToStop() Implements IVideoSource.SignalToStop
            stopEvent.Set()
        End Sub

        Public Sub [Stop]() Implements IVideoSource.Stop
            SignalToStop()
            If IsRunning AndAlso Not thread.Join(1000) Then thread.Abort()
        End Sub

        Protected MustOverride Sub Run()

        Protected Sub OnNewFrame(frame As Bitmap)
            RaiseEvent NewFrame(Me, frame)
        End Sub

        Private Sub WorkerThread()
            Try
                Run()
            Catch ex As Exception
                ' A failed or dropped source just ends; the program goes on.
            End Try
        End Sub
    End Class
End Namespace
