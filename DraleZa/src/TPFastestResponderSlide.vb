Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTNamedPipe
Imports Lorvonia.TTNamedPipe.Messages
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports CYVIRO

''' <summary>
'''	Slide that draws results against a template slide.
''' </summary>
''' <remarks>Requires a table named 'TPLeaderBoardTable' that is the template for the results.
''' </remarks>
Public Class TPFastestResponderSlide
	Inherits TPLeaderBoardSlide

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "Fastest Responder"
		End Get
	End Property
	Public Overrides ReadOnly Property SlideType() As ITPSlide.TPSlideType
		Get
			Return ITPSlide.TPSlideType.FastestResponderSlide
		End Get
	End Property

	''' <summary>
	'''	Sets the specified setting for this slide.
	''' </summary>
	''' <param name="Setting">The setting to set.</param>
	''' <param name="Value">The value of the setting.</param>
	''' <remarks>The following settings are supported: ParticipantCount, ParticipantInfo, CorrectOnly.
	''' All other settings will be passed on to the base class.
	''' </remarks>
	Public Overrides Sub ApplySetting(ByVal Setting As String, ByVal Value As String)
		' Setting names are matched case-insensitively. CInt and CBool throw on values they cannot
		' convert.
		Select Case LCase(Setting)
			Case "tpparticipantcount_fastestresponders"
				_Slide.Tags.Add("NumberToDisplay", CInt(Value))
			Case "tpparticipantinfo_fastestresponders"
				SetParticipantDisplay(CInt(Value))
			Case "tpdisplaycorrectrespondersonly"
				_Slide.Tags.Add("CorrectOnly", CBool(Value))
			Case Else
				MyBase.ApplySetting(Setting, Value)
		End Select
	End Sub

	Public Overrides Sub HandleSlideOpen()
		MyBase.HandleSlideOpen()
	End Sub

	Public Overrides Sub HandleSlideShowNextSlide()
		Dim oMessage As TTMessage = controlModule.g_oPipeClient.CreateMessage(ClientMessages.GetFastest)
		Dim oResults As TTResults

		' Requests up to kDataPoints responders, filtered by the CorrectOnly tag. Page is not
		' reset, so a new fetch keeps the current page unless it is now past the end.
		oMessage.Value("Count") = kDataPoints
		oMessage.Value("CorrectOnly") = _Slide.Tags("CorrectOnly")
		oMessage.Value("ParticipantDisplay") = _Slide.Tags("ParticipantDisplay")
		oMessage = controlModule.g_oPipeClient.GetData(oMessage, 2000)
		oResults = controlModule.GetResults(oMessage.Value("Results"))
		DisplayResults(oResults)
		RefreshTable()

	End Sub

	''' <summary>
	'''	Upgrades a 2008 slide to the current version.
	''' </summary>
	''' <param name="oSlide">The 2008 slide to upgrade.</param>
	Public Overrides Sub Convert2008Slide(ByRef oSlide As PowerPoint.Slide)
		Dim iTable As Integer

		_Slide = oSlide
		'Set the type of the slide
		oSlide.Tags.Add("Type", ITPSlide.TPSlideType.FastestResponderSlide)

		' Walks backwards because deleting a shape shifts the indexes of the shapes after it.
		For iTable = oSlide.Shapes.Count To 1 Step -1
			If oSlide.Shapes(iTable).Name = "TPBoardTitle" Then
				'If this is the title, change the name
				oSlide.Shapes(iTable).Name = "TPLeaderBoardTitle"
			ElseIf oSlide.Shapes(iTable).Tags("IsScores") <> "" Then
				' Old score shapes carry an IsScores tag; they are removed because AddTable below
				' builds their replacement.
				oSlide.Shapes(iTable).Delete()
			Else
				'Leave all other shapes alone
			End If
		Next
		AddTable(ITPSlide.TPSlideType.FastestResponderSlide, oSlide)
		' The tags come from the current global settings, not from anything stored on the older
		' slide.
		oSlide.Tags.Add("CorrectOnly", controlModule.g_oSettings.DisplayCorrectRespondersOnly)
		SetParticipantDisplay(controlModule.g_oSettings.ParticipantInfo_FastestResponders)
		oSlide.Tags.Add("NumberToDisplay", controlModule.g_oSettings.ParticipantCount_FastestResponders)

	End Sub

	''' <summary>
	'''	Populates the slide with default values.
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Sub PopulateSlide(ByRef oSlide As PowerPoint.Slide)
		Dim oShape As PowerPoint.Shape

		MyBase.PopulateSlide(oSlide)
		' Assumes the base class leaves the title at position 1 and a second placeholder at
		' position 2, which is then deleted.
		oShape = oSlide.Shapes(1)
		oShape.TextFrame.TextRange.Text = "Fastest Responders"
		oShape.Name = "TPLeaderBoardTitle"
		oSlide.Shapes(2).Delete()

		AddTable(ITPSlide.TPSlideType.FastestResponderSlide, oSlide)
		oSlide.Tags.Add("CorrectOnly", controlModule.g_oSettings.DisplayCorrectRespondersOnly)
		SetParticipantDisplay(controlModule.g_oSettings.ParticipantInfo_FastestResponders)
		oSlide.Tags.Add("NumberToDisplay", controlModule.g_oSettings.ParticipantCount_FastestResponders)

	End Sub
	''' <summary>
	'''	Populates the slide with default values.
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Sub ResetSlide()
		MyBase.ResetSlide()
	End Sub

	''' <summary>
	''' Checks only that a shape with the table name exists, not its shape or size. Answering No
	''' demotes the slide. Any other answer adds a new table but leaves the CorrectOnly, display and
	''' count tags unchanged.
	''' </summary>
	Public Overrides Sub ValidateSlide()
		Dim bHasTable As Boolean
		Dim oShape As PowerPoint.Shape

		oShape = Common.GetShape(_Slide, "TPLeaderBoardTable")
		If Not oShape Is Nothing Then bHasTable = True


		If Not bHasTable Then
			'Report on the error
			If CYVIRO.DradaVan.ShowForm( _
			 "DraleZa requires the following corrections to be made to slide " & _Slide.SlideIndex & " for it to remain an interactive slide." & vbCrLf & vbCrLf & _
			 "-must contain table" & vbCrLf & vbCrLf & _
			 "Would you like DraleZa to automatically fix this slide?" & vbCrLf & _
			 "(If you choose No, the slide will  be demoted to a non-interactive slide.", _
			 MsgBoxStyle.YesNo, "DraleZa", Nothing, "OK") = Windows.Forms.DialogResult.No Then
				DemoteSlide()
			Else
				AddTable(ITPSlide.TPSlideType.FastestResponderSlide, _Slide)
			End If
		End If
	End Sub

End Class
