' Leaderboard-style slides share this base: it builds a results table shape named
' "TPLeaderBoardTable", stores display options as slide tags, and writes a TTResults set into that
' table one page at a time. Each subclass's HandleSlideShowNextSlide fetches results and hands
' them to DisplayResults, which keeps them in _LastResults so AdvancePage can redraw later pages
' without fetching again. Row 1 of the table holds headers and rows 2 to 11 hold data, laid out as
' value and name column pairs. DisplayResults reads the "NumberToDisplay" tag, so that tag must be
' set before any results are shown.
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Lorvonia.TTNamedPipe
Imports Lorvonia.TTNamedPipe.Messages
''' <summary>
'''	Slide that draws results against a template slide.
''' </summary>
''' <remarks>Requires a table named 'TPLeaderBoardTable' that is the template for the results.
''' </remarks>
Public MustInherit Class TPLeaderBoardSlide
	Inherits TPNonPollingSlide

#Region "Enumerations"
	''' <summary>
	'''	The animation used to display results.
	''' </summary>
	Public Enum Animation
		Horizontal = 1
		Vertical = 2
	End Enum


	''' <summary>
	'''	The Speed at which the results are animated.
	''' </summary>
	Public Enum AnimationSpeed
		Slowest = 1
		Slow = 2
		Medium = 3
		Fast = 4
		Fastest = 5
	End Enum

	''' <summary>
	'''	The way in which participants will be displayed.
	''' </summary>
	Public Enum ParticipantDisplay
		Names = 1
		UserID = 2
		DeviceID = 3
	End Enum
	Public Enum ScoreCalculation
		CumulativeScore = 1
		SingleScore = 2
	End Enum
#End Region

	''' <summary>
	''' Subclasses send this as the "Count" of their results request; Page is the zero-based page
	''' that DisplayResults draws.
	''' </summary>
	Public kDataPoints As Integer = 200
	Public Page As Integer = 0
	''' <summary>
	''' Set on every DisplayResults call, including with Nothing, so AdvancePage does nothing until
	''' a non-empty result set has been shown.
	''' </summary>
	Private _LastResults As Lorvonia.TTSessionLibrary.TTResults = Nothing

	''' <summary>
	''' Each subclass supplies its own request to fetch results, then passes them to DisplayResults.
	''' </summary>
	Public MustOverride Overrides Sub HandleSlideShowNextSlide()

	Public ReadOnly Property LastResults() As Lorvonia.TTSessionLibrary.TTResults
		Get
			Return _LastResults
		End Get
	End Property

	Public Overrides ReadOnly Property IsPowerPointSlide() As Boolean
		Get
			Return False
		End Get
	End Property
	Public Overrides ReadOnly Property IsInformationSlide() As Boolean
		Get
			Return False
		End Get
	End Property
	Public Overrides ReadOnly Property IsLeaderBoardSlide() As Boolean
		Get
			Return True
		End Get
	End Property

	''' <summary>
	''' Paging wraps inside DisplayResults: with 25 results and 10 per page, pages 0, 1 and 2 show
	''' entries 0-9, 10-19 and 20-24; page 3 starts at 30, which is at least 25, so it resets to
	''' page 0.
	''' </summary>
	Public Sub AdvancePage()
		If _LastResults Is Nothing Then
			Exit Sub
		End If
		Page = Page + 1
		DisplayResults(_LastResults)
	End Sub

	''' <summary>
	''' Maps the shared settings value onto this class's ParticipantDisplay tag; any unrecognised
	''' value falls back to Names.
	''' </summary>
	Protected Sub SetParticipantDisplay(ByVal iVal As TTTPSettings.TTParticipantInfo)
		Select Case iVal
			Case TTTPSettings.TTParticipantInfo.Name
				PowerPointSlide.Tags.Add("ParticipantDisplay", ParticipantDisplay.Names)
			Case TTTPSettings.TTParticipantInfo.UserId
				PowerPointSlide.Tags.Add("ParticipantDisplay", ParticipantDisplay.UserID)
			Case TTTPSettings.TTParticipantInfo.DeviceId
				PowerPointSlide.Tags.Add("ParticipantDisplay", ParticipantDisplay.DeviceID)
			Case Else
				PowerPointSlide.Tags.Add("ParticipantDisplay", ParticipantDisplay.Names)
		End Select

	End Sub
	''' <summary>
	''' Unrecognised values fall back to CumulativeScore, matching the Cumulative setting.
	''' </summary>
	Protected Sub SetScoringCalculation(ByVal iVal As TTTPSettings.TTScoreCalculation)
		Select Case iVal
			Case TTTPSettings.TTScoreCalculation.Cumulative
				PowerPointSlide.Tags.Add("ScoreCalculation", ScoreCalculation.CumulativeScore)
			Case TTTPSettings.TTScoreCalculation.Question
				PowerPointSlide.Tags.Add("ScoreCalculation", ScoreCalculation.SingleScore)
			Case Else
				PowerPointSlide.Tags.Add("ScoreCalculation", ScoreCalculation.CumulativeScore)
		End Select

	End Sub

	Public Overrides Sub LoadSlide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
		MyBase.LoadSlide(oSlide)
	End Sub

	''' <summary>
	''' Builds the table from a single cell, adding columns and rows per slide type; slide types not
	''' listed keep the one "-" cell. The shape is named only at the end, and GetShape lookups
	''' elsewhere depend on that name.
	''' </summary>
	Public Sub AddTable(ByVal iSlideType As ITPSlide.TPSlideType, ByRef oSlide As PowerPoint.Slide)
		Dim oTable As PowerPoint.Column = Nothing
		Dim x As Integer
		Dim y As Integer
		Dim oRow As PowerPoint.Row = Nothing
		' Arguments are rows, columns, left, top, width and height; the shape is then moved to 10,
		' 105.
		Dim oTPShape As PowerPoint.Shape = oSlide.Shapes.AddTable(1, 1, 30, 100, 33, 75)
		Dim oPPTable As PowerPoint.Table = oTPShape.Table

		oTPShape.Fill.Visible = False
		oTPShape.Left = 10
		oTPShape.Top = 105

		oPPTable.Cell(1, 1).Shape.TextFrame.TextRange.Font.Bold = True
		oPPTable.Cell(1, 1).Shape.TextFrame.TextRange.Font.Color.RGB = RGB(0, 0, 0)
		oPPTable.Cell(1, 1).Shape.TextFrame.TextRange.Text = "-"
		oPPTable.TableDirection = PowerPoint.PpDirection.ppDirectionLeftToRight
		oPPTable.Cell(1, 1).Shape.TextFrame.TextRange.ParagraphFormat.Alignment = PowerPoint.PpParagraphAlignment.ppAlignLeft
		oPPTable.Cell(1, 1).Shape.TextFrame.TextRange.Font.Size = 24

		Select Case iSlideType
			Case ITPSlide.TPSlideType.TeamLeaderboardSlide, ITPSlide.TPSlideType.ParticipantLeaderboardSlide, ITPSlide.TPSlideType.FastestResponderSlide
				oPPTable.Columns.Add()
				oPPTable.Columns.Add()
				oPPTable.Columns.Add()
				oPPTable.Rows(1).Height = 25
				oPPTable.Rows(1).Cells.Borders(PowerPoint.PpBorderType.ppBorderBottom).Visible = False
				oPPTable.Rows(1).Cells.Borders(PowerPoint.PpBorderType.ppBorderTop).Visible = False
				oPPTable.Rows(1).Cells.Borders(PowerPoint.PpBorderType.ppBorderLeft).Visible = False
				oPPTable.Rows(1).Cells.Borders(PowerPoint.PpBorderType.ppBorderRight).Visible = False
				' One header row plus these ten gives rows 2 to 11, the range that ResetSlide and
				' DisplayResults write to.
				For y = 1 To 10
					oRow = oPPTable.Rows.Add()
					oRow.Height = 25
				Next
				' Two 110/240 pairs give a total width of 700, the same as the 100/300/300 MVP
				' layout.
				oPPTable.Columns(1).Width = 110
				oPPTable.Columns(2).Width = 240
				oPPTable.Columns(3).Width = 110
				oPPTable.Columns(4).Width = 240
				Select Case iSlideType
					Case ITPSlide.TPSlideType.FastestResponderSlide
						oPPTable.Cell(1, 1).Shape.TextFrame.TextRange.Text = "Seconds"
						oPPTable.Cell(1, 2).Shape.TextFrame.TextRange.Text = "Participant"
						oPPTable.Cell(1, 3).Shape.TextFrame.TextRange.Text = "Seconds"
						oPPTable.Cell(1, 4).Shape.TextFrame.TextRange.Text = "Participant"
					Case ITPSlide.TPSlideType.ParticipantLeaderboardSlide
						oPPTable.Cell(1, 1).Shape.TextFrame.TextRange.Text = "Points"
						oPPTable.Cell(1, 2).Shape.TextFrame.TextRange.Text = "Participant"
						oPPTable.Cell(1, 3).Shape.TextFrame.TextRange.Text = "Points"
						oPPTable.Cell(1, 4).Shape.TextFrame.TextRange.Text = "Participant"
					Case ITPSlide.TPSlideType.TeamLeaderboardSlide
						oPPTable.Cell(1, 1).Shape.TextFrame.TextRange.Text = "Points"
						oPPTable.Cell(1, 2).Shape.TextFrame.TextRange.Text = "Team"
						oPPTable.Cell(1, 3).Shape.TextFrame.TextRange.Text = "Points"
						oPPTable.Cell(1, 4).Shape.TextFrame.TextRange.Text = "Team"
				End Select
			Case ITPSlide.TPSlideType.TeamMVPSlide
				oPPTable.Columns.Add()
				oPPTable.Columns.Add()
				oPPTable.Rows(1).Height = 25
				oPPTable.Rows(1).Cells.Borders(PowerPoint.PpBorderType.ppBorderBottom).Visible = False
				oPPTable.Rows(1).Cells.Borders(PowerPoint.PpBorderType.ppBorderTop).Visible = False
				oPPTable.Rows(1).Cells.Borders(PowerPoint.PpBorderType.ppBorderLeft).Visible = False
				oPPTable.Rows(1).Cells.Borders(PowerPoint.PpBorderType.ppBorderRight).Visible = False
				For y = 1 To 10
					oRow = oPPTable.Rows.Add()
					oRow.Height = 25
				Next
				oPPTable.Columns(1).Width = 100
				oPPTable.Columns(2).Width = 300
				oPPTable.Columns(3).Width = 300
				oPPTable.Cell(1, 1).Shape.TextFrame.TextRange.Text = "Points"
				oPPTable.Cell(1, 2).Shape.TextFrame.TextRange.Text = "Team"
				oPPTable.Cell(1, 3).Shape.TextFrame.TextRange.Text = "Participant"
		End Select
		' Only PowerPoint versions above 12 get an explicit white fill on every cell.
		If ControlModule.PowerPointVersion > 12 Then
			For y = 1 To oPPTable.Rows.Count
				For x = 1 To oPPTable.Columns.Count
					oPPTable.Cell(y, x).Shape.Fill.ForeColor.RGB = RGB(255, 255, 255)
					oPPTable.Cell(y, x).Shape.Fill.BackColor.RGB = RGB(255, 255, 255)
				Next
			Next

		End If

		oTPShape.Name = "TPLeaderBoardTable"

	End Sub

	''' <summary>
	'''	Populates the slide with default values.
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Sub ResetSlide()
		' Clears data rows 2 to 11 but keeps the header row; it assumes the row and column counts
		' that AddTable builds, so a table with fewer cells would fail on Cell.
		Dim x As Integer
		Dim oTPShape As PowerPoint.Shape = Common.GetShape(_Slide, "TPLeaderBoardTable")

		If Not oTPShape Is Nothing Then
			oTPShape.Name = "TPLeaderBoardTable"
			Dim oPPTable As PowerPoint.Table = oTPShape.Table
			Select Case Me.SlideType
				Case ITPSlide.TPSlideType.TeamLeaderboardSlide, ITPSlide.TPSlideType.ParticipantLeaderboardSlide, ITPSlide.TPSlideType.FastestResponderSlide
					For x = 2 To 11
						oPPTable.Cell(x, 1).Shape.TextFrame.TextRange.Text = ""
						oPPTable.Cell(x, 2).Shape.TextFrame.TextRange.Text = ""
						oPPTable.Cell(x, 3).Shape.TextFrame.TextRange.Text = ""
						oPPTable.Cell(x, 4).Shape.TextFrame.TextRange.Text = ""
					Next
				Case ITPSlide.TPSlideType.TeamMVPSlide
					For x = 2 To 11
						oPPTable.Cell(x, 1).Shape.TextFrame.TextRange.Text = ""
						oPPTable.Cell(x, 2).Shape.TextFrame.TextRange.Text = ""
						oPPTable.Cell(x, 3).Shape.TextFrame.TextRange.Text = ""
					Next
			End Select

		End If
	End Sub

	''' <summary>
	''' Result index x goes to row x Mod 10 + 2 and value column (x \ 10) * 2 + 1, with the name
	''' beside it. For example, x = 13 lands in row 5, columns 3 and 4. The four-column table holds
	''' entries only for x from 0 to 19, so NumberToDisplay fits when it is at most 20.
	''' </summary>
	Protected Sub DisplayResults(ByVal oResults As Lorvonia.TTSessionLibrary.TTResults)
		Dim Count As Integer = 20
		Dim x As Integer
		Dim oTable As PowerPoint.Column = Nothing
		Dim oPPTable As PowerPoint.Table = Nothing
		Dim oTPShape As PowerPoint.Shape = Nothing
		Dim PointValue As String = ""
		Dim StartAt As Integer = 0

		_LastResults = oResults

		If oResults Is Nothing Then
			Exit Sub
		End If

		Count = _Slide.Tags.Item("NumberToDisplay")

		oTPShape = Common.GetShape(_Slide, "TPLeaderBoardTable")

		If Not oTPShape Is Nothing Then
			If oTPShape.HasTable = Microsoft.Office.Core.MsoTriState.msoTrue Then
				oPPTable = oTPShape.Table

				' StartAt is the first result on this page; if it is past the end, both StartAt
				' and Page go back to the first page.
				StartAt = Page * Count
				If StartAt >= oResults.Results.Count Then
					StartAt = 0
					Page = 0
				End If
				For x = 0 To Count - 1
					If oResults.Results.Count > StartAt + x Then
						PointValue = ""
						' Fastest-responder times are rounded to three decimals and points to two;
						' any other slide type leaves the value cell blank.
						Select Case Me.SlideType
							Case ITPSlide.TPSlideType.FastestResponderSlide
								PointValue = Math.Round(oResults.Result(StartAt + x).Count, 3)
							Case ITPSlide.TPSlideType.TeamLeaderboardSlide
								PointValue = Math.Round(oResults.Result(StartAt + x).Count, 2)
							Case ITPSlide.TPSlideType.TeamMVPSlide
								PointValue = Math.Round(oResults.Result(StartAt + x).Count, 2)
							Case ITPSlide.TPSlideType.ParticipantLeaderboardSlide
								PointValue = Math.Round(oResults.Result(StartAt + x).Count, 2)
						End Select
						oPPTable.Cell(x Mod 10 + 2, (x \ 10) * 2 + 1).Shape.TextFrame.TextRange.Text = PointValue
						PointValue = oResults.Result(StartAt + x).Name
						' A name longer than 24 characters becomes its first 20 plus "...": a
						' 30-character name shows as 23 characters, while names of 21 to 24
						' characters stay whole.
						If PointValue.Length > 24 Then
							PointValue = PointValue.Substring(0, 20) & "..."
						End If
						oPPTable.Cell(x Mod 10 + 2, (x \ 10) * 2 + 2).Shape.TextFrame.TextRange.Text = PointValue
					Else
						' Slots past the end of the results are blanked so entries from a
						' previous, longer page do not remain.
						oPPTable.Cell(x Mod 10 + 2, (x \ 10) * 2 + 1).Shape.TextFrame.TextRange.Text = ""
						oPPTable.Cell(x Mod 10 + 2, (x \ 10) * 2 + 2).Shape.TextFrame.TextRange.Text = ""
					End If

				Next
			End If
		End If
		' Runs even when no table was found, since RefreshTable checks for the shape itself.
		RefreshTable()

	End Sub

	''' <summary>
	''' Only PowerPoint 12 is affected; the nudge right and back by 0.01 leaves the shape's position
	''' unchanged.
	''' </summary>
	Protected Sub RefreshTable()
		'In PowerPoint 2007, the table doesn't refresh till you move it
		'This crazyness is to ensure it does
		Dim oTPShape As PowerPoint.Shape = Common.GetShape(_Slide, "TPLeaderBoardTable")
		If ControlModule.PowerPointVersion = 12 Then
			If Not oTPShape Is Nothing Then
				oTPShape.IncrementLeft(0.01)
				oTPShape.IncrementLeft(-0.01)
			End If

		End If

	End Sub

	''' <summary>
	''' The base handler runs first, then the polling items are shown for this slide.
	''' </summary>
	Public Overrides Sub HandleWindowBeforeRightClick(ByVal Sel As Microsoft.Office.Interop.PowerPoint.Selection, ByRef Cancel As Boolean)
		MyBase.HandleWindowBeforeRightClick(Sel, Cancel)
		TPRightClick.ShowPollingItems()

	End Sub


End Class
