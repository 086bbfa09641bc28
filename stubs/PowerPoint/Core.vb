' Stand-in for the Office core type library (Microsoft.Office.Core): the ribbon and task pane interfaces, COM
' add-ins, command bars, language settings and TextFrame2, with the members and enum values the add-in 009 uses.
' Command bars hold their controls; Execute is the host's click on a control and raises its event.
Namespace Microsoft.Office.Core

    ''' <summary>
    ''' The collections here are plain lists with no host behind them. Ribbon calls are only
    ''' recorded, the command bars start with a single built-in bar, and language queries are
    ''' answered from .NET's UI culture. Anything Office would do in response, such as redrawing the
    ''' ribbon or running built-in commands, does not happen.
    ''' </summary>
    Public Enum MsoTriState
        msoTrue = -1
        msoFalse = 0
        msoCTrue = 1
        msoTriStateMixed = -2
        msoTriStateToggle = -3
    End Enum

    Public Enum MsoAppLanguageID
        msoLanguageIDInstall = 1
        msoLanguageIDUI = 2
        msoLanguageIDHelp = 3
    End Enum

    Public Enum MsoAutoShapeType
        msoShapeRectangle = 1
        msoShapeRoundedRectangle = 5
        msoShapeOval = 9
        msoShapeBevel = 15
        msoShapeSmileyFace = 17
        msoShapeRightArrow = 33
        msoShapeCurvedRightArrow = 45
        msoShapeExplosion1 = 89
        msoShape5pointStar = 92
        msoShapeOvalCallout = 107
    End Enum

    Public Enum MsoAutoSize
        msoAutoSizeMixed = -2
        msoAutoSizeNone = 0
        msoAutoSizeShapeToFitText = 1
        msoAutoSizeTextToFitShape = 2
    End Enum

    Public Enum MsoBarPosition
        msoBarLeft = 0
        msoBarTop = 1
        msoBarRight = 2
        msoBarBottom = 3
        msoBarFloating = 4
        msoBarPopup = 5
    End Enum

    Public Enum MsoButtonStyle
        msoButtonAutomatic = 0
        msoButtonIcon = 1
        msoButtonCaption = 2
        msoButtonIconAndCaption = 3
    End Enum

    Public Enum MsoComboStyle
        msoComboNormal = 0
        msoComboLabel = 1
    End Enum

    Public Enum MsoControlType
        msoControlCustom = 0
        msoControlButton = 1
        msoControlEdit = 2
        msoControlDropdown = 3
        msoControlComboBox = 4
        msoControlPopup = 10
    End Enum

    Public Enum MsoEditingType
        msoEditingAuto = 0
        msoEditingCorner = 1
    End Enum

    Public Enum MsoGradientStyle
        msoGradientHorizontal = 1
        msoGradientVertical = 2
        msoGradientDiagonalUp = 3
        msoGradientDiagonalDown = 4
        msoGradientFromCorner = 5
        msoGradientFromTitle = 6
        msoGradientFromCenter = 7
    End Enum

    Public Enum MsoHorizontalAnchor
        msoAnchorNone = 1
        msoAnchorCenter = 2
    End Enum

    Public Enum MsoVerticalAnchor
        msoAnchorTop = 1
        msoAnchorMiddle = 3
        msoAnchorBottom = 4
    End Enum

    Public Enum MsoPresetTexture
        msoTextureParchment = 15
    End Enum

    Public Enum MsoSegmentType
        msoSegmentLine = 0
        msoSegmentCurve = 1
    End Enum

    Public Enum MsoShadowType
        msoShadow14 = 14
    End Enum

    Public Enum MsoShapeType
        msoAutoShape = 1
        msoFreeform = 5
        msoGroup = 6
        msoEmbeddedOLEObject = 7
        msoLine = 9
        msoPicture = 13
        msoPlaceholder = 14
        msoTextEffect = 15
        msoTextBox = 17
        msoTable = 19
    End Enum

    Public Enum MsoTextOrientation
        msoTextOrientationHorizontal = 1
    End Enum

    Public Enum MsoZOrderCmd
        msoBringToFront = 0
        msoSendToBack = 1
    End Enum

    ''' <summary>1-based collection the stand-in's collections share; For Each walks a copy, so items may be deleted meanwhile.</summary>
    Public Class StandInCollection(Of T)
        Implements IEnumerable

        Friend ReadOnly Items As New List(Of T)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public Overridable ReadOnly Property Item(ByVal Index As Object) As T
            Get
                Return Items(CInt(Index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.ToList().GetEnumerator()
        End Function
    End Class

#Region "Ribbon and task pane"
    Public Interface IRibbonControl
        ReadOnly Property Id As String
        ReadOnly Property Context As Object
        ReadOnly Property Tag As String
    End Interface

    Public Interface IRibbonUI
        Sub Invalidate()
        Sub InvalidateControl(ByVal ControlID As String)
        Sub ActivateTab(ByVal ControlID As String)
    End Interface

    Public Interface IRibbonExtensibility
        Function GetCustomUI(ByVal RibbonID As String) As String
        Sub OnLoad(ByVal ribbonUI As IRibbonUI)
    End Interface

    Public Interface ICTPFactory
    End Interface

    Public Interface ICustomTaskPaneConsumer
        Sub CTPFactoryAvailable(ByVal CTPFactoryInst As ICTPFactory)
    End Interface

    ''' <summary>The host's ribbon control passed to a callback: its id from the ribbon XML.</summary>
    Public Class RibbonControl
        Implements IRibbonControl
        Public Sub New(ByVal sId As String, Optional ByVal sTag As String = "")
            Id = sId
            Tag = sTag
        End Sub
        Public ReadOnly Property Id As String Implements IRibbonControl.Id
        ''' <summary>
        ''' Context is never set, so it stays Nothing; in Office it is the window that holds the
        ''' clicked control.
        ''' </summary>
        Public ReadOnly Property Context As Object Implements IRibbonControl.Context
        Public ReadOnly Property Tag As String Implements IRibbonControl.Tag
    End Class

    ''' <summary>The host's ribbon: remembers the active tab and the controls invalidated since the host last looked.</summary>
    Public Class RibbonUI
        Implements IRibbonUI
        Public Property ActiveTab As String = ""
        Public ReadOnly Property Invalidated As New List(Of String)
        ''' <summary>
        ''' Invalidate and InvalidateControl only append to Invalidated, with "*" standing for the
        ''' whole ribbon, whereas Office would call the affected controls' get callbacks again.
        ''' </summary>
        Public Sub Invalidate() Implements IRibbonUI.Invalidate
            Invalidated.Add("*")
        End Sub
        Public Sub InvalidateControl(ByVal ControlID As String) Implements IRibbonUI.InvalidateControl
            Invalidated.Add(ControlID)
        End Sub
        Public Sub ActivateTab(ByVal ControlID As String) Implements IRibbonUI.ActivateTab
            ActiveTab = ControlID
        End Sub
    End Class
#End Region

#Region "COM add-ins"
    Public Class COMAddIn
        Public Property Guid As String = ""
        Public Property ProgId As String = ""
        Public Property Description As String = ""
        Public Property Connect As Boolean
        Public Property [Object] As Object
    End Class

    Public Class COMAddIns
        Inherits StandInCollection(Of COMAddIn)

        ''' <summary>By position (1-based) or by ProgId.</summary>
        Default Public Overrides ReadOnly Property Item(ByVal Index As Object) As COMAddIn
            Get
                If TypeOf Index Is String Then Return Items.First(Function(a) String.Equals(a.ProgId, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Return MyBase.Item(Index)
            End Get
        End Property

        ''' <summary>The host registers an add-in.</summary>
        Public Function Add(ByVal sProgId As String, ByVal sGuid As String, ByVal bConnect As Boolean) As COMAddIn
            ' Office fills COMAddIns from the registry and offers no Add method. Here Description
            ' simply copies the ProgId instead of holding the add-in's registered friendly name.
            Dim oAddIn As New COMAddIn With {.ProgId = sProgId, .Guid = sGuid, .Connect = bConnect, .Description = sProgId}
            Items.Add(oAddIn)
            Return oAddIn
        End Function
    End Class
#End Region

#Region "Command bars"
    Public Class CommandBars
        Inherits StandInCollection(Of CommandBar)

        Public Sub New()
            ' Only one built-in bar, named Thumbnails, exists here, so looking up any other
            ' built-in bar by name throws where Office would find it.
            Add("Thumbnails")
        End Sub

        ''' <summary>By position or by name; an unknown name throws, as in the host.</summary>
        Default Public Overrides ReadOnly Property Item(ByVal Index As Object) As CommandBar
            Get
                If TypeOf Index Is String Then
                    Dim oBar As CommandBar = Items.FirstOrDefault(Function(b) String.Equals(b.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If oBar Is Nothing Then Throw New ArgumentException("No command bar named " & CStr(Index))
                    Return oBar
                End If
                Return MyBase.Item(Index)
            End Get
        End Property

        Public Function Add(Optional ByVal Name As Object = Nothing, Optional ByVal Position As Object = Nothing, Optional ByVal MenuBar As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As CommandBar
            ' Position, MenuBar and Temporary are ignored, so a new bar always starts floating,
            ' whereas Office places it at the given Position.
            Dim oBar As New CommandBar(Me) With {.Name = If(Name Is Nothing, "Custom " & (Items.Count + 1), CStr(Name))}
            Items.Add(oBar)
            Return oBar
        End Function
    End Class

    Public Class CommandBar
        Private ReadOnly oBars As CommandBars
        Friend Sub New(ByVal oParent As CommandBars)
            oBars = oParent
        End Sub
        Public Property Name As String
        Public Property Visible As Boolean
        Public Property Position As MsoBarPosition = MsoBarPosition.msoBarFloating
        Public ReadOnly Property Controls As New CommandBarControls
        Public Sub Delete()
            oBars.Items.Remove(Me)
        End Sub
    End Class

    Public Class CommandBarControls
        Inherits StandInCollection(Of CommandBarControl)

        Public Function Add(Optional ByVal Type As Object = Nothing, Optional ByVal Id As Object = Nothing, Optional ByVal Parameter As Object = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As CommandBarControl
            Dim oControl As CommandBarControl
            ' Id and Parameter are ignored, so no built-in control is copied and each control
            ' starts blank. Office fills a control added by Id with that command's caption and
            ' action.
            Select Case If(Type Is Nothing, MsoControlType.msoControlButton, CType(Type, MsoControlType))
                Case MsoControlType.msoControlPopup
                    oControl = New CommandBarPopup
                Case MsoControlType.msoControlDropdown, MsoControlType.msoControlComboBox, MsoControlType.msoControlEdit
                    oControl = New CommandBarComboBox
                Case Else
                    oControl = New CommandBarButton
            End Select
            oControl.oOwner = Me
            If Before Is Nothing Then Items.Add(oControl) Else Items.Insert(CInt(Before) - 1, oControl)
            Return oControl
        End Function
    End Class

    Public Class CommandBarControl
        Friend oOwner As CommandBarControls
        Public Property Caption As String = ""
        Public Property Visible As Boolean = True
        Public Property Enabled As Boolean = True
        Public Property Tag As String = ""
        Public Property TooltipText As String = ""
        Public Property DescriptionText As String = ""
        Public Property BeginGroup As Boolean
        Public Property Width As Integer
        Public Sub Delete()
            oOwner.Items.Remove(Me)
        End Sub
        ''' <summary>The user's click on the control.</summary>
        Public Overridable Sub Execute()
        End Sub
    End Class

    Public Class CommandBarButton
        Inherits CommandBarControl
        Public Event Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)
        Public Property Style As MsoButtonStyle
        Public Property FaceId As Integer
        Public Property Picture As Object
        Public Property Mask As Object
        Public Overrides Sub Execute()
            RaiseEvent Click(Me, False)
        End Sub
    End Class

    Public Class CommandBarPopup
        Inherits CommandBarControl
        Public ReadOnly Property Controls As New CommandBarControls
    End Class

    Public Class CommandBarComboBox
        Inherits CommandBarControl
        Private ReadOnly oList As New List(Of String)
        Public Event Change(ByVal Ctrl As CommandBarComboBox)
        Public Property Style As MsoComboStyle
        Public Property DropDownWidth As Integer
        ''' <summary>1-based; 0 when nothing is chosen.</summary>
        Public Property ListIndex As Integer
        Public ReadOnly Property ListCount As Integer
            Get
                Return oList.Count
            End Get
        End Property
        Public ReadOnly Property List(ByVal Index As Integer) As String
            Get
                Return oList(Index - 1)
            End Get
        End Property
        Public Sub AddItem(ByVal Text As String, Optional ByVal Index As Object = Nothing)
            If Index Is Nothing Then oList.Add(Text) Else oList.Insert(CInt(Index) - 1, Text)
        End Sub
        Public Sub Clear()
            oList.Clear()
            ListIndex = 0
        End Sub
        ''' <summary>The user's choice: the item at ListIndex.</summary>
        Public Overrides Sub Execute()
            RaiseEvent Change(Me)
        End Sub
    End Class
#End Region

    Public Class LanguageSettings
        Public ReadOnly Property LanguageID(ByVal Id As MsoAppLanguageID) As Integer
            Get
                ' The Id argument is ignored: install, UI and help language all give the current
                ' UI culture of the .NET thread, while Office reports each of its own language
                ' settings separately.
                Return Globalization.CultureInfo.CurrentUICulture.LCID
            End Get
        End Property
    End Class

#Region "TextFrame2 (the Office 2007 text object model, over the same text as the shape's TextFrame)"
    Public Class TextFrame2
        Private ReadOnly oFrame As Global.Microsoft.Office.Interop.PowerPoint.TextFrame
        Friend Sub New(ByVal oTextFrame As Global.Microsoft.Office.Interop.PowerPoint.TextFrame)
            oFrame = oTextFrame
        End Sub
        Public Property AutoSize As MsoAutoSize
            Get
                Return CType(oFrame.AutoSize, MsoAutoSize)
            End Get
            Set(ByVal value As MsoAutoSize)
                oFrame.AutoSize = CType(value, Global.Microsoft.Office.Interop.PowerPoint.PpAutoSize)
            End Set
        End Property
        Public ReadOnly Property TextRange As TextRange2
            Get
                Return New TextRange2(oFrame.TextRange)
            End Get
        End Property
    End Class

    Public Class TextRange2
        Private ReadOnly oRange As Global.Microsoft.Office.Interop.PowerPoint.TextRange
        Friend Sub New(ByVal oTextRange As Global.Microsoft.Office.Interop.PowerPoint.TextRange)
            oRange = oTextRange
        End Sub
        Public Property Text As String
            Get
                Return oRange.Text
            End Get
            Set(ByVal value As String)
                oRange.Text = value
            End Set
        End Property
        Public ReadOnly Property BoundHeight As Single
            Get
                Return oRange.BoundHeight
            End Get
        End Property
        Public Function Characters(Optional ByVal Start As Integer = -1, Optional ByVal Length As Integer = -1) As TextRange2
            Return New TextRange2(oRange.Characters(Start, Length))
        End Function
        Public ReadOnly Property Font As Font2
            Get
                Return New Font2(oRange.Font)
            End Get
        End Property
    End Class

    Public Class Font2
        Private ReadOnly oFont As Global.Microsoft.Office.Interop.PowerPoint.Font
        Friend Sub New(ByVal oPPFont As Global.Microsoft.Office.Interop.PowerPoint.Font)
            oFont = oPPFont
        End Sub
        Public Property StrikeThrough As MsoTriState
            Get
                Return oFont.StrikeThrough
            End Get
            Set(ByVal value As MsoTriState)
                oFont.StrikeThrough = value
            End Set
        End Property
    End Class
#End Region

End Namespace
