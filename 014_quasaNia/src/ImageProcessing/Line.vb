' Holds a line segment as two endpoint coordinate pairs and draws it onto a GDI+ Graphics surface.
' Each setter stores its value and raises PropertyChanged with the property's name on every
' assignment, so bindings see each change. Draw strokes the segment with a temporary pen and can
' mark both endpoints through ImageTools.
Imports System.ComponentModel

Namespace ImageProcessing
    Public Class Line
        Implements INotifyPropertyChanged
        Private _X1, _Y1, _X2, _Y2 As Double

        Public Property X1 As Double
            Get
                Return _X1
            End Get
            Set(value As Double)
                _X1 = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("X1"))
            End Set
        End Property
        Public Property Y1 As Double
            Get
                Return _Y1
            End Get
            Set(value As Double)
                _Y1 = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Y1"))
            End Set
        End Property
        Public Property X2 As Double
            Get
                Return _X2
            End Get
            Set(value As Double)
                _X2 = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("X2"))
            End Set
        End Property
        Public Property Y2 As Double
            Get
                Return _Y2
            End Get
            Set(value As Double)
                _Y2 = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Y2"))
            End Set
        End Property
        ''' <summary>
        ''' Me is needed because the parameters share the properties' names; without it each line
        ''' would assign a parameter to itself and leave the segment at zero. Going through the
        ''' properties also raises PropertyChanged for all four values.
        ''' </summary>
        Public Sub New(X1 As Double, Y1 As Double, X2 As Double, Y2 As Double)
            Me.X1 = X1
            Me.Y1 = Y1
            Me.X2 = X2
            Me.Y2 = Y2
        End Sub

        Public Sub Draw(g As Graphics, col As Color, width As Integer, DrawEndpoints As Boolean)
            Using p = New Pen(col, width)
                ' Coordinates are narrowed to Single for the GDI+ call, and no transform is
                ' applied, so the segment lands in whatever coordinate space the caller has set on
                ' g.
                g.DrawLine(p, CSng(X1), CSng(Y1), CSng(X2), CSng(Y2))
                ' The endpoint markers are drawn after the stroke, so they sit on top of the line
                ' ends.
                If DrawEndpoints Then
                    ImageTools.DrawPoint(g, X1, Y1, col)
                    ImageTools.DrawPoint(g, X2, Y2, col)
                End If
            End Using

        End Sub


        Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
    End Class
End Namespace
