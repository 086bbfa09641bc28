' Provides the base behaviour for slides that never poll. It wraps one PowerPoint slide held in
' _Slide and answers the ITPSlide identity queries with fixed values. Most event hooks and Add...
' builders are left as empty overridable stubs. PopulateSlide or LoadSlide sets the slide
' reference, which IsValid, SaveSlide, ValidateSlide and DemoteSlide then use. ValidateSlide is
' reached from HandleWindowSelectionChanged through the shared g_oCurrentEditTPSlide, and when the
' user declines an automatic fix it calls DemoteSlide, which strips the slide's type tags and
' clears that shared edit slide and the settings pane. Subclasses change identity by overriding
' SlideType, Name and the Is... flags.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Public MustInherit Class TPNonPollingSlide : Implements ITPSlide


    ''' <summary>
    ''' The PowerPoint slide this object wraps; it is Nothing until PopulateSlide or LoadSlide
    ''' assigns it, and subclasses may also set it directly.
    ''' </summary>
    Protected _Slide As PowerPoint.Slide

    Public Event PollingClosed Implements DraleZa.ITPSlide.PollingClosed
    Public Event PollingOpened Implements DraleZa.ITPSlide.PollingOpened
    Public Property SlideGUID() As System.Guid Implements DraleZa.ITPSlide.SlideGUID
        Get

        End Get
        Set(ByVal value As System.Guid)

        End Set
    End Property
    Public ReadOnly Property PowerPointSlide() As PowerPoint.Slide Implements DraleZa.ITPSlide.PowerPointSlide
        Get
            Return _Slide
        End Get
    End Property
    ''' <summary>
    ''' A non-polling slide has no chart, so the chart type is fixed at None and this property is
    ''' not overridable.
    ''' </summary>
    Public ReadOnly Property ChartType() As DraleZa.ITPChart.TPChartType Implements DraleZa.ITPSlide.ChartType
        Get
            Return ITPChart.TPChartType.None
        End Get
    End Property
    Public Overridable ReadOnly Property IsPowerPointSlide() As Boolean Implements DraleZa.ITPSlide.IsPowerPointSlide
        Get
            Return True
        End Get
    End Property
    Public Overridable ReadOnly Property IsInformationSlide() As Boolean Implements DraleZa.ITPSlide.IsInformationSlide
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property IsLeaderBoardSlide() As Boolean Implements DraleZa.ITPSlide.IsLeaderBoardSlide
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Reads SlideIndex on the wrapped slide; a deleted slide or an unassigned _Slide makes that
    ''' access throw, which the Catch turns into False, and an index of 0 also counts as invalid.
    ''' </summary>
    Public Overridable ReadOnly Property IsValid() As Boolean Implements DraleZa.ITPSlide.IsValid
        Get
            Dim bRet As Boolean
            Try
                If _Slide.SlideIndex = 0 Then bRet = False Else bRet = True
                Return bRet
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    Public ReadOnly Property IsPollingSlide() As Boolean Implements DraleZa.ITPSlide.IsPollingSlide
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property IsQuestionSlide() As Boolean Implements DraleZa.ITPSlide.IsQuestionSlide
        Get
            Return False
        End Get
    End Property
#Region "Local PowerPoint Events"
    Public Overridable Sub ApplySetting(ByVal Setting As String, ByVal Value As String) Implements DraleZa.ITPSlide.ApplySetting

    End Sub
    Public Sub HandleFeedback(ByVal sDeviceID As String, ByVal sFeedback As String) Implements DraleZa.ITPSlide.HandleFeedback

    End Sub
    Public Overridable Sub HandleSlideShowNextSlide() Implements DraleZa.ITPSlide.HandleSlideShowNextSlide

    End Sub
    Public Sub HandleNextAnimation() Implements DraleZa.ITPSlide.HandleNextAnimation

    End Sub
    Public Overridable Sub HandlePreviousAnimation() Implements DraleZa.ITPSlide.HandlePreviousAnimation

    End Sub
    Public Overridable Sub HandleWindowBeforeRightClick(ByVal Sel As PowerPoint.Selection, ByRef Cancel As Boolean) Implements DraleZa.ITPSlide.HandleWindowBeforeRightClick
    End Sub
    Public Sub HandleResponse(ByVal sDeviceID As String, ByVal sResponse As String) Implements DraleZa.ITPSlide.HandleResponse

    End Sub
    Public Overridable Sub HandleSlideClose() Implements DraleZa.ITPSlide.HandleSlideClose

    End Sub
    Public Overridable Sub HandleSlideOpen() Implements DraleZa.ITPSlide.HandleSlideOpen

    End Sub
    ''' <summary>
    ''' Validates whichever slide is currently being edited, held in the global
    ''' g_oCurrentEditTPSlide, which need not be this instance; with no slide in edit nothing
    ''' happens.
    ''' </summary>
    Public Sub HandleWindowSelectionChanged(ByRef Sel As PowerPoint.Selection) Implements DraleZa.ITPSlide.HandleWindowSelectionChanged
        If Not g_oCurrentEditTPSlide Is Nothing Then g_oCurrentEditTPSlide.ValidateSlide()
    End Sub
#End Region
    Public ReadOnly Property HasResults() As Boolean Implements DraleZa.ITPSlide.HasResults
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property HasSlideObject(ByVal iObject As DraleZa.iTPSlideObject.TPSlideObjectType) As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Returns a new empty list whatever object type is asked for, so callers can iterate the
    ''' result without checking for Nothing.
    ''' </summary>
    Public Overridable Function GetSlideObject(ByVal iObject As iTPSlideObject.TPSlideObjectType) As System.Collections.Generic.List(Of iTPSlideObject) Implements ITPSlide.GetSlideObject
        Return New List(Of iTPSlideObject)
    End Function
    ''' <summary>
    ''' Only stores the slide reference; ValidateSlide calls this again on the current slide as its
    ''' automatic fix.
    ''' </summary>
    Public Overridable Sub PopulateSlide(ByRef oSlide As PowerPoint.Slide) Implements DraleZa.ITPSlide.PopulateSlide
        _Slide = oSlide
    End Sub
    Public Overridable Sub LoadSlide(ByRef oSlide As PowerPoint.Slide) Implements DraleZa.ITPSlide.LoadSlide
        _Slide = oSlide
    End Sub
    Public Overridable Sub SaveSlide() Implements DraleZa.ITPSlide.SaveSlide
        ' Records the slide type by enum member name under the "Type" tag, so a plain slide gets
        ' "PowerPointSlide" and a subclass that overrides SlideType gets its own member name.
        _Slide.Tags.Add("Type", System.Enum.GetName(GetType(ITPSlide.TPSlideType), SlideType))
    End Sub
    Public Overridable Sub AddChart(ByVal iTPSlideType As ITPSlide.TPSlideType, ByVal iTPChartType As ITPChart.TPChartType) Implements DraleZa.ITPSlide.AddChart

    End Sub
    Public Overridable Sub AddCorrectAnswerIndicator(ByVal iTPSlideType As DraleZa.ITPSlide.TPSlideType, ByVal iTPCAIType As DraleZa.TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType) Implements DraleZa.ITPSlide.AddCorrectAnswerIndicator

    End Sub
    Public Overridable Function AddCountdownTimer(ByVal iTPSlideType As ITPSlide.TPSlideType, ByVal iTPCountdownType As TPCountdownTimer.TPCountdownType) As TPCountdownTimer Implements DraleZa.ITPSlide.AddCountdownTimer
    End Function
    Public Overridable Sub AddPrompt(ByVal iTPSlideType As ITPSlide.TPSlideType, ByVal iTPPromptType As DraleZa.TPPrompts.TPPromptType) Implements DraleZa.ITPSlide.AddPrompt

    End Sub
    Public Overridable Sub AddResponseCounter(ByVal iTPSlideType As ITPSlide.TPSlideType, ByVal iTPResponseCounterType As TPResponseCounter.TPResponseCounterType) Implements DraleZa.ITPSlide.AddResponseCounter

    End Sub
    Public Overridable Sub AddStat(ByVal iTPSlideType As DraleZa.ITPSlide.TPSlideType, ByVal iTPStatType As DraleZa.TPStats.TPStatsType) Implements DraleZa.ITPSlide.AddStat

    End Sub
    Public Overridable Sub AddGrid(ByVal iTPSlideType As DraleZa.ITPSlide.TPSlideType, ByVal iTPGridType As DraleZa.TPGrids.TPGridType) Implements DraleZa.ITPSlide.AddGrid

    End Sub
    Public Overridable Sub Convert2008Slide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide) Implements DraleZa.ITPSlide.Convert2008Slide
    End Sub
    Public Overridable ReadOnly Property Name() As String Implements DraleZa.ITPSlide.Name
        Get
            Return "DraleZa"
        End Get
    End Property
    ''' <summary>
    ''' Defaults to SlideType, so a subclass that overrides only SlideType also changes the
    ''' displayed type.
    ''' </summary>
    Public Overridable ReadOnly Property DisplaySlideType() As ITPSlide.TPSlideType Implements ITPSlide.DisplaySlideType
        Get
            Return SlideType
        End Get
    End Property
    Public Overridable ReadOnly Property SlideType() As DraleZa.ITPSlide.TPSlideType Implements DraleZa.ITPSlide.SlideType
        Get
            Return ITPSlide.TPSlideType.PowerPointSlide
        End Get
    End Property
    Public Overridable Sub ResetSlide() Implements DraleZa.ITPSlide.ResetSlide

    End Sub
    ''' <summary>
    ''' Checks that the slide still carries the shapes its type needs, and demotes it to a plain
    ''' slide if the user refuses the automatic repair.
    ''' </summary>
    Public Overridable Sub ValidateSlide() Implements DraleZa.ITPSlide.ValidateSlide
        Dim bDemote As Boolean
        Dim oChartShape, oLeaderBoardShape As PowerPoint.Shape
        Dim bChart, bLeaderBoard As Boolean

        ' Shapes are looked up by the names "TPChart" and "TPLeaderBoardTable"; a missing shape
        ' leaves its flag False.
        oChartShape = Common.GetShape(_Slide, "TPChart")
        If Not oChartShape Is Nothing Then bChart = True
        oLeaderBoardShape = Common.GetShape(_Slide, "TPLeaderBoardTable")
        If Not oLeaderBoardShape Is Nothing Then bLeaderBoard = True

        ' Only ranking data slides are checked; with the default SlideType of PowerPointSlide no
        ' case matches and the slide is left as it is.
        Select Case SlideType
            Case ITPSlide.TPSlideType.RankingDataSlide
                If Not bChart Then
                    ' A No answer marks the slide for demotion; any other result takes the
                    ' automatic fix, which rebuilds the slide through PopulateSlide on the current
                    ' slide.
                    If CYVIRO.DradaVan.ShowForm("DraleZa requires the following corrections to be made to slide " & _Slide.SlideIndex & " for it to remain an interactive slide." & vbNewLine & vbNewLine & _
                                                   "-must contain chart" & vbNewLine & vbNewLine & _
                                                   "Would you like DraleZa to automatically fix this slide?" & vbNewLine & _
                                                   "(If you choose No, the slide will  be demoted to a non-interactive slide.", MsgBoxStyle.YesNo, "DraleZa", Nothing, "OK") = DialogResult.No Then
                        bDemote = True
                    Else
                        PopulateSlide(_Slide)
                    End If

                End If

        End Select
        'If weren't successful at fixing the slide then remove all tags associate with question slides.
        If bDemote Then DemoteSlide()
    End Sub
    ''' <summary>
    ''' Turns the slide back into an ordinary one. Deleting the "Type" and "TPQuestionXML" tags
    ''' removes what marks it as interactive, and clearing the global edit slide and the settings
    ''' pane stops anything from still showing or validating it.
    ''' </summary>
    Public Sub DemoteSlide()
        _Slide.Tags.Delete("Type")
        _Slide.Tags.Delete("TPQuestionXML")
        g_oCurrentEditTPSlide = Nothing
        g_frmQuestionSettingsPane.ShowTPSlide(Nothing)
    End Sub
End Class
