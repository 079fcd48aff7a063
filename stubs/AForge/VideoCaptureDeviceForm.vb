' Stand-in for the camera library's capture-device dialog: the cameras to choose from are the image
' files (png, jpg, bmp, gif) in the folder that the environment variable WEBCAM_DIR names.
Namespace AForge.Video.DirectShow
    Public Class VideoCaptureDeviceForm
        Inherits Form

        Private ReadOnly devicesList As New ListBox With {.Dock = DockStyle.Fill}
        Private ReadOnly folder As String = Environment.GetEnvironmentVariable("WEBCAM_DIR")

        Public Property VideoDevice As VideoCaptureDevice

        Public Sub New()
            Dim okButton As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            Dim cancelButton As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}
            Text = "Video Capture Device"
            If Directory.Exists(folder) Then
                For Each file In Directory.GetFiles(folder)
                    If {".png", ".jpg", ".bmp", ".gif"}.Contains(Path.GetExtension(file).ToLower()) Then devicesList.Items.Add(Path.GetFileName(file))
                Next
            End If
            okButton.Enabled = devicesList.Items.Count > 0
            If okButton.Enabled Then devicesList.SelectedIndex = 0
            AddHandler okButton.Click, Sub() VideoDevice = New VideoCaptureDevice(Path.Combine(folder, devicesList.SelectedItem))
            Controls.AddRange({devicesList, okButton, cancelButton})
            AcceptButton = okButton
            Me.CancelButton = cancelButton
        End Sub
    End Class
End Namespace
