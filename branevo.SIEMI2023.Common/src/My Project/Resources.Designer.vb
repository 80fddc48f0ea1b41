Option Strict On
Option Explicit On

Namespace My.Resources

    'The images of the project's own resources (My Project/Resources.resx).
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("branevo.SIEMI2023.Common.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property branevo_siemi_icons_20px_pfeil_anfang1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("branevo_siemi_icons_20px_pfeil_anfang1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property branevo_siemi_icons_20px_pfeil_ende1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("branevo_siemi_icons_20px_pfeil_ende1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property branevo_siemi_icons_20px_pfeil_vor1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("branevo_siemi_icons_20px_pfeil_vor1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property branevo_siemi_icons_20px_pfeil_zurueck1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("branevo_siemi_icons_20px_pfeil_zurueck1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
