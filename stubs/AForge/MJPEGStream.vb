' Stand-in for the camera library's MJPEG client: reads a multipart/x-mixed-replace stream of JPEG
' frames over HTTP.
Imports System.Net

Namespace AForge.Video
    Public Class MJPEGStream
        Inherits ThreadVideoSource

        Private ReadOnly source As String

        Public Sub New(source As String)
            Me.source = source
        End Sub

        ' Each part's headers end with an empty line; Content-Length tells the size of its JPEG.
        Protected Overrides Sub Run()
            Using response = WebRequest.Create(source).GetResponse(), reader As New BinaryReader(response.GetResponseStream())
                Do
                    Dim length = -1
                    Dim line As String
                    Do
                        line = ReadLine(reader)
                        If line.StartsWith("Content-Length:", StringComparison.OrdinalIgnoreCase) Then length = CInt(line.Substring(15))
                    Loop Until line = "" AndAlso length >= 0
                    Dim jpeg = reader.ReadBytes(length)
                    If jpeg.Length < length Then Return
                    OnNewFrame(New Bitmap(New MemoryStream(jpeg)))
                Loop Until stopEvent.WaitOne(0)
            End Using
        End Sub

        Private Shared Function ReadLine(reader As BinaryReader) As String
            Dim line As New Text.StringBuilder
            Do
                Dim c = reader.ReadByte()
                If c = 10 Then Return line.ToString().TrimEnd(ChrW(13))
                line.Append(ChrW(c))
            Loop
        End Function
    End Class
End Namespace
