Public Class CameraTests
    ' Starts the IP camera stand-in on a free port and waits until it listens.
    Private Function StartIpCamera() As String
        ' The port is chosen before the camera thread starts, so the URL can be built without
        ' asking the server for it.
        Dim port = FreePort()
        Dim picture = SolidPng(320, 240)
        ' Main loops on AcceptTcpClient and never returns, so it runs on a background thread that
        ' cannot keep the test process alive; with one picture, every streamed frame is the same.
        Dim camera As New Threading.Thread(Sub() IpCamera.IpCamera.Main({port.ToString(), picture})) With {.IsBackground = True}
        camera.Start()
        ' Connecting succeeds only once the listener has started; each refusal throws
        ' SocketException, and WaitFor retries every 20 ms for up to 10 seconds.
        Assert.True(WaitFor(Function()
                                Try
                                    Using New Net.Sockets.TcpClient("127.0.0.1", port)
                                        Return True
                                    End Using
                                Catch ex As Net.Sockets.SocketException
                                    Return False
                                End Try
                            End Function))
        Return $"http://127.0.0.1:{port}/video"
    End Function

    Private Function FreePort() As Integer
        ' Port 0 lets the system pick an unused port, which is read back and released so the
        ' camera can bind it.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        ' Assigning to the function's name sets its return value.
        FreePort = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
    End Function

    Private Function WaitForFrame(form As TakeAPicture) As AForge.Video.IVideoSource
        Dim player = Find(Of VideoSourcePlayer)(form, "videoSourcePlayer")
        ' The player holds a frame only after the source's first NewFrame has reached it.
        Assert.True(WaitFor(Function() player.GetCurrentVideoFrame() IsNot Nothing))
        Return player.VideoSource
    End Function

    ' Captures the playing frame and checks that the photo is the camera's picture.
    Private Sub CaptureTheCamerasPicture(form As TakeAPicture)
        Dim source = WaitForFrame(form)
        Click(form, "BtnCapture")
        Dim photo = CType(Find(Of PictureBox)(form, "PicBoxPhoto").Image, Bitmap)
        ' SolidPng made the camera picture 320x240, so the photo is expected at its full size.
        Assert.Equal(New Size(320, 240), photo.Size)
        Dim pixel = photo.GetPixel(160, 120)
        ' The picture's colour is 200,40,90; the ±5 range on the centre pixel allows for JPEG loss
        ' on the IP path.
        Assert.InRange(pixel.R, 195, 205)
        Assert.InRange(pixel.G, 35, 45)
        Assert.InRange(pixel.B, 85, 95)
        ' Capturing is expected to stop the source.
        Assert.False(source.IsRunning)
        Assert.True(Find(Of Button)(form, "BtnOk").Visible)
    End Sub

    <Fact>
    Public Sub IpCameraCaptureTakesTheStreamedFrame()
        Using form = ShowForm()
            Find(Of TextBox)(form, "TxtIpOfCamera").Text = StartIpCamera()
            Click(form, "BtnIpCamera")
            CaptureTheCamerasPicture(form)
        End Using
    End Sub

    ' Closing the form stops a playing stream; a URL where nothing listens just ends the stream,
    ' and a capture then offers no save.
    <Fact>
    Public Sub IpCameraStreamEnds()
        Using form = ShowForm()
            Find(Of TextBox)(form, "TxtIpOfCamera").Text = StartIpCamera()
            Click(form, "BtnIpCamera")
            Dim source = WaitForFrame(form)
            ' Closing is expected to have stopped the stream by the time Close returns.
            form.Close()
            Assert.False(source.IsRunning)
        End Using
        Using form = ShowForm()
            ' Nothing listens on a fresh free port, so the stream's request fails, the worker
            ' swallows the error, and its thread ends.
            Find(Of TextBox)(form, "TxtIpOfCamera").Text = $"http://127.0.0.1:{FreePort()}/video"
            Click(form, "BtnIpCamera")
            Dim source = Find(Of VideoSourcePlayer)(form, "videoSourcePlayer").VideoSource
            Assert.True(WaitFor(Function() Not source.IsRunning))
            Assert.True(form.Visible)
            ' With no frame there is nothing to capture, so OK must stay hidden.
            Click(form, "BtnCapture")
            Assert.False(Find(Of Button)(form, "BtnOk").Visible)
        End Using
    End Sub

    ' OK plays the chosen camera; Cancel leaves the player without a source.
    <Fact>
    Public Sub UsbWebcamCaptureTakesTheChosenCamerasFrame()
        ' SolidPng's fresh temp folder holds only solid.png, so the dialog lists one device and
        ' preselects it.
        Environment.SetEnvironmentVariable("WEBCAM_DIR", Path.GetDirectoryName(SolidPng(320, 240)))
        Using form = ShowForm()
            ' The answer is armed before the click because the dialog is modal and Click returns
            ' only after the timer presses OK.
            Answer(Nothing)
            Click(form, "BtnCamaraUsb")
            CaptureTheCamerasPicture(form)
        End Using
        Using form = ShowForm()
            ' Cancel leaves the dialog's VideoDevice unset, so no source and no capture button are
            ' expected.
            Answer(Nothing, False)
            Click(form, "BtnCamaraUsb")
            Assert.Null(Find(Of VideoSourcePlayer)(form, "videoSourcePlayer").VideoSource)
            Assert.False(Find(Of Button)(form, "BtnCapture").Visible)
        End Using
    End Sub
End Class
