Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class SourceTemplates
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanteTix_SDK_Code_Editor.SourceTemplates", GetType(SourceTemplates).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_AxisValue_cs() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_AxisValue_cs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_AxisValue_vb() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_AxisValue_vb", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_CircuitElement2_cs() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_CircuitElement2_cs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_CircuitElement2_vb() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_CircuitElement2_vb", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_Classifier_cs() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_Classifier_cs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_Classifier_vb() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_Classifier_vb", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_DataManipulation2_cs() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_DataManipulation2_cs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_DataManipulation2_vb() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_DataManipulation2_vb", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_FileFormat_cs() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_FileFormat_cs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_FileFormat_vb() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_FileFormat_vb", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_Generic_cs() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_Generic_cs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_Generic_vb() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_Generic_vb", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_MultiFitModel_cs() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_MultiFitModel_cs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_MultifitModel_vb() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_MultifitModel_vb", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_PlotPreset_cs() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_PlotPreset_cs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_PlotPreset_vb() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_PlotPreset_vb", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_ResultEvaluator_cs() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_ResultEvaluator_cs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_ResultEvaluator_vb() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_ResultEvaluator_vb", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_TransferFunction_cs() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_TransferFunction_cs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_TransferFunction_vb() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_TransferFunction_vb", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_WeightMode_cs() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_WeightMode_cs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_WeightMode_vb() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_WeightMode_vb", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_Wizard_cs() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_Wizard_cs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend Shared ReadOnly Property CodeEditorClass_Wizard_vb() As String
            Get
                Return ResourceManager.GetString("CodeEditorClass_Wizard_vb", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
