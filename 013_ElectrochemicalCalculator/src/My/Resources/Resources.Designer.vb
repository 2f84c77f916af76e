Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Een sterk getypte resourceklasse voor het zoeken naar gelokaliseerde tekenreeksen, enz.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Retourneert de In cache opgeslagen ResourceManager-instantie die wordt gebruikt door deze klasse.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Electrochemical_Calculator.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overschrijft de CurrentUICulture-eigenschap van de huidige thread voor alle
        '''  toewijzingen van resources met behulp van deze sterk getypte resourceklasse.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Zoekt een gelokaliseerde resource van het type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Brug1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Brug1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Zoekt een gelokaliseerde resource van het type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Brug2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Brug2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Zoekt een gelokaliseerde resource van het type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Brug3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Brug3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Zoekt een gelokaliseerde resource van het type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property Calculator() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Calculator", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Zoekt een gelokaliseerde resource van het type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ConduStandard() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ConduStandard", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Zoekt een gelokaliseerde resource van het type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DiaThickness() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DiaThickness", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Zoekt een gelokaliseerde resource van het type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Direct() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Direct", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Zoekt een gelokaliseerde resource van het type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RelativePermittivity() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RelativePermittivity", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Zoekt een gelokaliseerde resource van het type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RFromSig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RFromSig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Zoekt een gelokaliseerde resource van het type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RPbase() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RPbase", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Zoekt een gelokaliseerde resource van het type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RRPpar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RRPpar", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Zoekt een gelokaliseerde resource van het type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ThicknessArea() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ThicknessArea", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
