Namespace My.Resources

    ''' <summary>Blank placeholders for the images this part names (see Resources.resx).</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("IxviLin.Wizards.SoilModel.Eyeshot.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Zand16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Zand16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Klei16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Klei16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Veen16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Veen16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Grind16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Grind16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Leem16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Leem16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property blank() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("blank", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Move() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Move", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RepeatHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RepeatHS", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RotateX() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RotateX", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RotateY() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RotateY", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RotateZ() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RotateZ", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Selection() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Selection", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SelectPick() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SelectPick", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cursor() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cursor", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ZoomPlus3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ZoomPlus3", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ZoomMinus3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ZoomMinus3", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ZoomMulti3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ZoomMulti3", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ZoomWindow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ZoomWindow", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ZoomFit() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ZoomFit", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
