Imports System.Drawing.Design
''' <summary>
''' Toolstrip item that draws a caption centered over its own bounds.
''' </summary>
Public Class TextToolStripSeparator

    Inherits ToolStripItem


    ''' <summary>
    ''' Default caption shown until SeparatorText is assigned.
    ''' </summary>
    Private _SeparatorText As String = "Break"
    Public Property SeparatorText As String
        Get
            Return _SeparatorText
        End Get
        Set(value As String)
            _SeparatorText = value
            ' Repaints so the new caption shows at once.
            Me.Invalidate()
        End Set
    End Property

    Private _SeparatorTextFont As Font
    ''' <summary>
    ''' Holds only the font the constructor created, so that font is the only one this class
    ''' disposes; fonts assigned by callers are never disposed here.
    ''' </summary>
    Private _OwnSeparatorTextFont As Font
    Public Property SeparatorTextFont As Font
        Get
            Return _SeparatorTextFont
        End Get
        Set(value As Font)
            ' Assigning any other font disposes the constructor's own font at once, while
            ' reassigning that same instance keeps it. For example, setting a new Font disposes
            ' the Arial 10 one, and later replacements dispose nothing.
            If _OwnSeparatorTextFont IsNot Nothing AndAlso value IsNot _OwnSeparatorTextFont Then
                _OwnSeparatorTextFont.Dispose()
                _OwnSeparatorTextFont = Nothing
            End If
            _SeparatorTextFont = value
            Me.Invalidate()
        End Set
    End Property

    Private _SeparatorTextColor As Color = Color.Black
    Public Property SeparatorTextColor As Color
        Get
            Return _SeparatorTextColor
        End Get
        Set(value As Color)
            _SeparatorTextColor = value
            Me.Invalidate()
        End Set
    End Property

    Public Sub New()

        MyBase.New
        ' Each instance gets its own Arial 10 font unless replaced.
        _OwnSeparatorTextFont = New Font("Arial", 10)
        _SeparatorTextFont = _OwnSeparatorTextFont

    End Sub

    ''' <summary>
    ''' When still owned, the font is detached from the property before disposal, so the getter
    ''' never returns a disposed font.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso _OwnSeparatorTextFont IsNot Nothing Then
            If _SeparatorTextFont Is _OwnSeparatorTextFont Then
                _SeparatorTextFont = Nothing
            End If
            _OwnSeparatorTextFont.Dispose()
            _OwnSeparatorTextFont = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Base painting runs first, so the caption is drawn over it.
        MyBase.OnPaint(e)

        ' Centers the caption both horizontally and vertically within the item's rectangle.
        Using sf As New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            Using sb As New SolidBrush(Me.SeparatorTextColor)
                ' Item-local coordinates; a caption wider than the item is wrapped and clipped to
                ' its bounds.
                e.Graphics.DrawString(Me.SeparatorText, Me.SeparatorTextFont, sb, New Rectangle(0, 0, Me.Width, Me.Height), sf)
            End Using
        End Using

    End Sub
End Class
