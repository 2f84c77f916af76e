Namespace Wizard.WizardOptions
''' <summary>
''' Adds a complex option to the wizard that allows insertion of several sub-options and can be used to display
''' plots of certain transfer functions, in order to avoid errors when adding data at wrong frequencies.
''' </summary>
''' <remarks></remarks>
Public Class PositionSelectOption
    Inherits WizardOptionBase

    ''' <summary>
    ''' Types in which the positions can be displaced
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum PositionSelectType
        ''' <summary>
        ''' Displayed in one line horizontally
        ''' </summary>
        ''' <remarks></remarks>
        Horizontal
        ''' <summary>
        ''' Displayed in a list vertically
        ''' </summary>
        ''' <remarks></remarks>
        Vertical
        ''' <summary>
        ''' Displayed sporadically
        ''' </summary>
        ''' <remarks></remarks>
        Free
    End Enum

    ''' <summary>
    ''' Contains the type in which the positions are displayed
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Type As PositionSelectType
    ''' <summary>
    ''' Describes the type of the plot in which the positions are displayed
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PlotType As String
    ''' <summary>
    ''' Name of a transfer function that can be used to reflect the impedance data in a plot
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TransferFunction As String
    ''' <summary>
    ''' Name of the datasource that can be used to provide a suggested transfer function
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TransferFunctionDatasource As String

    ''' <summary>
    ''' Number of positions to display
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NumberofPositions As Integer
    ''' <summary>
    ''' Datasource that determines how many positions are displayed
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NumberDatasource As String

    ''' <summary>
    ''' Public constructor for this class
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Caption"></param>
    ''' <param name="DisplayIndex"></param>
    Public Sub New(Name As String, Caption As String, DisplayIndex As Integer)
        ' Type stays Horizontal, NumberofPositions stays 0, and PlotType, TransferFunction and
        ' NumberDatasource stay Nothing. Set them before use.
        MyBase.New(Name, Caption, DisplayIndex)
        Dimensions = New Drawing.Size(400, 300)
    End Sub

    ''' <summary>
    ''' Public constructor for this class
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Caption"></param>
    ''' <param name="DisplayIndex"></param>
    ''' <param name="Type"></param>
    ''' <param name="PlotType"></param>
    ''' <param name="TransferFunction"></param>
    ''' <param name="NumberOfPositions"></param>
    Public Sub New(Name As String, Caption As String, DisplayIndex As Integer,
                   Type As PositionSelectType, PlotType As String, TransferFunction As String, NumberOfPositions As Integer)
        MyBase.New(Name, Caption, DisplayIndex)
        Me.Type = Type
        Me.PlotType = PlotType
        Me.TransferFunction = TransferFunction
        ' TransferFunctionDatasource is set by no constructor and stays Nothing unless it is
        ' assigned.
        Me.NumberofPositions = NumberOfPositions
        ' This overload uses a fixed count. The empty NumberDatasource marks that no datasource
        ' supplies the number of positions.
        Me.NumberDatasource = ""
        Dimensions = New Drawing.Size(400, 300)
    End Sub

    ''' <summary>
    ''' Public constructor for this class
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Caption"></param>
    ''' <param name="Index"></param>
    ''' <param name="Type"></param>
    ''' <param name="PlotType"></param>
    ''' <param name="TransferFunction"></param>
    ''' <param name="NumberDatasource"></param>
    Public Sub New(Name As String, Caption As String, Index As Integer, ByVal Type As PositionSelectType,
                   ByVal PlotType As String, ByVal TransferFunction As String, NumberDatasource As String)
        ' The DisplayIndex argument is named Index in this overload and is passed on unchanged.
        MyBase.New(Name, Caption, Index)
        Me.Type = Type
        Me.PlotType = PlotType
        Me.TransferFunction = TransferFunction
        Me.NumberDatasource = NumberDatasource
        ' A count of -1 marks the number of positions as unknown until NumberDatasource provides
        ' it. So exactly one of the two carries the count: a fixed number with an empty
        ' datasource, or -1 with a datasource name.
        Me.NumberofPositions = -1
        Dimensions = New Drawing.Size(400, 300)
    End Sub

End Class
End Namespace
