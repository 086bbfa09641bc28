' Reads localizable strings from the embedded resource set named VelmeNix.Resources. Each string
' property asks the shared ResourceManager for one key and passes resourceCulture. That field
' stays Nothing until Culture is set, so by default lookups follow the current thread's UI culture
' and fall back to the neutral resources. GetString returns Nothing when no culture has the key,
' so callers of these properties must handle Nothing.
Namespace My.Resources

    ''' <summary>
    ''' Strongly typed access to strings in the "VelmeNix.Resources" resources embedded in
    ''' this assembly.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        ''' <summary>
        ''' Created on first use by ResourceManager and reused for every lookup after that.
        ''' </summary>
        Private resourceMan As Global.System.Resources.ResourceManager

        ''' <summary>
        ''' While this is Nothing, lookups use the thread's CurrentUICulture.
        ''' </summary>
        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' Creation is not locked, so concurrent first reads may each build a manager. All
                ' of them are built from the same name and assembly, and the last assignment is
                ' the one kept.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' The base name must match the embedded resource name. The assembly comes from
                    ' this module's type, so the lookup stays in this assembly.
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("VelmeNix.Resources", GetType(Resources).Assembly)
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
                ' Applies to every property below, on every thread. Setting Nothing returns
                ' lookups to each thread's CurrentUICulture.
                resourceCulture = value
            End Set
        End Property

        ''' <summary>
        ''' Returns text, not a Color, so any colour parsing is left to the caller.
        ''' </summary>
        Friend ReadOnly Property GridCellColor() As String
            Get
                Return ResourceManager.GetString("GridCellColor", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' GridDisplayType and the numbered GridDisplayType1 to GridDisplayType3 are separate keys,
        ''' and each is fetched on its own.
        ''' </summary>
        Friend ReadOnly Property GridDisplayType() As String
            Get
                Return ResourceManager.GetString("GridDisplayType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GridDisplayType1() As String
            Get
                Return ResourceManager.GetString("GridDisplayType1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GridDisplayType2() As String
            Get
                Return ResourceManager.GetString("GridDisplayType2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GridDisplayType3() As String
            Get
                Return ResourceManager.GetString("GridDisplayType3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GridDisplayTypeDesc() As String
            Get
                Return ResourceManager.GetString("GridDisplayTypeDesc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GridFontSize() As String
            Get
                Return ResourceManager.GetString("GridFontSize", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' This is a separate key from GridFontSize, so each can be translated on its own.
        ''' </summary>
        Friend ReadOnly Property GridFontSize_Colon() As String
            Get
                Return ResourceManager.GetString("GridFontSize_Colon", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GridRotate() As String
            Get
                Return ResourceManager.GetString("GridRotate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NonresponseGrid() As String
            Get
                Return ResourceManager.GetString("NonresponseGrid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ResponseGrid() As String
            Get
                Return ResourceManager.GetString("ResponseGrid", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Each read repeats the lookup. Nothing is cached here beyond what ResourceManager keeps
        ''' itself.
        ''' </summary>
        Friend ReadOnly Property ResponseTable() As String
            Get
                Return ResourceManager.GetString("ResponseTable", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
