Namespace My.Resources

    'The project's images; the art is missing, so each is the blank placeholder in Resources\.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Zenvirio.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property actualizar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("actualizar"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cerrar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cerrar"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property critical() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("critical"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property exclamation() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("exclamation"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property flag_de() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("flag_de"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property flag_en() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("flag_en"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property flag_es() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("flag_es"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property flag_nl() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("flag_nl"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property flecha_left_gray() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("flecha_left_gray"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property flecha_left_verde() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("flecha_left_verde"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property go2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("go2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property help_de() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("help_de"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property help_en() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("help_en"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property help_es() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("help_es"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property help_nl() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("help_nl"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hide() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hide"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_web() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ico_web"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property item_down() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("item_down"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property item_eliminar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("item_eliminar"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property item_modificar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("item_modificar"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property item_nuevo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("item_nuevo"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property item_right() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("item_right"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property item_up() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("item_up"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property nuevo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("nuevo"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property question() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("question"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icon() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("icon"), Global.System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
