' Shows a form that captures a still picture from an MJPEG network camera or a DirectShow USB
' device, or loads one from disk, then can crop it and save it to a file. Opening a source first
' closes any earlier one and shows the live feed on the camera tab. Capturing copies the current
' frame into the photo box, stops the source and places a fixed-size crop fence, centred on the
' box, which the user can drag. On OK, the part of the displayed image under the fence is cut out
' and saved in the format named by the extension setting. Public fields hold the settings, which
' Load can replace from the application config, and they decide whether the form stays open,
' closes or hides afterwards.
Imports System.Configuration
Imports System.IO
Imports System.Threading

Imports AForge.Video

Public Class TakeAPicture
    Private stopWatch As Stopwatch = Nothing
    ''' <summary>
    ''' When True, Load overwrites every setting below with config values, so a caller that sets
    ''' fields in code must set this to False before the form loads.
    ''' </summary>
    Public GnGetVarsFromConfig As Boolean = True
    Public GnPathPhoto As String = "C:\Work\Images\"
    Public GnFilePhoto As String = "TryPhoto"
    ''' <summary>
    ''' Compared case-sensitively in BtnOk_Click against Bmp, Gif, Jpg, Png, Tiff and Wmf; any other
    ''' value means nothing is written.
    ''' </summary>
    Public GnFileExtension As String = "Png"
    Public GnLogRequiresIp As Boolean = True
    Public GnIpCamera As String = "http://192.168.0.4:8080/video"
    ''' <summary>
    ''' Left True by the OK path and set False by Exit; being public, it can be read after the form
    ''' is hidden to tell which button ended the session.
    ''' </summary>
    Public GnLogExitSave As Boolean = True
    Public GnLogSave2File As Boolean = True
    Public GnLogSaveDefault As Boolean = False
    Public GnLogRealExit As Boolean = True
    Public GnLogNotExit As Boolean = True
    Public GnLogJustLoadFile As Boolean = False
    Public GnLogLoadFileVisible As Boolean = True
    Public GnLogCropit As Boolean = True
    ''' <summary>
    ''' Crop size in pixels of the photo box's client area, which is also the pixel size of the
    ''' saved image when cropping is on.
    ''' </summary>
    Public GnIntCropWidth As Integer = 340
    Public GnIntcropHeight As Integer = 454
    Public IntCropX As Integer = 0
    Public IntCropY As Integer = 0
    ''' <summary>
    ''' Holds the most recent crop result, which GoCropIt also makes the displayed image.
    ''' </summary>
    Public BmpCropBitmap As Bitmap

    Private Sub TakeAPicture_Load(sender As Object, e As EventArgs) Handles Me.Load
        If (GnGetVarsFromConfig) Then
            GetVarsFromConfig()
        End If
        ' Interval in milliseconds; the timer is started each time a source is opened.
        Timer.Interval = 1000

        PicBoxPhoto.SizeMode = PictureBoxSizeMode.Zoom
        TxtIpOfCamera.Visible = GnLogRequiresIp
        TxtIpOfCamera.Text = GnIpCamera
        BtnIpCamera.Visible = Not GnLogJustLoadFile
        BtnCamaraUsb.Visible = Not GnLogJustLoadFile
        BtnLoadFile.Visible = GnLogLoadFileVisible
        ' Capture and OK stay hidden until a source is running or a photo is present, so neither
        ' can act on an empty picture box.
        BtnCapture.Visible = False
        BtnOk.Visible = False
        TblCamera.SelectTab(TabPhoto)
    End Sub

    Private Sub TakeAPicture_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Stops the running camera before the form goes away, so the player's capture is not left
        ' running.
        CloseCurrentVideoSource()
    End Sub

    Private Sub BtnIpCamera_Click(sender As Object, e As EventArgs) Handles BtnIpCamera.Click
        ' The URL is taken from the text box as edited, not from GnIpCamera directly.
        Dim source As New MJPEGStream(TxtIpOfCamera.Text)
        OpenVideoSource(source)
    End Sub
    Private Sub BtnCamaraUsb_Click(sender As Object, e As EventArgs) Handles BtnCamaraUsb.Click
        Dim source As AForge.Video.DirectShow.VideoCaptureDevice
        Dim form As New AForge.Video.DirectShow.VideoCaptureDeviceForm

        ' The USB source is opened only if a device is chosen and confirmed; cancelling leaves any
        ' current feed running.
        If (form.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then
            source = form.VideoDevice
            OpenVideoSource(source)
        End If
    End Sub
    Private Sub OpenVideoSource(source As IVideoSource)
        ' set busy cursor
        Cursor = Cursors.WaitCursor
        ' close previous video source
        CloseCurrentVideoSource()
        ' start new video source
        videoSourcePlayer.VideoSource = source
        videoSourcePlayer.Start()
        ' reset stop watch
        stopWatch = Nothing
        ' start timer
        Timer.Start()
        Cursor = Cursors.Default
        BtnCapture.Visible = True
        BtnOk.Visible = False
        TblCamera.SelectTab(TabWebCam)
    End Sub
    Private Sub CloseCurrentVideoSource()
        ' Does nothing when no source is set, so it is harmless to call repeatedly, as Exit, Load
        ' File and FormClosing do.
        If (Not (videoSourcePlayer.VideoSource Is Nothing)) Then
            videoSourcePlayer.SignalToStop()
            ' wait ~ 3 seconds
            For i As Integer = 0 To 29
                If (Not (videoSourcePlayer.IsRunning)) Then
                    Exit For
                End If
                Thread.Sleep(100)
            Next
            If (videoSourcePlayer.IsRunning) Then
                videoSourcePlayer.Stop()
            End If
            videoSourcePlayer.VideoSource = Nothing
            BtnCapture.Visible = False
        End If
    End Sub
    Private Sub CapturePhoto()
        ' The frame is read before CloseCurrentVideoSource, which clears the player's source; the
        ' result can be Nothing, which is why OK visibility depends on it.
        PicBoxPhoto.Image = videoSourcePlayer.GetCurrentVideoFrame()
        CloseCurrentVideoSource()
        TblCamera.SelectTab(TabPhoto)
        ' Repositions the fence to the centre for the new image, discarding any earlier drag.
        DrawCrop(PicBoxPhoto)
        BtnCapture.Visible = False
        BtnOk.Visible = PicBoxPhoto.Image IsNot Nothing
    End Sub
    Private Sub BtnCapture_Click(sender As Object, e As EventArgs) Handles BtnCapture.Click
        CapturePhoto()
    End Sub
    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        'Saving photo to disk
        Dim StrFileName As String = ""
        BtnOk.Visible = False
        GnLogExitSave = True
        ' A save happens only if one of the two save modes is on; when both are on, the dialog
        ' takes precedence over the default path.
        If (GnLogSave2File Or GnLogSaveDefault) Then
            If (GnLogSave2File) Then
                SavePhoto2FileDialog.DefaultExt = "." + GnFileExtension
                ' Cancelling the dialog leaves StrFileName empty, which skips the save below but
                ' still runs the exit handling at the end.
                If SavePhoto2FileDialog.ShowDialog = DialogResult.OK Then
                    StrFileName = SavePhoto2FileDialog.FileName
                    GnLogExitSave = True
                End If
            ElseIf (GnLogSaveDefault) Then
                GnLogExitSave = True
                ' Plain concatenation, so GnPathPhoto must end with a path separator; for example
                ' C:\Work\Images\ plus TryPhoto plus .Png.
                StrFileName = GnPathPhoto + GnFilePhoto + "." + GnFileExtension
            End If
            If (GnLogExitSave And StrFileName.Length > 0) Then
                ' delete existing file
                Try
                    ' Any failure to delete is ignored, and Image.Save then decides whether the
                    ' file can be written.
                    If File.Exists(StrFileName) Then
                        File.Delete(StrFileName)
                    End If
                Catch ex As Exception
                End Try
                If GnLogCropit Then
                    ' Crops the displayed image in place before saving, so the photo box also
                    ' shows the cropped result.
                    GoCropIt(PicBoxPhoto)
                End If
                If GnFileExtension = "Bmp" Then
                    PicBoxPhoto.Image.Save(StrFileName, Imaging.ImageFormat.Bmp)
                ElseIf GnFileExtension = "Gif" Then
                    PicBoxPhoto.Image.Save(StrFileName, Imaging.ImageFormat.Gif)
                ElseIf GnFileExtension = "Jpg" Then
                    PicBoxPhoto.Image.Save(StrFileName, Imaging.ImageFormat.Jpeg)
                ElseIf GnFileExtension = "Png" Then
                    PicBoxPhoto.Image.Save(StrFileName, Imaging.ImageFormat.Png)
                ElseIf GnFileExtension = "Tiff" Then
                    PicBoxPhoto.Image.Save(StrFileName, Imaging.ImageFormat.Tiff)
                ElseIf GnFileExtension = "Wmf" Then
                    PicBoxPhoto.Image.Save(StrFileName, Imaging.ImageFormat.Wmf)
                End If
            End If
        End If
        ' GnLogNotExit wins over GnLogRealExit: the form stays open with an empty photo ready for
        ' another shot.
        If GnLogNotExit Then
            PicBoxPhoto.Image = Nothing
            TblCamera.SelectTab(TabPhoto)
        Else
            If GnLogRealExit Then
                Me.Close()
            Else
                Me.Hide()
            End If
        End If
    End Sub

    Private Sub BtnExit_Click(sender As Object, e As EventArgs) Handles BtnExit.Click
        ' Marks that the session ended without the OK path.
        GnLogExitSave = False
        CloseCurrentVideoSource()
        If GnLogRealExit Then
            Me.Close()
        Else
            Me.Hide()
        End If
    End Sub

    Private Sub BtnLoadFile_Click(sender As Object, e As EventArgs) Handles BtnLoadFile.Click
        Dim openFileDialog As New OpenFileDialog
        Dim StrFullFileName As String = ""
        Dim StrSafeFileName As String = ""
        Dim StrPathFileName As String = ""

        CloseCurrentVideoSource()
        TblCamera.SelectTab(TabPhoto)
        ' The filter offers four image types; the chosen file is split into folder and name so
        ' LoadPhotoFile can look for a fallback picture in that same folder.
        openFileDialog.Filter = "png Files (*.png)|*.png|JPEG Files (*.jpg)|*.jpg|GIF Files " +
                                "(*.gif)|*.gif|Bitmap Files (*.bmp)|*.Bmp"
        If openFileDialog.ShowDialog() = DialogResult.OK Then
            StrFullFileName = openFileDialog.FileName
            StrSafeFileName = openFileDialog.SafeFileName
            ' Removes the file name from the full path, for example C:\Pics\a.png minus a.png
            ' gives C:\Pics\.
            StrPathFileName = StrFullFileName.Replace(StrSafeFileName, "")
            LoadPhotoFile(StrPathFileName, StrSafeFileName, PicBoxPhoto)
            BtnOk.Visible = PicBoxPhoto.Image IsNot Nothing
            TblCamera.SelectTab(TabPhoto)
            DrawCrop(PicBoxPhoto)
        End If
    End Sub

    ''' <summary>
    ''' Loads the image through a temporary PictureBox and hands its Image to PicBox; if the file is
    ''' absent, NoPictureFound.png in the same folder is used instead.
    ''' </summary>
    Private Sub LoadPhotoFile(StrPathFileName As String, StrFileName As String, PicBox As PictureBox)
        Dim fileStream As System.IO.FileStream
        Dim PicBoxDefault As New PictureBox

        Try
            If File.Exists(StrPathFileName + StrFileName) Then
                fileStream = New FileStream(StrPathFileName + StrFileName, FileMode.Open, FileAccess.Read)
                ' Wrapping the decoded image in a new Bitmap gives a copy that does not depend on
                ' the stream, so the stream can be closed in Finally.
                PicBoxDefault.Image = New Bitmap(Image.FromStream(fileStream))
            Else
                fileStream = New FileStream(StrPathFileName + "NoPictureFound.png", FileMode.Open, FileAccess.Read)
                PicBoxDefault.Image = New Bitmap(Image.FromStream(fileStream))
            End If
        Catch ex As Exception
        Finally
            fileStream?.Close()
        End Try
        PicBox.Image = PicBoxDefault.Image
        PicBox.SizeMode = PictureBoxSizeMode.Zoom
        PicBoxDefault.Dispose()
        PicBoxDefault = Nothing
    End Sub
    ''' <summary>
    ''' Centres a crop-sized fence in the control: for a 640x480 box and a 340x454 crop, the
    ''' top-left is (150,13) and the bottom-right is (490,467), so the size is (-340,-454), which
    ''' GetFenceRect normalises to (150,13,340,454).
    ''' </summary>
    Private Sub DrawCrop(DrawObject As Object)
        If GnLogCropit Then
            ' DrawObject is late-bound here, and Int floors the result, so a box narrower than the
            ' crop gives a negative origin, for example (301-340)/2 = -19.5, which becomes -20.
            MouseMovePt.X = Int((DrawObject.Size.Width - GnIntCropWidth) / 2)
            MouseMovePt.Y = Int((DrawObject.Size.Height - GnIntcropHeight) / 2)
            MouseDownPt.X = MouseMovePt.X + GnIntCropWidth
            MouseDownPt.Y = MouseMovePt.Y + GnIntcropHeight
            FenceRect = GetFenceRect(MouseDownPt, New Size(MouseMovePt.X - MouseDownPt.X, MouseMovePt.Y - MouseDownPt.Y))
        End If
    End Sub
#Region "Drawing, moving and resizing drag rectangle"
    ' Moving and resizing rectangle.

    Private MouseDownStage As Integer
    ''' <summary>
    ''' Reused: DrawCrop stores the fence's far corner here, while MouseDown stores the fence
    ''' location at the start of a drag.
    ''' </summary>
    Private MouseDownPt As PointF
    ''' <summary>
    ''' Tracks the pointer during moves, and DrawCrop also uses it for the fence's top-left corner.
    ''' </summary>
    Private MouseMovePt As PointF
    ''' <summary>
    ''' Distance from the fence's top-left corner to the point where the mouse was pressed, kept so
    ''' the grabbed point stays under the cursor.
    ''' </summary>
    Private MouseDownOffsetPt As PointF
    ''' <summary>
    ''' Kept in photo-box client coordinates; a width of 0 means no fence has been set, and Paint
    ''' then draws nothing.
    ''' </summary>
    Private FenceRect As RectangleF

    ' Return a rectangle defined by locPt and sz.
    ' If sz has negative width or height values,
    ' adjust the point down and to the left.
    Private Function GetFenceRect(locPt As PointF, sz As SizeF) As RectangleF
        Dim X0 As Single = locPt.X
        Dim wid As Single = sz.Width
        If wid < 0 Then
            wid = -wid
            X0 -= wid
        End If

        Dim Y0 As Single = locPt.Y
        Dim hgt As Single = sz.Height
        If hgt < 0 Then
            hgt = -hgt
            Y0 -= hgt
        End If
        GetFenceRect = New RectangleF(X0, Y0, wid, hgt)
    End Function

    ' Return a value indicating the mouse's position
    ' relative to the fence.
    Private Function GetMouseOverType(x As Integer, y As Integer) As Integer
        Dim TOL As Integer = 5
        ' A 10x10 anchor square centred on the fence's bottom-right corner; the Single values are
        ' converted to Integer when the Rectangle is built.
        Dim rect As New Rectangle(FenceRect.X + FenceRect.Width - TOL, FenceRect.Y + FenceRect.Height - TOL, 2 * TOL, 2 * TOL)
        If rect.Contains(x, y) Then
            Return 2
        ElseIf FenceRect.Contains(x, y) Then
            Return 2
        End If
        ' 2 means the point is on the anchor or inside the fence, and 1 means it is elsewhere.
        Return 1
    End Function

    ' Set MouseDownStage.
    Private Sub PicBoxPhoto_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PicBoxPhoto.MouseDown
        ' Any press sets a nonzero stage, so MouseMove treats the button as held until MouseUp
        ' resets it to 0.
        MouseDownStage = GetMouseOverType(e.X, e.Y)
        If MouseDownStage = 2 Then
            MouseDownPt = FenceRect.Location
            MouseDownOffsetPt.X = e.X - FenceRect.X
            MouseDownOffsetPt.Y = e.Y - FenceRect.Y
        End If
    End Sub

    ' Draw the fence and its resize anchor.
    Private Sub PicBoxPhoto_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PicBoxPhoto.Paint
        Dim gr As Graphics = e.Graphics

        Using thin_pen As New Pen(Color.White, 1)
            If FenceRect.Width > 0 Then
                ' Draw the fence.
                thin_pen.DashStyle = Drawing2D.DashStyle.Dash
                gr.DrawRectangle(thin_pen, Rectangle.Round(FenceRect))

                ' Draw the resize anchor.
                Dim TOL As Integer = 5
                Dim rect As New Rectangle(FenceRect.X + FenceRect.Width - TOL, FenceRect.Y + FenceRect.Height - TOL, 2 * TOL, 2 * TOL)
                thin_pen.Width = 2
                thin_pen.Color = Color.Yellow
                thin_pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
                gr.DrawRectangle(thin_pen, rect)
            End If
        End Using
        gr = Nothing
    End Sub

    ' If the mouse is down, drag the selected object.
    Private Sub PicBoxPhoto_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PicBoxPhoto.MouseMove
        MouseMovePt = e.Location

        If MouseDownStage > 0 Then
            If MouseDownStage = 2 Then
                Dim dx As Single = e.X - MouseDownPt.X
                Dim dy As Single = e.Y - MouseDownPt.Y
                ' Move the fence.
                FenceRect.X = MouseDownPt.X + dx - MouseDownOffsetPt.X
                FenceRect.Y = MouseDownPt.Y + dy - MouseDownOffsetPt.Y
            End If

            ' Repaints for every move while the button is down, even when the press began outside
            ' the fence.
            PicBoxPhoto.Invalidate()
        Else
            ' See what this mouse position means.
            Select Case GetMouseOverType(e.X, e.Y)
                Case 2, 3
                    ' Hand cursor over the fence or anchor, default cursor elsewhere.
                    Cursor = Cursors.Hand
                Case Else
                    Cursor = Cursors.Default
            End Select
        End If
    End Sub

    ' Stop dragging.
    Private Sub PicBoxPhoto_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PicBoxPhoto.MouseUp
        MouseDownStage = 0
        PicBoxPhoto.Invalidate()
    End Sub
#End Region
    Private Sub GoCropIt(PicBoxPhoto As PictureBox)
        Try
            ' A crop width below 1 leaves the image untouched.
            If GnIntCropWidth < 1 Then
                Exit Sub
            End If
            Dim rect As New Rectangle(FenceRect.X, FenceRect.Y, GnIntCropWidth, GnIntcropHeight)
            ' The image is drawn into a copy of the control's size as Zoom shows it, scaled to fit
            ' in shape and centred, so the fence, kept in control coordinates, indexes pixels of
            ' this copy directly.
            Dim bmp As New Bitmap(PicBoxPhoto.Width, PicBoxPhoto.Height)
            ' Example: a 640x480 box showing a 1280x720 image gives zoom = min(0.5, 0.667) = 0.5,
            ' so the image is drawn at 640x360 at (0,60), matching how Zoom displays it.
            Dim zoom As Single = Math.Min(PicBoxPhoto.Width / PicBoxPhoto.Image.Width, PicBoxPhoto.Height / PicBoxPhoto.Image.Height)
            Dim shown As New SizeF(zoom * PicBoxPhoto.Image.Width, zoom * PicBoxPhoto.Image.Height)
            Using gz As Graphics = Graphics.FromImage(bmp)
                gz.DrawImage(PicBoxPhoto.Image, (PicBoxPhoto.Width - shown.Width) / 2, (PicBoxPhoto.Height - shown.Height) / 2, shown.Width, shown.Height)
            End Using

            BmpCropBitmap = New Bitmap(GnIntCropWidth, GnIntcropHeight)
            Dim g As Graphics = Graphics.FromImage(BmpCropBitmap)
            g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            g.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality
            g.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
            ' Copies the fence-sized region of the rendered copy to (0,0) of the crop bitmap, one
            ' to one in pixels; areas outside the copy come out transparent.
            g.DrawImage(bmp, 0, 0, rect, GraphicsUnit.Pixel)
            g.Dispose()
            bmp.Dispose()
            ' Replaces the displayed image with the crop; any exception above is swallowed and
            ' leaves the original image in place.
            PicBoxPhoto.Image = BmpCropBitmap
        Catch ex As Exception
        End Try
    End Sub

    Private Sub GetVarsFromConfig()
        ' AppSettingsReader throws if a key is missing or cannot be converted, so every key read
        ' below must exist in the config when loading from config is on.
        Dim settingsReader As New AppSettingsReader
        GnPathPhoto = CStr(settingsReader.GetValue("GnPathPhoto", GetType(String)))
        GnFilePhoto = CStr(settingsReader.GetValue("GnFilePhoto", GetType(String)))
        GnFileExtension = CStr(settingsReader.GetValue("GnFileExtension", GetType(String)))
        GnLogRequiresIp = CBool(settingsReader.GetValue("GnLogRequiresIp", GetType(Boolean)))
        GnIpCamera = CStr(settingsReader.GetValue("GnIpCamera", GetType(String)))
        GnLogExitSave = CBool(settingsReader.GetValue("GnLogExitSave", GetType(Boolean)))
        GnLogSave2File = CBool(settingsReader.GetValue("GnLogSave2File", GetType(Boolean)))
        GnLogSaveDefault = CBool(settingsReader.GetValue("GnLogSaveDefault", GetType(Boolean)))
        GnLogRealExit = CBool(settingsReader.GetValue("GnLogRealExit", GetType(Boolean)))
        GnLogNotExit = CBool(settingsReader.GetValue("GnLogNotExit", GetType(Boolean)))
        GnLogJustLoadFile = CBool(settingsReader.GetValue("GnLogJustLoadFile", GetType(Boolean)))
        GnLogLoadFileVisible = CBool(settingsReader.GetValue("GnLogLoadFileVisible", GetType(Boolean)))
        GnLogCropit = CBool(settingsReader.GetValue("GnLogCropit", GetType(Boolean)))
        ' Read as Short and widened, so crop sizes in the config must fit in the 16-bit range.
        GnIntCropWidth = CInt(settingsReader.GetValue("GnIntCropWidth", GetType(Short)))
        GnIntcropHeight = CInt(settingsReader.GetValue("GnIntcropHeight", GetType(Short)))
    End Sub

End Class
