' Holds reusable WinForms controls. EnumComboBox is an abstract drop-down list over the values of
' an enum type T. Its constructor fills the base items with display names of the visible values
' and records each list position in idxItems, and Value translates between that position and the
' enum value. Subclasses must supply AreEqual and may override DisplayName and IsVisible. The
' three HQ tool-strip buttons switch image interpolation to high-quality bicubic before the base
' paint.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

Namespace GeneralTools.CustomControls
Public MustInherit Class EnumComboBox(Of T As {Structure})
    Inherits ComboBox
    Public MustOverride Overloads Function AreEqual(v1 As T, v2 As T) As Boolean
    Private ReadOnly idxItems As New Dictionary(Of Integer, T)
    ''' <summary>
    ''' Returns a fresh collection of display names owned by a throwaway ComboBox, so edits to it do
    ''' not change this control's list.
    ''' </summary>
    Public Overloads Property Items() As ComboBox.ObjectCollection
        Get
            Dim col As New ComboBox.ObjectCollection(New ComboBox())
            For Each v As T In idxItems.Values
                col.Add(DisplayName(v))
            Next
            Return col
        End Get
        Set(value As ComboBox.ObjectCollection)
            'do nothing
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        DropDownStyle = ComboBoxStyle.DropDownList
        MyBase.Items.Clear()
        Dim values As Array = [Enum].GetValues(GetType(T))

        ' idx advances only for visible values, so keys stay contiguous and match base item
        ' positions. For an enum A, B, C with B hidden, the map is 0 to A and 1 to C.
        Dim idx = 0
        For Each val As T In values
            If IsVisible(val) Then
                idxItems.Add(idx, val)
                MyBase.Items.Add(DisplayName(val))
                idx += 1
            End If
        Next
        If idxItems.Count > 0 Then SelectedIndex = 0
    End Sub
    Public Property Value As T
        Get
            Dim i = SelectedIndex
            ' With no selection, the getter returns the default value of T, whose underlying
            ' number is zero.
            If i = -1 Then
                Return New T()
            End If

            Return idxItems(i)
        End Get
        Set(value As T)
            ' Relies on keys running from 0 to Count-1. A value with no match under AreEqual
            ' leaves the current selection unchanged.
            For i = 0 To idxItems.Count - 1
                If AreEqual(idxItems(i), value) Then
                    SelectedIndex = i
                    Return
                End If
            Next
        End Set
    End Property

    Public Overridable Function DisplayName(v As T) As String
        Return v.ToString()
    End Function
    Public Overridable Function IsVisible(v As T) As Boolean
        Return True
    End Function
End Class
Public Class HQToolStripDropdownButton
    Inherits ToolStripDropDownButton
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal text As String)
        MyBase.New(text)
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Set before the base paint so any scaled button image uses this interpolation mode.
        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        MyBase.OnPaint(e)
    End Sub
End Class
Public Class HQToolStripSplitButton
    Inherits ToolStripSplitButton
    Public Sub New()
        MyBase.New()
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        MyBase.OnPaint(e)
    End Sub
End Class
Public Class HQToolStripButton
    Inherits ToolStripButton
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal text As String)
        MyBase.New(text)
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        MyBase.OnPaint(e)
    End Sub
End Class
End Namespace
