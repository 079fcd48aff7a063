' Stand-in for the IP camera (a phone streaming MJPEG). Run as: IpCamera PORT IMAGE...
' It serves http://127.0.0.1:PORT/video as a multipart/x-mixed-replace stream of JPEG frames made from
' the given images in turn, five a second, until it is stopped.
Public Module IpCamera
    Sub Main(args As String())
        Dim frames = args.Skip(1).Select(AddressOf ToJpeg).ToList()
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Dim client = listener.AcceptTcpClient()
            Dim viewer As New Thread(Sub() Serve(client, frames)) With {.IsBackground = True}
            viewer.Start()
        Loop
    End Sub

    Private Function ToJpeg(file As String) As Byte()
        Using image As New Bitmap(file), jpeg As New MemoryStream
            image.Save(jpeg, Imaging.ImageFormat.Jpeg)
            Return jpeg.ToArray()
        End Using
    End Function

    Private Sub Serve(client As TcpClient, frames As List(Of Byte()))
        Try
            Using stream = client.GetStream(), reader As New StreamReader(stream), writer As New StreamWriter(stream)
                Dim request = reader.ReadLine()
                Do While reader.ReadLine() <> ""
                Loop
                If request Is Nothing OrElse Not request.StartsWith("GET /video ") Then
                    writer.Write("HTTP/1.0 404 Not Found" & vbCrLf & vbCrLf)
                    Return
                End If
                writer.Write("HTTP/1.0 200 OK" & vbCrLf & "Content-Type: multipart/x-mixed-replace; boundary=frame" & vbCrLf & vbCrLf)
                For i = 0 To Integer.MaxValue
                    Dim frame = frames(i Mod frames.Count)
                    writer.Write("--frame" & vbCrLf & "Content-Type: image/jpeg" & vbCrLf & "Content-Length: " & frame.Length & vbCrLf & vbCrLf)
                    writer.Flush()
                    stream.Write(frame, 0, frame.Length)
                    writer.Write(vbCrLf)
                    writer.Flush()
                    Thread.Sleep(200)
                Next
            End Using
        Catch ex As IOException
            ' The viewer went away.
        End Try
    End Sub
End Module
