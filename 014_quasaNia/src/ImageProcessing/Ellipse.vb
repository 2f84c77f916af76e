' Holds a rotated ellipse as a centre, two semi-axis lengths and a rotation in radians, and
' renders it onto a GDI+ Graphics surface. Every property setter stores its value and raises
' PropertyChanged with the property's name, whether or not the value changed, so bound views
' refresh on each assignment. Draw moves the graphics origin to the centre and rotates it. It then
' draws an axis-aligned ellipse there, restores the caller's transform and optionally marks the
' centre through ImageTools.
Imports System.ComponentModel

Namespace ImageProcessing
    Public Class Ellipse
        Implements INotifyPropertyChanged
        Private _X, _Y, _RadiusA, _RadiusB, _RotateAngle As Double

        Public Property X As Double
            Get
                Return _X
            End Get
            Set(value As Double)
                _X = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("X"))
            End Set
        End Property
        Public Property Y As Double
            Get
                Return _Y
            End Get
            Set(value As Double)
                _Y = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Y"))
            End Set
        End Property
        Public Property RadiusA() As Double
            Get
                Return _RadiusA
            End Get
            Set(value As Double)
                _RadiusA = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RadiusA"))
            End Set
        End Property
        Public Property RadiusB As Double
            Get
                Return _RadiusB
            End Get
            Set(value As Double)
                _RadiusB = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RadiusB"))
            End Set
        End Property
        Public Property RotateAngle As Double
            Get
                Return _RotateAngle
            End Get
            Set(value As Double)
                _RotateAngle = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RotateAngle"))
            End Set
        End Property

        ''' <summary>
        ''' Assigns through the properties rather than the backing fields, so each of the five
        ''' assignments raises PropertyChanged.
        ''' </summary>
        Public Sub New(CenterX As Double, CenterY As Double, Radius1 As Double, Radius2 As Double, Rotate As Double)
            X = CenterX
            Y = CenterY
            RadiusA = Radius1
            RadiusB = Radius2
            RotateAngle = Rotate
        End Sub

        Public Sub Draw(g As Graphics, col As Color, width As Integer, DrawCenter As Boolean)
            ' The Using block disposes the pen only after both the ellipse and the optional centre
            ' point have been drawn.
            Using p = New Pen(col, width)
                ' The saved state is what lets the translate and rotate below be undone without
                ' touching any transform the caller had already set.
                Dim state = g.Save()
                ' The move is prepended to the caller's transform and the rotation is prepended after it,
                ' so the rotation applies first and the ellipse turns about its own centre rather than
                ' the image origin.
                g.TranslateTransform(X, Y)
                ' GDI+ rotates in degrees, so the stored radians are converted; for example a
                ' RotateAngle of Math.PI / 2 becomes 90.
                g.RotateTransform(RotateAngle / Math.PI * 180)
                ' With the origin now at the centre, the bounding box starts at minus the radii
                ' and spans twice them; RadiusA = 10 and RadiusB = 5 give the box (-10, -5, 20,
                ' 10), so RadiusA lies along the rotated x axis.
                g.DrawEllipse(p, CSng(-RadiusA), CSng(-RadiusB), CSng(2 * RadiusA), CSng(2 * RadiusB))
                ' This restores the transform set by the caller, so the centre point below lands at
                ' (X, Y) under that transform.
                g.Restore(state)
                If DrawCenter Then
                    ImageTools.DrawPoint(g, X, Y, col)
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Raised by every setter, including the assignments made in the constructor.
        ''' </summary>
        Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
    End Class
End Namespace
