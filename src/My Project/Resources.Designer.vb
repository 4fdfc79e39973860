Namespace My.Resources
    ' Reads the images, sounds and skin template embedded from Resources.resx.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Gmod_Inter_Chat_Web.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property cube() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cube"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property smiley() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("smiley"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property accounts() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("accounts"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property logout() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("logout"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property send_im() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("send_im"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property online() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("online"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property offline() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("offline"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property upload() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("upload"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property download() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("download"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pause() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pause"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property edit() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("edit"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property music() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("music")
            End Get
        End Property

        Friend ReadOnly Property receive() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("receive")
            End Get
        End Property

        Friend ReadOnly Property send() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("send")
            End Get
        End Property

        Friend ReadOnly Property arrive() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("arrive")
            End Get
        End Property

        Friend ReadOnly Property leave() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("leave")
            End Get
        End Property

        Friend ReadOnly Property gic_skin_template() As Byte()
            Get
                Return CType(ResourceManager.GetObject("gic_skin_template"), Byte())
            End Get
        End Property
    End Module
End Namespace
