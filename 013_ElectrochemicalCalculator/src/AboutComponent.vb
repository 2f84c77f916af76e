''' <summary>
''' Shows the About page as an ECComponent. On construction it walks every child control and turns
''' numeric box edits, combo box selections, radio buttons becoming checked and tab switches into
''' one ResultChanged event. It also fills the year and product version placeholders in Label51's
''' text. It computes no results and stores no state.
''' </summary>
Public Class AboutComponent
    Implements ECComponent
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim Controls = OtherTools.GetAllChildControls(Me)
        For Each c In Controls
            If TypeOf c Is GeneralTools.NumericInputbox Then
                AddHandler CType(c, GeneralTools.NumericInputbox).TextChanged, Sub(s, e) RaiseEvent ResultChanged(Me, New EventArgs)
            ElseIf TypeOf c Is ComboBox Then
                With CType(c, ComboBox)
                    AddHandler .SelectedIndexChanged, Sub(s, e) RaiseEvent ResultChanged(Me, New EventArgs)
                    ' This runs after the handler is attached, but nothing outside can have
                    ' subscribed yet inside the constructor, so no ResultChanged reaches a
                    ' listener.
                    .SelectedIndex = 0
                End With
            ElseIf TypeOf c Is RadioButton Then
                With CType(c, RadioButton)
                    AddHandler .CheckedChanged, Sub(s, e)
                                                    ' Only the button that becomes checked raises the
                                                    ' event, so a switch within a group raises it once,
                                                    ' not twice.
                                                    If .Checked Then
                                                        RaiseEvent ResultChanged(Me, New EventArgs)
                                                    End If
                                                End Sub
                End With
            ElseIf TypeOf c Is TabControl Then
                AddHandler CType(c, TabControl).SelectedIndexChanged, Sub(s, e) RaiseEvent ResultChanged(Me, New EventArgs)
            End If
        Next
        Label51.Text = Label51.Text.Replace("{year}", DateTime.Now.Year.ToString)
        Label51.Text = Label51.Text.Replace("{Version}", Me.ProductVersion)
    End Sub

#Region "Interface"
    Public Event ResultChanged As EventHandler Implements ECComponent.ResultChanged
    Public Function GetResults() As System.Collections.Generic.List(Of Result) Implements ECComponent.GetResults
        ' Returns a new, empty list each call.
        Return New Generic.List(Of Result)
    End Function
    Public ReadOnly Property Title As String Implements ECComponent.Title
        Get
            Return "About"
        End Get
    End Property
    Public Sub SetFromPersistString(PersistString As String) Implements ECComponent.SetFromPersistString

    End Sub

    Public Function GetPersistString() As String Implements ECComponent.GetPersistString
        Return ""
    End Function
#End Region

End Class
