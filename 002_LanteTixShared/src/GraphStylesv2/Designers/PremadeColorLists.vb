' Holds a named palette of RxColor values, built from integers, RxColor or GDI colors, and returns
' it as GDI colors through GetList. Grayscale and Rainbow build a fresh preset list on each
' access, and PremadeColorListCollection groups such lists.
Imports System.Drawing

Namespace GraphStylesv2.Designers
Public Class PremadeColorList

    Private ReadOnly colors As New List(Of RxColor)

    Public Sub New()
    End Sub

    Public Sub New(ByVal name As String, ByVal colors As IList(Of Integer))
        Me.New()
        Me.Name = name

        For Each c In colors
            ' Forces the alpha byte to 255, so integer inputs are always opaque whatever alpha
            ' they carried.
            c = c Or &HFF000000
            Me.colors.Add(RxColor.FromGDI(Color.FromArgb(c)))
        Next
    End Sub

    Public Sub New(ByVal name As String, ByVal colors As IList(Of RxColor))
        Me.New()
        Me.Name = name
        Me.colors.AddRange(colors)
    End Sub

    Public Sub New(ByVal name As String, ByVal colors As IList(Of Color))
        Me.New()
        Me.Name = name

        For Each c In colors
            Me.colors.Add(RxColor.FromGDI(c))
        Next
    End Sub

    Public Property Name As String

    Public Function GetList() As IList(Of Color)
        Dim l = New List(Of Color)

        For Each c In colors
            l.Add(c.ToGDI)
        Next

        Return l
    End Function

    Public Shared ReadOnly Property Grayscale As PremadeColorList
        Get
            Dim colors = New List(Of RxColor)
            ' Builds ten gray levels, from 25 to 250 in steps of 25.
            For x = 25 To 250 Step 25
                Dim y = CByte(x)
                colors.Add(New RxColor(y, y, y))
            Next
            Return New PremadeColorList("Grayscale", colors)
        End Get
    End Property
    Public Shared ReadOnly Property Rainbow As PremadeColorList
        Get
            ' These hex literals are Integers, so the integer constructor is used and forces each
            ' color opaque.
            Dim colors = {&HFFFF0000, &HFFFF8700, &HFFFFD300, &HFFDEFF0A,
                          &HFFA1FF0A, &HFF0AFF99, &HFF0AEFFF, &HFF147DF5,
                          &HFF580AFF, &HFFBE0AFF}
            Return New PremadeColorList("Rainbow", colors)
        End Get
    End Property


End Class

Public Class PremadeColorListCollection
    Inherits ObjectModel.Collection(Of PremadeColorList)
End Class
End Namespace
