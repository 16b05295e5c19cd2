Namespace My.Resources

    ''' <summary>
    ''' The project's resources from Resources.resx: the toolbar and button images (blank placeholders
    ''' while the art is missing) and TRex_bd, the seed catalogue database.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("TPrint.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Обновить As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Обновить"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property search As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("search"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AlignToGridHS As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AlignToGridHS"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RadialChartHS As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RadialChartHS"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SaveFormDesignHS As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SaveFormDesignHS"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _error As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("error"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property delete As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("delete"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icon_open As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icon_open"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property рамка As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("рамка"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PasteHS As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PasteHS"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RefreshDocViewHS As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RefreshDocViewHS"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property saveHS As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("saveHS"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property memory As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("memory"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property draw As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("draw"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Rename As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Rename"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property generic_picture As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("generic_picture"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property preferences As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("preferences"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property TRex_bd As Byte()
            Get
                Return CType(ResourceManager.GetObject("TRex_bd"), Byte())
            End Get
        End Property
    End Module
End Namespace
