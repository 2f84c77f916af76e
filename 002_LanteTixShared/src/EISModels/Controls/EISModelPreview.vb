' A user control that parses a model string through a provider set by Initialize and shows the
' rendered image in a picture box. If parsing or rendering throws, it shows a fixed "Invalid
' model" bitmap instead. Setting Model, changing ImageScale, moving the trackbar or calling
' Initialize triggers a re-render, but nothing is drawn until a provider exists. A click re-parses
' the model, asks the provider for element bounds at the same scale and name setting, and raises
' CircuitElementClicked for each element under the pointer.
Imports System.ComponentModel
Imports LanteTix.MathNG.EISModels
Imports LanteTix.MathNG.EISModels.ModelRendering

Namespace EISModels.Controls
Public Class EISModelPreview
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ImageScale = 1.0!
        DrawNames = False

        ' The fallback bitmap is built once and shared, so RefreshPreview compares by reference
        ' and never disposes it.
        failImage = New Bitmap(100, 30)
        Using graphics As Graphics = Global.System.Drawing.Graphics.FromImage(failImage)
            graphics.DrawString("Invalid model", Font, Brushes.Black, New Drawing.Point(1, 1))
        End Using

        AddHandler PictureBox1.Click, AddressOf HandlePbClick

    End Sub

    Private provider As EISModelProvider
    Private modelString As String
    Private ReadOnly failImage As Image

    Public Event CircuitElementClicked As EventHandler(Of ElementClickedEventArgs)


    Public Property Model As String
        Get
            Return modelString
        End Get
        Set(value As String)
            If value <> modelString Then
                modelString = value
                RefreshPreview()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Changing this does not re-render on its own; the value applies at the next refresh or click.
    ''' </summary>
    Public Property DrawNames As Boolean
    Public Property ImageScale As Single
        Get
            Return CSng(TrackBar1.Value / 10.0)
        End Get
        Set(value As Single)
            ' The scale is stored as trackbar ticks in tenths and clamped to the trackbar range,
            ' so 1.37 becomes 13.7, rounds to 14 and reads back as 1.4.
            Dim newScale As Integer = CInt(Math.Min(Math.Max(value * 10.0, CDbl(TrackBar1.Minimum)), CDbl(TrackBar1.Maximum)))
            If TrackBar1.Value <> newScale Then
                TrackBar1.Value = newScale
                RefreshPreview()
            End If
        End Set
    End Property

    Public Sub Initialize(provider As EISModelProvider)
        Me.provider = provider
        RefreshPreview()
    End Sub

    Protected Overridable Sub OnCircuitElementClicked(args As ElementClickedEventArgs)
        RaiseEvent CircuitElementClicked(Me, args)
    End Sub

    Private Sub RefreshPreview()
        If provider Is Nothing Then Return

        ' The old image is disposed and cleared before the empty-model check, so an empty model
        ' leaves the box blank rather than stale.
        Dim previousImage = PictureBox1.Image
        If previousImage IsNot Nothing AndAlso previousImage IsNot failImage Then
            previousImage?.Dispose()
        End If
        PictureBox1.Image = Nothing

        If String.IsNullOrEmpty(Model) Then Return

        Dim parsedModel As Model(Of Double)
        Try
            parsedModel = provider.Parse(Me.Model)
        Catch ex As Exception
            PictureBox1.Image = failImage
            Return
        End Try

        Try
            Dim dict = New Dictionary(Of CircuitElement(Of Double), EISModelRendererElementStyle)()
            Dim image = provider.GetModelImage(parsedModel, ImageScale, dict, Nothing, DrawNames)
            PictureBox1.Image = image
        Catch ex As Exception
            PictureBox1.Image = failImage
        End Try

    End Sub


    Private Sub TrackBar1_Scroll(sender As Object, e As EventArgs) Handles TrackBar1.Scroll
        RefreshPreview()
    End Sub

    Private Sub HandlePbClick(sender As Object, e As EventArgs)
        Dim args As MouseEventArgs = TryCast(e, MouseEventArgs)
        If args Is Nothing OrElse provider Is Nothing OrElse String.IsNullOrEmpty(Model) Then Return

        Dim parsedModel As Model(Of Double)
        Try
            parsedModel = provider.Parse(Me.Model)
        Catch ex As Exception
            Return
        End Try

        ' The bounds use the same scale and name flag as the displayed image, so the rectangles
        ' line up with its pixels.
        Dim bounds = provider.GetElementBounds(parsedModel, ImageScale, DrawNames)
        For Each item In bounds
            Dim rect As ModelRendering.Rectangle = item.Key
            Dim location As Drawing.Point = args.Location
            ' Edges count as inside, and overlapping rectangles each raise an event, so one click
            ' can fire several.
            If location.X >= rect.Left AndAlso location.X <= rect.Right AndAlso location.Y >= rect.Top AndAlso location.Y <= rect.Bottom Then
                Dim element As CircuitElement(Of Double) = item.Value
                Dim eventArgs = New ElementClickedEventArgs() With {.Element = element, .Model = parsedModel, .ModelString = Me.Model}
                OnCircuitElementClicked(eventArgs)
            End If
        Next
    End Sub

End Class

Public Class ElementClickedEventArgs
    Inherits EventArgs

    Public Property ModelString As String
    Public Property Model As Model(Of Double)
    Public Property Element As CircuitElement(Of Double)
End Class
End Namespace
