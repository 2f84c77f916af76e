'------------------------------------------------------------------------------
' Strongly typed access to the resources in My Project/Resources.resx.
'------------------------------------------------------------------------------
Option Strict On
Option Explicit On

Namespace My.Resources
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("quasaNia.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property Apply() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Apply", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ArrowSingleRightSmall() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ArrowSingleRightSmall", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Bo_Formula() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bo_Formula", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Bo_Image() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bo_Image", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Bs_Formula() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bs_Formula", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Bs_Image() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Bs_Image", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cancel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cancel", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Fail() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Fail", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FormulaCEqual() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FormulaCEqual", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FormulaCInf() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FormulaCInf", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FormulaCd() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FormulaCd", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FormulaCo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FormulaCo", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FormulaHV() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FormulaHV", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FormulaPlus() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FormulaPlus", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FormulaSig() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FormulaSig", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ItemOK() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ItemOK", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PfeilL() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PfeilL", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PfeilR() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PfeilR", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TLMQ_formula() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TLMQ_formula", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TLMQ_image() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TLMQ_image", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TLMeb_image() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TLMeb_image", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TLMenb_formula() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TLMenb_formula", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TLMenb_image() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TLMenb_image", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tlmo_Formula() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tlmo_Formula", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tlmo_Image() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tlmo_Image", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tlmqs_formula() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tlmqs_formula", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tlmqs_image() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tlmqs_image", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tlms_Formula() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tlms_Formula", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tlms_Image() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Tlms_Image", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property helpsmall() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("helpsmall", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Chwirut2() As String
            Get
                Return ResourceManager.GetString("Chwirut2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CircuitReferenceRTF() As String
            Get
                Return ResourceManager.GetString("CircuitReferenceRTF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eckerle4() As String
            Get
                Return ResourceManager.GetString("Eckerle4", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
