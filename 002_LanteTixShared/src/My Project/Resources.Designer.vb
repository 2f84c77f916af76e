'------------------------------------------------------------------------------
' Strongly typed access to the resources in My Project/Resources.resx (blank placeholder images).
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
                    resourceMan = New Global.System.Resources.ResourceManager("LanteTix_Shared.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property ApplySmall() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ApplySmall", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ArrowSingleLeftSmall() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ArrowSingleLeftSmall", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ArrowSingleRightSmall() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ArrowSingleRightSmall", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AutoHide_Down() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AutoHide_Down", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Autohide_Left() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Autohide_Left", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BatteryWizard() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BatteryWizard", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cancel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cancel", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Clipboard() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Clipboard", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cogwheels() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cogwheels", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ConductivityWizard() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ConductivityWizard", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Convert2To3() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Convert2To3", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Export2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Export2", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Fail() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Fail", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Help() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Help", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property helpsmall() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("helpsmall", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Import() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Import", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ItemOK() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ItemOK", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LanteTix3_CS_Icon_256_v4() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("LanteTix3_CS_Icon_256_v4", resourceCulture), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property LanteTix3_Icon_256_v4() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("LanteTix3_Icon_256_v4", resourceCulture), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property LanteTix3_SDK_Icon_256_v4() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("LanteTix3_SDK_Icon_256_v4", resourceCulture), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Lock() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Lock", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NewFile() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NewFile", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Open24x24() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Open24x24", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Options2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Options2", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ParameterSpread() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ParameterSpread", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RCOptions() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RCOptions", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemoveTest() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RemoveTest", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ReorderTaus() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ReorderTaus", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ResultPreview2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ResultPreview2", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save24x24() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save24x24", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SaveAll_32() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SaveAll_32", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property WhiteCross() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("WhiteCross", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
