<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TakeAPicture
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TakeAPicture))
        Me.SplMain = New System.Windows.Forms.SplitContainer()
        Me.BtnLoadFile = New System.Windows.Forms.Button()
        Me.BtnCamaraUsb = New System.Windows.Forms.Button()
        Me.BtnIpCamera = New System.Windows.Forms.Button()
        Me.TxtIpOfCamera = New System.Windows.Forms.TextBox()
        Me.SplMainBottom = New System.Windows.Forms.SplitContainer()
        Me.TblCamera = New System.Windows.Forms.TabControl()
        Me.TabWebCam = New System.Windows.Forms.TabPage()
        Me.videoSourcePlayer = New AForge.Controls.VideoSourcePlayer()
        Me.TabPhoto = New System.Windows.Forms.TabPage()
        Me.PicBoxPhoto = New System.Windows.Forms.PictureBox()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.BtnCapture = New System.Windows.Forms.Button()
        Me.BtnExit = New System.Windows.Forms.Button()
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.SavePhoto2FileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.SplMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplMain.Panel1.SuspendLayout()
        Me.SplMain.Panel2.SuspendLayout()
        Me.SplMain.SuspendLayout()
        CType(Me.SplMainBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplMainBottom.Panel1.SuspendLayout()
        Me.SplMainBottom.Panel2.SuspendLayout()
        Me.SplMainBottom.SuspendLayout()
        Me.TblCamera.SuspendLayout()
        Me.TabWebCam.SuspendLayout()
        Me.TabPhoto.SuspendLayout()
        CType(Me.PicBoxPhoto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplMain
        '
        Me.SplMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplMain.Location = New System.Drawing.Point(0, 0)
        Me.SplMain.Margin = New System.Windows.Forms.Padding(4)
        Me.SplMain.Name = "SplMain"
        Me.SplMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplMain.Panel1
        '
        Me.SplMain.Panel1.BackColor = System.Drawing.Color.Aqua
        Me.SplMain.Panel1.Controls.Add(Me.BtnLoadFile)
        Me.SplMain.Panel1.Controls.Add(Me.BtnCamaraUsb)
        Me.SplMain.Panel1.Controls.Add(Me.BtnIpCamera)
        Me.SplMain.Panel1.Controls.Add(Me.TxtIpOfCamera)
        '
        'SplMain.Panel2
        '
        Me.SplMain.Panel2.Controls.Add(Me.SplMainBottom)
        Me.SplMain.Size = New System.Drawing.Size(659, 606)
        Me.SplMain.SplitterDistance = 39
        Me.SplMain.SplitterWidth = 5
        Me.SplMain.TabIndex = 0
        '
        'BtnLoadFile
        '
        Me.BtnLoadFile.BackgroundImage = My.Resources.Resources.PictureFile32
        Me.BtnLoadFile.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnLoadFile.Location = New System.Drawing.Point(621, 3)
        Me.BtnLoadFile.Name = "BtnLoadFile"
        Me.BtnLoadFile.Size = New System.Drawing.Size(35, 35)
        Me.BtnLoadFile.TabIndex = 66
        Me.ToolTip1.SetToolTip(Me.BtnLoadFile, "Load Picture From File")
        Me.BtnLoadFile.UseVisualStyleBackColor = True
        '
        'BtnCamaraUsb
        '
        Me.BtnCamaraUsb.BackgroundImage = My.Resources.Resources.iPhone232
        Me.BtnCamaraUsb.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnCamaraUsb.Location = New System.Drawing.Point(305, 2)
        Me.BtnCamaraUsb.Name = "BtnCamaraUsb"
        Me.BtnCamaraUsb.Size = New System.Drawing.Size(35, 35)
        Me.BtnCamaraUsb.TabIndex = 65
        Me.ToolTip1.SetToolTip(Me.BtnCamaraUsb, "WebCam")
        Me.BtnCamaraUsb.UseVisualStyleBackColor = True
        '
        'BtnIpCamera
        '
        Me.BtnIpCamera.BackgroundImage = My.Resources.Resources.iPhone32
        Me.BtnIpCamera.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnIpCamera.Location = New System.Drawing.Point(9, 3)
        Me.BtnIpCamera.Name = "BtnIpCamera"
        Me.BtnIpCamera.Size = New System.Drawing.Size(35, 35)
        Me.BtnIpCamera.TabIndex = 64
        Me.ToolTip1.SetToolTip(Me.BtnIpCamera, "SmartPhone Ip Camera")
        Me.BtnIpCamera.UseVisualStyleBackColor = True
        '
        'TxtIpOfCamera
        '
        Me.TxtIpOfCamera.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtIpOfCamera.Location = New System.Drawing.Point(52, 9)
        Me.TxtIpOfCamera.Name = "TxtIpOfCamera"
        Me.TxtIpOfCamera.Size = New System.Drawing.Size(148, 22)
        Me.TxtIpOfCamera.TabIndex = 62
        Me.TxtIpOfCamera.Text = "http://192.168.0.4:8080/video"
        '
        'SplMainBottom
        '
        Me.SplMainBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplMainBottom.Location = New System.Drawing.Point(0, 0)
        Me.SplMainBottom.Margin = New System.Windows.Forms.Padding(4)
        Me.SplMainBottom.Name = "SplMainBottom"
        Me.SplMainBottom.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplMainBottom.Panel1
        '
        Me.SplMainBottom.Panel1.BackColor = System.Drawing.Color.Aqua
        Me.SplMainBottom.Panel1.Controls.Add(Me.TblCamera)
        '
        'SplMainBottom.Panel2
        '
        Me.SplMainBottom.Panel2.BackColor = System.Drawing.Color.Aqua
        Me.SplMainBottom.Panel2.Controls.Add(Me.BtnOk)
        Me.SplMainBottom.Panel2.Controls.Add(Me.BtnCapture)
        Me.SplMainBottom.Panel2.Controls.Add(Me.BtnExit)
        Me.SplMainBottom.Size = New System.Drawing.Size(659, 562)
        Me.SplMainBottom.SplitterDistance = 493
        Me.SplMainBottom.SplitterWidth = 5
        Me.SplMainBottom.TabIndex = 0
        '
        'TblCamera
        '
        Me.TblCamera.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TblCamera.Controls.Add(Me.TabWebCam)
        Me.TblCamera.Controls.Add(Me.TabPhoto)
        Me.TblCamera.Location = New System.Drawing.Point(1, 0)
        Me.TblCamera.Margin = New System.Windows.Forms.Padding(4)
        Me.TblCamera.Name = "TblCamera"
        Me.TblCamera.SelectedIndex = 0
        Me.TblCamera.Size = New System.Drawing.Size(658, 521)
        Me.TblCamera.TabIndex = 0
        '
        'TabWebCam
        '
        Me.TabWebCam.Controls.Add(Me.videoSourcePlayer)
        Me.TabWebCam.Location = New System.Drawing.Point(4, 4)
        Me.TabWebCam.Margin = New System.Windows.Forms.Padding(4)
        Me.TabWebCam.Name = "TabWebCam"
        Me.TabWebCam.Padding = New System.Windows.Forms.Padding(4)
        Me.TabWebCam.Size = New System.Drawing.Size(650, 492)
        Me.TabWebCam.TabIndex = 1
        Me.TabWebCam.Text = "WebCam"
        Me.TabWebCam.UseVisualStyleBackColor = True
        '
        'videoSourcePlayer
        '
        Me.videoSourcePlayer.AutoSizeControl = True
        Me.videoSourcePlayer.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.videoSourcePlayer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.videoSourcePlayer.ForeColor = System.Drawing.Color.White
        Me.videoSourcePlayer.Location = New System.Drawing.Point(4, 4)
        Me.videoSourcePlayer.Name = "videoSourcePlayer"
        Me.videoSourcePlayer.Size = New System.Drawing.Size(642, 484)
        Me.videoSourcePlayer.TabIndex = 1
        Me.videoSourcePlayer.VideoSource = Nothing
        '
        'TabPhoto
        '
        Me.TabPhoto.Controls.Add(Me.PicBoxPhoto)
        Me.TabPhoto.Location = New System.Drawing.Point(4, 4)
        Me.TabPhoto.Name = "TabPhoto"
        Me.TabPhoto.Size = New System.Drawing.Size(650, 495)
        Me.TabPhoto.TabIndex = 2
        Me.TabPhoto.Text = "Photo"
        Me.TabPhoto.UseVisualStyleBackColor = True
        '
        'PicBoxPhoto
        '
        Me.PicBoxPhoto.Location = New System.Drawing.Point(6, 5)
        Me.PicBoxPhoto.Margin = New System.Windows.Forms.Padding(4)
        Me.PicBoxPhoto.Name = "PicBoxPhoto"
        Me.PicBoxPhoto.Size = New System.Drawing.Size(640, 480)
        Me.PicBoxPhoto.TabIndex = 2
        Me.PicBoxPhoto.TabStop = False
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.BackgroundImage = My.Resources.Resources.check
        Me.BtnOk.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnOk.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnOk.Location = New System.Drawing.Point(305, 7)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(35, 35)
        Me.BtnOk.TabIndex = 60
        Me.BtnOk.Tag = "Imprime Catalogo"
        Me.BtnOk.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.BtnOk, "Save Photo")
        Me.BtnOk.UseVisualStyleBackColor = True
        Me.BtnOk.Visible = False
        '
        'BtnCapture
        '
        Me.BtnCapture.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCapture.BackgroundImage = My.Resources.Resources.PhotoCamera
        Me.BtnCapture.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnCapture.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnCapture.Location = New System.Drawing.Point(3, 7)
        Me.BtnCapture.Name = "BtnCapture"
        Me.BtnCapture.Size = New System.Drawing.Size(35, 35)
        Me.BtnCapture.TabIndex = 59
        Me.BtnCapture.Tag = "Imprime Catalogo"
        Me.BtnCapture.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.BtnCapture, "Take Photo")
        Me.BtnCapture.UseVisualStyleBackColor = True
        '
        'BtnExit
        '
        Me.BtnExit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnExit.BackgroundImage = My.Resources.Resources.Exit_32
        Me.BtnExit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnExit.Location = New System.Drawing.Point(621, 7)
        Me.BtnExit.Name = "BtnExit"
        Me.BtnExit.Size = New System.Drawing.Size(35, 35)
        Me.BtnExit.TabIndex = 58
        Me.BtnExit.Tag = ""
        Me.ToolTip1.SetToolTip(Me.BtnExit, "Exit without saving")
        Me.BtnExit.UseVisualStyleBackColor = True
        '
        'TakeAPicture
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(659, 606)
        Me.Controls.Add(Me.SplMain)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "TakeAPicture"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TakeAPicture"
        Me.SplMain.Panel1.ResumeLayout(False)
        Me.SplMain.Panel1.PerformLayout()
        Me.SplMain.Panel2.ResumeLayout(False)
        CType(Me.SplMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplMain.ResumeLayout(False)
        Me.SplMainBottom.Panel1.ResumeLayout(False)
        Me.SplMainBottom.Panel2.ResumeLayout(False)
        CType(Me.SplMainBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplMainBottom.ResumeLayout(False)
        Me.TblCamera.ResumeLayout(False)
        Me.TabWebCam.ResumeLayout(False)
        Me.TabPhoto.ResumeLayout(False)
        CType(Me.PicBoxPhoto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplMain As SplitContainer
    Friend WithEvents SplMainBottom As System.Windows.Forms.SplitContainer
    Friend WithEvents TblCamera As System.Windows.Forms.TabControl
    Friend WithEvents TabWebCam As System.Windows.Forms.TabPage
    Friend WithEvents TxtIpOfCamera As System.Windows.Forms.TextBox
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents BtnCapture As Button
    Friend WithEvents BtnExit As Button
    Friend WithEvents TabPhoto As TabPage
    Friend WithEvents PicBoxPhoto As System.Windows.Forms.PictureBox
    Friend WithEvents Timer As System.Windows.Forms.Timer
    Private WithEvents videoSourcePlayer As AForge.Controls.VideoSourcePlayer
    Friend WithEvents SavePhoto2FileDialog As SaveFileDialog
    Friend WithEvents BtnIpCamera As Button
    Friend WithEvents BtnCamaraUsb As Button
    Friend WithEvents BtnLoadFile As Button
    Friend WithEvents ToolTip1 As ToolTip
End Class
