Namespace My.Resources
    ' Các hình của chương trình: hình trống giữ chỗ (Resources\blank.png, blank.ico).
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("Fennorex.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property
        Friend ReadOnly Property Apply_16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Apply_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property BIS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BIS"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Excel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Excel"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Home() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Home"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Mail() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Mail"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Save() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Warni() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Warni"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property about() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("about"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property editcontact_16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("editcontact_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property forbidden() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("forbidden"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property right_16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("right_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property savetheme_16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("savetheme_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property usergroup_16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("usergroup_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property warning() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("warning"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property monthview_16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("monthview_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property addcalculatedfield_16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("addcalculatedfield_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property calculationoptions_16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("calculationoptions_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property definednameuseinformula_16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("definednameuseinformula_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property locknavigation_16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("locknavigation_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Ok() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Ok"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Del() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Del"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Lanvabex() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Lanvabex"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Zalo() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Zalo"), Global.System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
