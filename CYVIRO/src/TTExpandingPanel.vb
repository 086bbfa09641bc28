Imports System.ComponentModel
''' <summary>
''' Panel with a title button along the top. Clicking the button toggles between ExpandedHeight and
''' 23 pixels, and the other child controls are disabled while collapsed.
''' </summary>
Public Class TTExpandingPanel
    Inherits System.Windows.Forms.Panel

    'Declare members for the instance of internal components used in this component
    Private WithEvents oButton As TTButton

    Public Sub New()
        'Initialize defaults
        oButton = New TTButton()

        'binds the button to the panel
        Me.Controls.Add(oButton)

        'setup the button
        oButton.Left = 8
        oButton.Width = Me.Width
        oButton.Top = 2
        oButton.Height = 23
        ' The leading space is padding that the Title getter strips, so ButtonText must always
        ' start with one character to drop.
        oButton.ButtonText = " Default Title"
        oButton.ImageAlign = ContentAlignment.MiddleLeft
        oButton.TextAlign = ContentAlignment.MiddleLeft
        oButton.UseTPStyle = False
        oButton.BackColor = Color.Transparent
        oButton.ForeColor = Color.Black
        oButton.ShowBorder = False
        oButton.Highlight = False
        oButton.ShowFocus = False
        oButton.ToolTip = "Default Title"
        ' _Expanded starts True, so a new panel opens 100 pixels high.
        SetExpandedState()
    End Sub

	Private Sub TTExpandingPanel_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
		'update buttons width
		oButton.Width = Me.Width

		'if we're expanded, update the height
		If Expanded Then
			' While expanded, any resize, including one made in the designer, becomes the new
			' ExpandedHeight.
			_ExpandedHeight = Me.Height

			'when expanded only let the size be a minimum of 23 (the oButtons height)
			If _ExpandedHeight < 23 Then Me.Height = 23

		Else
			'if we're collapsed force height to 23 (the oButtons height)
			Me.Height = 23
		End If
	End Sub

	Private Sub oButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles oButton.Click
		'toggle panels expansion
		Expanded = Not Expanded
	End Sub

	<Description("Defines the text used for the Panel title."), Category("Appearance")> _
	Public Property Title() As String
		Get
			Return oButton.ButtonText.Substring(1)
		End Get
		Set(ByVal vNewValue As String)
			oButton.ButtonText = " " & vNewValue
			oButton.ToolTip = vNewValue
		End Set
	End Property

	<Description("Defines the font used for the Panel title."), Category("Appearance")> _
	Public Property TitleFont() As Font
		Get
			Return oButton.Font
		End Get
		Set(ByVal vNewValue As Font)
			oButton.Font = vNewValue
		End Set
	End Property

	Public Overrides Property Font() As Font
		Get
			Return MyBase.Font
		End Get
		Set(ByVal Value As Font)
			MyBase.Font = Value
		End Set
	End Property

	<Description("Defines the image used when the Panel is expanded."), Category("Appearance")> _
	Public Property ExpandedImage() As Drawing.Image
		Get
			Return _ExpandedImage
		End Get
		Set(ByVal vNewValue As Drawing.Image)
			_ExpandedImage = vNewValue
			' Only the image for the current state goes to the button; the other is applied on the
			' next toggle.
			If _Expanded Then oButton.Image = _ExpandedImage
			Me.Invalidate()
		End Set
	End Property
	Private _ExpandedImage As System.Drawing.Image = Nothing

	<Description("Defines the image used when the Panel is collapsed."), Category("Appearance")> _
	Public Property CollapsedImage() As Drawing.Image
		Get
			Return _CollapsedImage
		End Get
		Set(ByVal vNewValue As Drawing.Image)
			_CollapsedImage = vNewValue
			If Not _Expanded Then oButton.Image = _CollapsedImage
			Me.Invalidate()
		End Set
	End Property
	Private _CollapsedImage As System.Drawing.Image = Nothing

	<Description("Defines the height of the Panel when expanded."), DefaultValue(100), Category("Appearance")> _
	Public Property ExpandedHeight() As Double
		Get
			Return _ExpandedHeight
		End Get
		Set(ByVal vNewValue As Double)
			'Only respond to changes
			If _ExpandedHeight = vNewValue Then Exit Property

			'Assign new value, and refresh the control
			_ExpandedHeight = vNewValue
			' Does not resize the panel; the new value takes effect the next time the panel
			' expands.
			Me.Invalidate()
		End Set
	End Property
	Private _ExpandedHeight As Double = 100
	Private Sub SetExpandedState()
		'Sets the controls expanded state
		If _Expanded Then
			' Height is an Integer, so the Double is rounded, e.g. 150.6 becomes 151.
			Me.Height = _ExpandedHeight
			oButton.Image = _ExpandedImage

		Else
			Me.Height = 23
			oButton.Image = _CollapsedImage
		End If

		'Enable/Disable each control (except oButton)
		Dim oC As Control
		' Controls added after the last toggle keep their own Enabled state until Expanded changes
		' again.
		For Each oC In Me.Controls
			If Not oC Is oButton Then
				oC.Enabled = _Expanded
			End If
		Next
	End Sub

	<DefaultValue(True), Description("The current expanded state of the panel."), Category("Appearance")> _
	Public Property Expanded() As Boolean
		Get
			Return _Expanded
		End Get
		Set(ByVal vNewValue As Boolean)
			'Only respond to changes
			If _Expanded = vNewValue Then Exit Property

			'Assign the new state and refresh the control
			_Expanded = vNewValue
			' _Expanded is set first because SetExpandedState reads it; the event fires last so
			' handlers see the new height.
			SetExpandedState()
			Me.Invalidate()

			'Raise the ExpandedChanged event
			RaiseEvent ExpandedChanged()
		End Set
	End Property
	Private _Expanded As Boolean = True

	Public Event ExpandedChanged()


End Class
