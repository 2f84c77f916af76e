Namespace UserInterface.Forms.GraphImageExport
Partial Class ImageSizeControl

    ''' <summary>
    ''' The constructor fills the list without a current-size entry, so 320x240 is first and
    ''' selected until Initialize adds the graph size ahead of the presets.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        bdsSizes = New BindingSource
        predefinedSizes = New List(Of PredefinedSizeObject)

        ' Setup pre-defined values ...
        SetupPredefinedSizes()
        ' The list is always cleared and refilled in place, so this binding source keeps pointing
        ' at the same list instance.
        bdsSizes.DataSource = predefinedSizes

        CbResolutions.DisplayMember = "Text"
        ' Binding replaces the designer's string items, and the combo box then lists the
        ' PredefinedSizeObject entries shown through their Text.
        CbResolutions.DataSource = bdsSizes
        CbResolutions.SelectedItem = predefinedSizes.First

        ' Add the event handlers for the both of the radio buttons ...
        AddHandler rbCustom.CheckedChanged, AddressOf HandleRbChanged
        AddHandler rbPreDef.CheckedChanged, AddressOf HandleRbChanged
        ' The designer starts with rbPreDef checked, so the resolutions list is enabled and the
        ' custom size control disabled.
        UpdateEnabled()
    End Sub


    ''' <summary>
    ''' Provides access to the configured result size
    ''' </summary>
    Public Property DefinedSize As Size
        Get
            ' Determine the used resolution ...
            Return If(IsCustomResolution, CustomSize, PredefinedSize)
        End Get
        Set(value As Size)
            ' Matching compares width and height only, and the first matching entry in list order
            ' is selected.
            For Each sizeObject In predefinedSizes
                If sizeObject.Width = value.Width AndAlso sizeObject.Height = value.Height Then
                    Me.CbResolutions.SelectedItem = sizeObject
                    Me.rbPreDef.Checked = True
                    Return
                End If
            Next
            ' A size with no matching preset always switches to custom mode and is kept exactly as
            ' given.
            Me.rbCustom.Checked = True
            Me.CustomSizeControl1.CustomSize = value
        End Set
    End Property

    Public Property ScaleInnerGraph As Boolean
        Get
            Return cbScaleInnerGraph.Checked
        End Get
        Set(value As Boolean)
            cbScaleInnerGraph.Checked = value
        End Set
    End Property

#Region "DefinedSize"
    ''' <summary>
    ''' Helper property to determine whether or not this has Custom Resolution
    ''' </summary>
    Protected ReadOnly Property IsCustomResolution As Boolean
        Get
            Return rbCustom.Checked
        End Get
    End Property

    ''' <summary>
    ''' Helper property to ensure access to the currently selected predefined size
    ''' </summary>
    Protected ReadOnly Property PredefinedSize As Size
        Get
            ' Falls back to 800x600 when nothing is selected, as happens while the data source is
            ' detached.
            Dim selectedSize = TryCast(CbResolutions.SelectedItem, PredefinedSizeObject)
            If selectedSize IsNot Nothing Then
                Return New Size(selectedSize.Width, selectedSize.Height)
            Else
                Return New Size(800, 600)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Helper property to ensure access to the custom size.
    ''' </summary>
    Protected ReadOnly Property CustomSize As Size
        Get
            Return CustomSizeControl1.CustomSize
        End Get
    End Property

#End Region

#Region "Helper Class - PredefinedSizeObject"
    ''' <summary>
    ''' Little helper object that make sure to provide an appropriate Text
    ''' </summary>
    Private Class PredefinedSizeObject
        Private _Width As Integer
        Private _Height As Integer

        Public Sub New(widthValue As Integer, heightValue As Integer)
            _Width = widthValue
            _Height = heightValue
        End Sub

        Public ReadOnly Property Width As Integer
            Get
                Return _Width
            End Get
        End Property

        Public ReadOnly Property Height As Integer
            Get
                Return _Height
            End Get
        End Property

        Public ReadOnly Property Text As String
            Get
                ' For example, 1024x768 is shown without the aspect label from the designer's
                ' items.
                Return String.Format("{0}x{1}", Me.Width, Me.Height)
            End Get
        End Property
    End Class

#End Region

#Region "Init and Reset"
    Private ReadOnly bdsSizes As BindingSource
    Private ReadOnly predefinedSizes As List(Of PredefinedSizeObject)
    ''' <summary>
    ''' Initializes the control using the given working graph
    ''' </summary>
    Public Sub Initialize(workingGraphSize As Size)

        ' Detaching first makes the rebind below read the refilled list.
        CbResolutions.DataSource = Nothing

        ' As all items in the DropDown should have been eaten by now, we're ready to go for it
        SetupPredefinedSizes(workingGraphSize)

        CbResolutions.DataSource = bdsSizes
        CbResolutions.DisplayMember = "Text"
        ' The working graph size is added at the front, so it becomes the default selection.
        CbResolutions.SelectedItem = predefinedSizes.First
    End Sub

    ''' <summary>
    ''' Sets the custom size and switches to the custom resolution.
    ''' </summary>
    Public Sub SetFixedSize(fixedSize As Size)
        CustomSizeControl1.CustomSize = fixedSize
        rbCustom.Checked = True
    End Sub
#End Region

#Region "Update GUI"

    Private Sub UpdateEnabled()
        CustomSizeControl1.Enabled = IsCustomResolution
        CbResolutions.Enabled = Not IsCustomResolution
    End Sub

#End Region

#Region "Eventhandlers"

    Private Sub HandleRbChanged(sender As Object, e As EventArgs)
        Dim rbSender = TryCast(sender, RadioButton)
        ' Switching fires CheckedChanged on both buttons, and only the newly checked one updates,
        ' so the update runs once.
        If rbSender IsNot Nothing AndAlso rbSender.Checked Then
            UpdateEnabled()
        End If
    End Sub

#End Region

#Region "Refresh Content"

    ''' <summary>
    ''' Sizes passed in go ahead of the fixed presets; called with no arguments, only the presets
    ''' are added.
    ''' </summary>
    Private Sub SetupPredefinedSizes(ParamArray customSizes() As Size)
        predefinedSizes.Clear()
        If customSizes IsNot Nothing Then
            For Each sizeEntry In customSizes
                predefinedSizes.Add(New PredefinedSizeObject(sizeEntry.Width, sizeEntry.Height))
            Next
        End If
        predefinedSizes.Add(New PredefinedSizeObject(320, 240))
        predefinedSizes.Add(New PredefinedSizeObject(640, 480))
        predefinedSizes.Add(New PredefinedSizeObject(800, 600))
        predefinedSizes.Add(New PredefinedSizeObject(1024, 768))
        predefinedSizes.Add(New PredefinedSizeObject(1280, 720))
        predefinedSizes.Add(New PredefinedSizeObject(1280, 800))
        predefinedSizes.Add(New PredefinedSizeObject(1280, 1024))
        predefinedSizes.Add(New PredefinedSizeObject(1600, 900))
        predefinedSizes.Add(New PredefinedSizeObject(1600, 1200))
        predefinedSizes.Add(New PredefinedSizeObject(1680, 1050))
        predefinedSizes.Add(New PredefinedSizeObject(1920, 1080))
        predefinedSizes.Add(New PredefinedSizeObject(2048, 1536))
        predefinedSizes.Add(New PredefinedSizeObject(3840, 2160))
        predefinedSizes.Add(New PredefinedSizeObject(4000, 3000))
    End Sub
#End Region


End Class
End Namespace
