Option Strict On
Option Explicit On

Namespace My.Resources

    'The program's images (My.Resources); each is a blank placeholder in Resources\blank.png.
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("SSPValManager.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property tick() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tick", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tick2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tick2", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cross() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cross", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NV200() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NV200", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property nv9usb_front() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("nv9usb_front", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NV11() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NV11", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NV10_USB() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NV10_USB", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bv20() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bv20", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BV50_FQ3() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BV50_FQ3", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BV100_F3Q() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BV100_F3Q", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BV30() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BV30", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NV4000_MAIN() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NV4000_MAIN", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mystery_val() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mystery_val", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property downloadright() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("downloadright", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property downloadleft() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("downloadleft", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property my_computer2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("my_computer2", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
