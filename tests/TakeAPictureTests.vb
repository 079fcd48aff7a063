''' <summary>
''' Tests that open the form through FormDriver and check its start-up settings, loading a photo
''' from file, saving the crop inside the fence, moving the fence with the mouse, and how Exit and
''' OK end the form under the Gn settings. Photos come from GradientPng, whose red and green encode
''' a pixel's x and y, so AssertTakenAt can tell from one crop pixel where the crop was taken. Each
''' dialog is answered by a timer armed before the click that opens it.
''' </summary>
Public Class TakeAPictureTests
    <Fact>
    Public Sub StartShowsTheSettings()
        Using form = ShowForm()
            Assert.Equal("http://127.0.0.1:8080/video", Find(Of TextBox)(form, "TxtIpOfCamera").Text)
            Assert.True(Find(Of Button)(form, "BtnCamaraUsb").Visible)
            Assert.False(Find(Of Button)(form, "BtnCapture").Visible)
            Assert.False(Find(Of Button)(form, "BtnOk").Visible)
            Assert.Equal("TabPhoto", Find(Of TabControl)(form, "TblCamera").SelectedTab.Name)
        End Using
        ' The settings are set in the initializer, before Show, so they are in place when the form
        ' first shows.
        Using form As New TakeAPicture With {.GnGetVarsFromConfig = False, .GnIpCamera = "http://camera/video", .GnLogJustLoadFile = True}
            form.Show()
            Assert.Equal("http://camera/video", Find(Of TextBox)(form, "TxtIpOfCamera").Text)
            Assert.False(Find(Of Button)(form, "BtnCamaraUsb").Visible)
            Assert.True(Find(Of Button)(form, "BtnLoadFile").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub LoadFileShowsThePhoto()
        Using form = ShowForm()
            LoadPhoto(form, GradientPng())
            Assert.Equal(New Size(640, 480), Find(Of PictureBox)(form, "PicBoxPhoto").Image.Size)
            Assert.True(Find(Of Button)(form, "BtnOk").Visible)
        End Using
        ' A file that is no image shows nothing and offers no save.
        Using form = ShowForm()
            Dim bad = Path.Combine(TempFolder(), "bad.png")
            ' The text file keeps the .png extension, so only its content makes it unreadable as
            ' an image.
            File.WriteAllText(bad, "no image")
            LoadPhoto(form, bad)
            Assert.False(Find(Of Button)(form, "BtnOk").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesTheCropAtTheFence()
        Using form = ShowForm()
            LoadPhoto(form, GradientPng())
            Using crop As New Bitmap(SaveAs(form))
                ' As a worked number for the expected origin 150,13, crop pixel 100,100 comes from
                ' photo pixel 250,113, where red is 250*255\639 = 99 and green is 113*255\479 =
                ' 60.
                Assert.Equal(New Size(340, 454), crop.Size)
                Assert.Equal(ImageFormat.Png, crop.RawFormat)
                AssertTakenAt(crop, 150, 13)
            End Using
        End Using
        ' A photo of another shape is cropped as the box shows it: 320x960 shows as 160x480 at
        ' x 240, so only the crop's columns 90 to 249 hold it.
        Using form = ShowForm()
            LoadPhoto(form, SolidPng(320, 960))
            Using crop As New Bitmap(SaveAs(form))
                ' Column 80 lies before 90 and column 260 after 249, so they are expected
                ' transparent, while columns 100 and 240 hold the opaque photo.
                Assert.Equal({0, 255, 255, 0}, {80, 100, 240, 260}.Select(Function(x) CInt(crop.GetPixel(x, 100).A)))
            End Using
        End Using
    End Sub

    ' The fence moves from a press inside it or on its corner anchor, not from one outside.
    <Fact>
    Public Sub DraggingTheFenceMovesTheCrop()
        Using form = ShowForm()
            LoadPhoto(form, GradientPng())
            Dim photo = Find(Of PictureBox)(form, "PicBoxPhoto")
            ' OnMouseDown, OnMouseMove and OnMouseUp are protected members of Control, so
            ' reflection calls them on the picture box with synthetic left-button events.
            Dim mouse = Sub(name As String, x As Integer, y As Integer) GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(photo, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
            mouse("OnMouseMove", 200, 50)
            ' Hovering at 200,50 is expected to show the Hand cursor.
            Assert.Equal(Cursors.Hand, form.Cursor)
            For Each press In {New Point(10, 10), New Point(493, 469)}
                mouse("OnMouseDown", press.X, press.Y)
                ' Each press is dragged by 20,10 before release.
                mouse("OnMouseMove", press.X + 20, press.Y + 10)
                mouse("OnMouseUp", press.X + 20, press.Y + 10)
            Next
            Using crop As New Bitmap(SaveAs(form))
                ' The expected origin 170,23 is the save test's 150,13 shifted once by 20,10, so
                ' only one of the two presses may move the fence.
                AssertTakenAt(crop, 170, 23)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesWithoutSaving()
        ' There is no Using here, because Exit is expected to dispose the form itself.
        Dim form = ShowForm()
        Click(form, "BtnExit")
        Assert.False(form.GnLogExitSave)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub SaveEndsAsTheSettingsSay()
        ' A cancelled dialog writes nothing; GnLogNotExit keeps the form with the photo cleared.
        Using form = ShowForm()
            Dim photo = GradientPng()
            LoadPhoto(form, photo)
            Answer(Nothing, False)
            Click(form, "BtnOk")
            ' The photo's temp folder must still hold only photo.png, so the cancelled dialog
            ' wrote nothing.
            Assert.Single(Directory.GetFiles(Path.GetDirectoryName(photo)))
            Assert.Null(Find(Of PictureBox)(form, "PicBoxPhoto").Image)
            Assert.True(form.Visible)
        End Using
        ' GnLogSaveDefault writes GnPathPhoto + GnFilePhoto in its format; then the form hides, or
        ' closes with GnLogRealExit.
        For Each realExit In {False, True}
            Using form = ShowForm()
                Dim folder = TempFolder()
                ' No answer is armed before OK here, so the save must not open a dialog, or Click
                ' would block on it.
                form.GnLogSave2File = False
                form.GnLogSaveDefault = True
                ' The file name is joined straight onto GnPathPhoto, so the folder needs its
                ' trailing separator.
                form.GnPathPhoto = folder & "/"
                form.GnFileExtension = "Jpg"
                form.GnLogNotExit = False
                form.GnLogRealExit = realExit
                LoadPhoto(form, GradientPng())
                Click(form, "BtnOk")
                ' The test expects the default file name TryPhoto with the extension taken from
                ' GnFileExtension, and RawFormat confirms that it really is JPEG.
                Using crop As New Bitmap(Path.Combine(folder, "TryPhoto.Jpg"))
                    Assert.Equal(ImageFormat.Jpeg, crop.RawFormat)
                End Using
                Assert.False(form.Visible)
                Assert.Equal(realExit, form.IsDisposed)
            End Using
        Next
    End Sub
End Class
