Namespace My.Resources

    ' The program's images and sound, read from the embedded EldaTia.Resources.resources.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("EldaTia.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property DM2_20x20() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DM2_20x20", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CheckP() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CheckP", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pdf_20x20() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Pdf_20x20", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SobreEmail_40x40() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SobreEmail_40x40", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property XP() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("XP", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pdf1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Pdf1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property impre() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("impre", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Monitor() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Monitor", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LupaAzul() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LupaAzul", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cuadrado() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cuadrado", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property x() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("x", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SegW_10x10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SegW_10x10", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Windows_Navigation_Start() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Windows_Navigation_Start", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
