Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DraleZa.Resources", GetType(Resources).Assembly)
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
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _2DBar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_2DBar", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _2DColumn() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_2DColumn", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _2DDoughnut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_2DDoughnut", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _2DPie() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_2DPie", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _3DColumn() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_3DColumn", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _3DDoughnut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_3DDoughnut", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _3DPie() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_3DPie", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Branching() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Branching", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CB_Compete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CB_Compete", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CB_Continue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CB_Continue", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CB_Help() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CB_Help", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CB_Import() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CB_Import", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CB_LoadList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CB_LoadList", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CB_New() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CB_New", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CB_ParticipantMonitor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CB_ParticipantMonitor", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CB_ReceiverConnected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CB_ReceiverConnected", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CB_ReceiverDisconnected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CB_ReceiverDisconnected", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CB_Reports() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CB_Reports", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CB_Reset() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CB_Reset", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CB_RTR() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CB_RTR", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CB_RWConnected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CB_RWConnected", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CB_RWDisconnected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CB_RWDisconnected", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CB_Save() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CB_Save", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CB_Settings() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CB_Settings", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property collapsed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("collapsed", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CollapsedArrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CollapsedArrow", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Convert() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Convert", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Criteria_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Criteria_1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Criteria_2_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Criteria_2_3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property expanded() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("expanded", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ExpandedArrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ExpandedArrow", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_open16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder_open16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HotAirBalloon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("HotAirBalloon", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property individual() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("individual", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Manage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Manage", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property nonresponse() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("nonresponse", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property paired() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("paired", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property paired_nopreference() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("paired_nopreference", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PassagesOnly() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PassagesOnly", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Phoenix_down_arrow_a_icon6x9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Phoenix_down_arrow_a_icon6x9", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Phoenix_down_arrow_b_icon9x6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Phoenix_down_arrow_b_icon9x6", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_Compete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_Compete", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_Continue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_Continue", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_Help() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_Help", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_Import() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_Import", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_LoadList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_LoadList", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_Manage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_Manage", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_New() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_New", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_Objects() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_Objects", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_ParticipantMonitor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_ParticipantMonitor", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_ReceiverConnected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_ReceiverConnected", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_ReceiverDisconnected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_ReceiverDisconnected", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_Reports() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_Reports", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_Reset() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_Reset", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_RTR() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_RTR", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_RWConnected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_RWConnected", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_RWDisconnected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_RWDisconnected", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_Save() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_Save", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_Settings() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_Settings", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property R_Tools() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R_Tools", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property response() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("response", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save_session() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("save_session", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StandardsAndPassages() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StandardsAndPassages", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StandardsOnly() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StandardsOnly", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property table() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("table", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TP2008_s01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TP2008_s01", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TP2008_s02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TP2008_s02", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TP5_s01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TP5_s01", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TP5_s02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TP5_s02", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TPAnd() As String
            Get
                Return ResourceManager.GetString("TPAnd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TPOr() As String
            Get
                Return ResourceManager.GetString("TPOr", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
