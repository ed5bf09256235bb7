Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    '''   The add-in's resources (My Project/Resources.resx): the ribbon's images.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("solriZo.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property ACCICONS_5() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ACCICONS_5", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACCICONS_6() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ACCICONS_6", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EXCEL_7() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EXCEL_7", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DDORes_53() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DDORes_53", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property excelcnv_5() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("excelcnv_5", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AcroRd32_1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AcroRd32_1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EXCEL_0() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EXCEL_0", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DDORes_531() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DDORes_531", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property iexplore_13() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iexplore_13", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EXCEL_71() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EXCEL_71", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wmploc_154() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wmploc_154", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property accessibilitycpl_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("accessibilitycpl_10", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
