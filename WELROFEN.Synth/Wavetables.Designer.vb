Option Strict On
Option Explicit On


'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
 Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
Friend Class Wavetables
    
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
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("WELROFEN.Synth.Wavetables", GetType(Wavetables).Assembly)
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
    
    Friend Shared ReadOnly Property Bass() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("Bass", resourceCulture)
            Return CType(obj,Byte())
        End Get
    End Property
    
    Friend Shared ReadOnly Property Bell() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("Bell", resourceCulture)
            Return CType(obj,Byte())
        End Get
    End Property
    
    Friend Shared ReadOnly Property Harpsichord() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("Harpsichord", resourceCulture)
            Return CType(obj,Byte())
        End Get
    End Property
    
    Friend Shared ReadOnly Property Organ() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("Organ", resourceCulture)
            Return CType(obj,Byte())
        End Get
    End Property
    
    Friend Shared ReadOnly Property Sawtooth() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("Sawtooth", resourceCulture)
            Return CType(obj,Byte())
        End Get
    End Property
    
    Friend Shared ReadOnly Property Sine() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("Sine", resourceCulture)
            Return CType(obj,Byte())
        End Get
    End Property
    
    Friend Shared ReadOnly Property Square() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("Square", resourceCulture)
            Return CType(obj,Byte())
        End Get
    End Property
    
    Friend Shared ReadOnly Property Triangle() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("Triangle", resourceCulture)
            Return CType(obj,Byte())
        End Get
    End Property
End Class
