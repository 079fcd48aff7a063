' Drives TakeAPicture as a user would: controls are found by name and clicked, and a modal dialog is
' answered once it shows.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module FormDriver
    Function ShowForm() As TakeAPicture
        Dim form As New TakeAPicture
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Function Find(Of T As Control)(form As Form, name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Sub Click(form As Form, name As String)
        Find(Of Button)(form, name).PerformClick()
    End Sub

    ' Answers the next dialog that opens: types text (if any) into the box that has the focus, then
    ' presses its OK button, or its Cancel button when accept is False.
    Sub Answer(text As String, Optional accept As Boolean = True)
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   Dim dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) Not TypeOf f Is TakeAPicture)
                                   If dialog Is Nothing Then Return
                                   timer.Stop()
                                   If text IsNot Nothing Then dialog.ActiveControl.Text = text
                                   If accept Then dialog.AcceptButton.PerformClick() Else dialog.CancelButton.PerformClick()
                               End Sub
        timer.Start()
    End Sub

    Function WaitFor(condition As Func(Of Boolean)) As Boolean
        Dim until = Now.AddSeconds(10)
        Do Until condition() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    Function TempFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
    End Function

    ' A 640x480 PNG whose red and green tell a pixel's x and y, so a crop shows where it was taken.
    Function GradientPng() As String
        Dim file = Path.Combine(TempFolder(), "photo.png")
        Using photo As New Bitmap(640, 480)
            For x = 0 To 639
                For y = 0 To 479
                    photo.SetPixel(x, y, Color.FromArgb(x * 255 \ 639, y * 255 \ 479, 0))
                Next
            Next
            photo.Save(file, ImageFormat.Png)
        End Using
        Return file
    End Function

    ' A PNG of one colour, as the camera's picture is.
    Function SolidPng(width As Integer, height As Integer) As String
        Dim file = Path.Combine(TempFolder(), "solid.png")
        Using picture As New Bitmap(width, height)
            Graphics.FromImage(picture).Clear(Color.FromArgb(200, 40, 90))
            picture.Save(file, ImageFormat.Png)
        End Using
        Return file
    End Function

    Sub LoadPhoto(form As Form, file As String)
        Answer(file)
        Click(form, "BtnLoadFile")
    End Sub

    Function SaveAs(form As Form) As String
        Dim file = Path.Combine(TempFolder(), "crop.png")
        Answer(file)
        Click(form, "BtnOk")
        Return file
    End Function

    Sub AssertTakenAt(crop As Bitmap, x As Integer, y As Integer)
        Dim pixel = crop.GetPixel(100, 100)
        Assert.InRange(pixel.R, (x + 100) * 255 \ 639 - 2, (x + 100) * 255 \ 639 + 2)
        Assert.InRange(pixel.G, (y + 100) * 255 \ 479 - 2, (y + 100) * 255 \ 479 + 2)
    End Sub
End Module
