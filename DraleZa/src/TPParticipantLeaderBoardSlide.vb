Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTNamedPipe
Imports Lorvonia.TTNamedPipe.Messages
''' <summary>
'''	Slide that draws results against a template slide.
''' </summary>
''' <remarks>Requires a table named 'TPLeaderBoardTable' that is the template for the results.
''' </remarks>
Public Class TPParticipantLeaderboardSlide
	Inherits TPLeaderBoardSlide

	Public Overrides ReadOnly Property Name() As String
		Get
			Return "Participant Leaderboard"
		End Get
	End Property
	Public Overrides ReadOnly Property SlideType() As ITPSlide.TPSlideType
		Get
			Return ITPSlide.TPSlideType.ParticipantLeaderboardSlide
		End Get
	End Property

	''' <summary>
	'''	Sets the specified setting for this slide.
	''' </summary>
	''' <param name="Setting">The setting to set.</param>
	''' <param name="Value">The value of the setting.</param>
	''' <remarks>The following settings are supported: ParticipantCount, ParticipantInfo, ScoreCalculation.
	''' All other settings will be passed on to the base class.
	''' </remarks>
	Public Overrides Sub ApplySetting(ByVal Setting As String, ByVal Value As String)
		' Setting names are matched case-insensitively. CInt throws if Value is not numeric.
		Select Case LCase(Setting)
			Case "tpparticipantcount_participantscores"
				_Slide.Tags.Add("NumberToDisplay", CInt(Value))
			Case "tpparticipantinfo_participantscores"
				SetParticipantDisplay(CInt(Value))
			Case "tpscorecalculation_participantscores"
				SetScoringCalculation(CInt(Value))
			Case Else
				MyBase.ApplySetting(Setting, Value)
		End Select
	End Sub

	Public Overrides Sub HandleSlideOpen()
		MyBase.HandleSlideOpen()
	End Sub

	Public Overrides Sub HandleSlideShowNextSlide()
		' Requests up to kDataPoints leaders, using the scoring and display choices stored in the
		' slide tags. Page is not reset here, so a new fetch keeps the current page unless it is
		' now past the end.
		Dim oMessage As TTMessage = controlModule.g_oPipeClient.CreateMessage(ClientMessages.GetParticipantLeaders)
		Dim oResults As TTResults

		oMessage.Value("Count") = kDataPoints
		oMessage.Value("ScoreCalculation") = _Slide.Tags("ScoreCalculation")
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
		oSlide.Tags.Add("Type", ITPSlide.TPSlideType.ParticipantLeaderboardSlide)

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
		' The table and tags are built from the current global settings, not from anything stored
		' on the older slide.
		AddTable(ITPSlide.TPSlideType.ParticipantLeaderboardSlide, oSlide)
		SetParticipantDisplay(controlModule.g_oSettings.ParticipantInfo_ParticipantScores)
		oSlide.Tags.Add("NumberToDisplay", controlModule.g_oSettings.ParticipantCount_ParticipantScores)
		SetScoringCalculation(controlModule.g_oSettings.ScoreCalculation_ParticipantScores)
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
		oShape.TextFrame.TextRange.Text = "Participant Leaders"
		oShape.Name = "TPLeaderBoardTitle"
		oSlide.Shapes(2).Delete()

		AddTable(ITPSlide.TPSlideType.ParticipantLeaderboardSlide, oSlide)

		SetParticipantDisplay(controlModule.g_oSettings.ParticipantInfo_ParticipantScores)
		oSlide.Tags.Add("NumberToDisplay", controlModule.g_oSettings.ParticipantCount_ParticipantScores)
		SetScoringCalculation(controlModule.g_oSettings.ScoreCalculation_ParticipantScores)
	End Sub

	''' <summary>
	''' Checks only that a shape with the table name exists, not its shape or size. Answering No
	''' demotes the slide. Any other answer adds a new table but leaves the slide's existing tags
	''' unchanged.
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
				AddTable(ITPSlide.TPSlideType.ParticipantLeaderboardSlide, _Slide)
			End If
		End If
	End Sub

End Class
