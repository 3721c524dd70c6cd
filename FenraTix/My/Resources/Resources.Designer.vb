Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("FenraTix.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property AlarmH1() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("AlarmH1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property AlarmH2() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("AlarmH2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property AlarmH3() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("AlarmH3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property AlarmH4() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("AlarmH4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property AlarmH5() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("AlarmH5", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property AlarmL1() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("AlarmL1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property AlarmL2() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("AlarmL2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property AlarmL3() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("AlarmL3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property AlarmL4() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("AlarmL4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property AlarmL5() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("AlarmL5", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property DOWN() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("DOWN", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property LongSound1() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("LongSound1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property LongSound2() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("LongSound2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property LongSound3() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("LongSound3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property LongSound4() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("LongSound4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property LongSound5() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("LongSound5", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property MonitorBeep1() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("MonitorBeep1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property MonitorBeep2() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("MonitorBeep2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property MonitorBeep3() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("MonitorBeep3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property MonitorBeep4() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("MonitorBeep4", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.Byte[].
        '''</summary>
        Friend ReadOnly Property MonitorBeep5() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("MonitorBeep5", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property UP() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("UP", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
