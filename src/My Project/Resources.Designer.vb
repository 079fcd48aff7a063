Namespace My.Resources
    ' The program's images, read from Resources.resx. The art is missing: each is a blank placeholder.
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("MultipleCameraPhoto.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property PictureFile32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PictureFile32"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property iPhone232() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iPhone232"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property iPhone32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iPhone32"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property check() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("check"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PhotoCamera() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PhotoCamera"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Exit_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Exit_32"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
