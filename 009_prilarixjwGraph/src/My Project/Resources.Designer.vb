'------------------------------------------------------------------------------
' My.Resources of the graph library: menu images and cursors (blank placeholders).
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("prilarix.jwGraph.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AddAnnotation() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AddAnnotation", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AddLine() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AddLine", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Apply_Small() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Apply_Small", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ArrowSingleRightSmall() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ArrowSingleRightSmall", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cancel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cancel", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CreateCirc() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CreateCirc", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property data() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("data", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Drawing() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Drawing", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DrawLine() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DrawLine", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DrawRectangle() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DrawRectangle", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DrawText() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DrawText", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Eraser() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Eraser", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ExportGraphImage() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ExportGraphImage", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ExportRawData() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ExportRawData", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property InfoSmall() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("InfoSmall", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MoveGraph() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MoveGraph", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Open() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Open", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Options2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Options2", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RemoveCirc() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RemoveCirc", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ruler() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ruler", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SelectionRectangle() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SelectionRectangle", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SetAxisLimits() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SetAxisLimits", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ZoomDrag() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ZoomDrag", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ZoomOut() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ZoomOut", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ZoomOutFull() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ZoomOutFull", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property analinecursor() As Byte()
            Get
                Return CType(ResourceManager.GetObject("analinecursor", resourceCulture), Byte())
            End Get
        End Property

        Friend ReadOnly Property annotationcursor() As Byte()
            Get
                Return CType(ResourceManager.GetObject("annotationcursor", resourceCulture), Byte())
            End Get
        End Property

        Friend ReadOnly Property areacursor() As Byte()
            Get
                Return CType(ResourceManager.GetObject("areacursor", resourceCulture), Byte())
            End Get
        End Property

        Friend ReadOnly Property circlecursor() As Byte()
            Get
                Return CType(ResourceManager.GetObject("circlecursor", resourceCulture), Byte())
            End Get
        End Property

        Friend ReadOnly Property erasercursor() As Byte()
            Get
                Return CType(ResourceManager.GetObject("erasercursor", resourceCulture), Byte())
            End Get
        End Property

        Friend ReadOnly Property linecursor() As Byte()
            Get
                Return CType(ResourceManager.GetObject("linecursor", resourceCulture), Byte())
            End Get
        End Property

        Friend ReadOnly Property rectcursor() As Byte()
            Get
                Return CType(ResourceManager.GetObject("rectcursor", resourceCulture), Byte())
            End Get
        End Property

        Friend ReadOnly Property rulercursor() As Byte()
            Get
                Return CType(ResourceManager.GetObject("rulercursor", resourceCulture), Byte())
            End Get
        End Property

        Friend ReadOnly Property selectpointscursor() As Byte()
            Get
                Return CType(ResourceManager.GetObject("selectpointscursor", resourceCulture), Byte())
            End Get
        End Property

        Friend ReadOnly Property textcursor() As Byte()
            Get
                Return CType(ResourceManager.GetObject("textcursor", resourceCulture), Byte())
            End Get
        End Property

    End Module
End Namespace
