Namespace My.Resources

    ''' <summary>Blank placeholders for the images this part names (see Resources.resx).</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("IxviLin.Wizards.SoilModel.SoilModel.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property CopyHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CopyHS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CutHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CutHS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DeleteHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DeleteHS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DisabledCheckBox() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DisabledCheckBox", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Glevel2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Glevel2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Grind16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Grind16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IdentPage() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IdentPage", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IxviLin() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("IxviLin", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Klei16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Klei16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Leem16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Leem16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PasteHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PasteHS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PropertiesHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PropertiesHS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Veen16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Veen16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Wlevel2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Wlevel2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Zand16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Zand16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SychronizeListHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SychronizeListHS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property verticalPipelinePH() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("verticalPipelinePH", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property blank() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("blank", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property About16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("About16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
