' Shows session results as a full-screen Flash chart on a chosen monitor, lets the presenter
' change the chart style or value format, and then reports which way to navigate. A caller gets
' the one shared instance from GetForm and calls ShowForm, which stores the results, slide, the
' slide's "TPChart" shape and the number format, then shows the form modally or modelessly. Each
' refresh keeps the combo box in step with _ChartType, has UpdateChartResults write results
' through the matching chart class, and has Play load the matching .swf. Keyboard input waits for
' a two-second timer. On exit the slide's chart can be swapped for a screenshot, and closing only
' hides the form so it can be reused.
Imports Microsoft.Office.Interop.PowerPoint
Imports Lorvonia.TTSessionLibrary
Imports System.Reflection

Public Class frmFlashCharts
    ''' <summary>
    ''' Shared instance from GetForm. It outlives each showing because OnClosing hides the form
    ''' instead of closing it, and it is rebuilt only when it is Nothing or disposed.
    ''' </summary>
    Private Shared _thisInstance As frmFlashCharts
    Private _Results As TTResults
    Private _Slide As Slide
    Private _ChartShape As Shape
    ''' <summary>
    ''' While this is None, no Select in the file matches a case, so the combo box keeps its index
    ''' and UpdateChartResults writes nothing.
    ''' </summary>
    Private _ChartType As ITPChart.TPChartType = ITPChart.TPChartType.None
    ''' <summary>
    ''' True while code sets the combo box index, so cmbFlashCharts_SelectedIndexChanged doesn't
    ''' repeat the update and Play that the caller already runs.
    ''' </summary>
    Private _FormLoading As Boolean = True
    Private _NumberFormat As TTTPSettings.DataValueFormat
    ''' <summary>
    ''' One-shot timer that is started in Load; its first tick enables keyboard input and stops it.
    ''' </summary>
    Private WithEvents tmrAcceptUserInput As New Timer
    ''' <summary>
    ''' Gates oFlashChart_PreviewKeyDown and stays false until the timer ticks, so keys pressed
    ''' during the first two seconds are ignored.
    ''' </summary>
    Private _AcceptKeyDown As Boolean = False
    Private _AcceptToggle As Boolean = False

    ''' <summary>
    ''' Outcome the caller reads after the form hides, telling it which way to move once the chart
    ''' is dismissed.
    ''' </summary>
    Public Enum Navigation
        None = -1
        Forward = 0 'next question
        Back = 1 'previous question
    End Enum

    ''' <summary>
    ''' Public so the caller can read it after ShowDialog returns or the form hides; Escape and F2
    ''' set it back to None.
    ''' </summary>
    Public eNavigation As Navigation = Navigation.None
    Private _TakeScreenShot As Boolean

    ''' <summary>
    ''' When true, ExitForm replaces the slide's "TPChart" shape with a capture of the displayed
    ''' chart.
    ''' </summary>
    Public Property TakeScreenShot() As Boolean
        Get
            Return _TakeScreenShot
        End Get
        Set(ByVal value As Boolean)
            _TakeScreenShot = value
        End Set
    End Property

    Public ReadOnly Property ChartType() As ITPChart.TPChartType
        Get
            Return _ChartType
        End Get
    End Property

    ''' <summary>
    ''' Protected, so outside code gets the form through GetForm rather than creating extra
    ''' instances.
    ''' </summary>
    Protected Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Load runs on the first show of an instance only, because later closes just hide it, so the
    ''' combo items are added once per instance.
    ''' </summary>
    Private Sub frmFlashCharts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        _FormLoading = True
        'this should fill the page.
        Dim oScreen As Screen = GetScreen()
        ' Form and Flash control take the bounds of the screen from GetScreen. For example, a
        ' 1920x1080 secondary screen at X=1920 gives Left 1920 and Width 1920, a form 1110 high
        ' and a chart 1080 high.
        Me.Top = oScreen.Bounds.Top
        Me.Left = oScreen.Bounds.Left
        Me.Width = oScreen.Bounds.Width
        Me.Height = oScreen.Bounds.Height + 30 'off by 30... not sure why.
        oFlashChart.Top = 0
        oFlashChart.Left = 0
        oFlashChart.Width = oScreen.Bounds.Width
        oFlashChart.Height = oScreen.Bounds.Height


        ''setup the chart drop down
        cmbFlashCharts.Items.Add("3D Column")
        cmbFlashCharts.Items.Add("2D Column")
        cmbFlashCharts.Items.Add("3D Pie")
        cmbFlashCharts.Items.Add("2D Pie")
        cmbFlashCharts.Items.Add("3D Doughnut")
        cmbFlashCharts.Items.Add("2D Doughnut")
        cmbFlashCharts.Items.Add("2D Bar")
        ' _FormLoading is true here, so setting SelectedIndex doesn't fire the change handler's
        ' work; the update and Play are called explicitly below.
        Select Case _ChartType
            Case ITPChart.TPChartType.ThreeDColumn
                cmbFlashCharts.SelectedIndex = 0
            Case ITPChart.TPChartType.TwoDColumn
                cmbFlashCharts.SelectedIndex = 1
            Case ITPChart.TPChartType.ThreeDPie
                cmbFlashCharts.SelectedIndex = 2
            Case ITPChart.TPChartType.TwoDPie
                cmbFlashCharts.SelectedIndex = 3
            Case ITPChart.TPChartType.ThreeDDoughnut
                cmbFlashCharts.SelectedIndex = 4
            Case ITPChart.TPChartType.TwoDDoughnut
                cmbFlashCharts.SelectedIndex = 5
            Case ITPChart.TPChartType.TwoDBar
                cmbFlashCharts.SelectedIndex = 6
        End Select
        ' Results must be written for the selected type before Play loads the movie that shows
        ' them.
        UpdateChartResults()
        ''the user needs some time to read the instructions before we allow them to exit...
        Play()
        ' 2000 ms must pass before keys are acted on.
        tmrAcceptUserInput.Interval = 2000
        tmrAcceptUserInput.Start()
        _FormLoading = False

        ' PreviewKeyDown is handled only on oFlashChart, so it must have focus for navigation keys
        ' to work.
        oFlashChart.Select() 'needed to enable the key previews
    End Sub

    ''' <summary>
    ''' Returns the shared form, creating one when there is none or the old one was disposed; if the
    ''' constructor throws, it returns Nothing, so callers must check.
    ''' </summary>
    Public Shared Function GetForm() As frmFlashCharts
        If _thisInstance Is Nothing OrElse _thisInstance.IsDisposed Then
            Try
                _thisInstance = New frmFlashCharts
            Catch ex As Exception
                _thisInstance = Nothing
            End Try
        End If
        Return _thisInstance
    End Function

    ''' <summary>
    ''' Modal: ShowDialog raises Load on first use and blocks until the form hides, and Exit Sub
    ''' then skips the refresh below. Modeless: Show runs first, then the Visible block also runs,
    ''' which covers a reused hidden form where Load won't fire again.
    ''' </summary>
    Public Sub ShowForm(ByVal oResults As TTResults, ByVal iChartType As ITPChart.TPChartType, ByVal bShowModal As Boolean, ByRef oSlide As Slide, ByVal NumberFormat As TTTPSettings.DataValueFormat)
        _ChartType = iChartType
        _Results = oResults
        _Slide = oSlide
        ' Kept so UpdateChartResults can pass it to the chart classes.
        _ChartShape = _Slide.Shapes("TPChart")
        _NumberFormat = NumberFormat
        If Not Visible Then
            If bShowModal Then
                ShowDialog()
                Exit Sub
            Else
                Show()
            End If
        End If
        ' On a first modeless show Load has already updated and played the chart, so this block
        ' does it a second time.
        If Visible Then
            _FormLoading = True
            Select Case _ChartType
                Case ITPChart.TPChartType.ThreeDColumn
                    cmbFlashCharts.SelectedIndex = 0
                Case ITPChart.TPChartType.TwoDColumn
                    cmbFlashCharts.SelectedIndex = 1
                Case ITPChart.TPChartType.ThreeDPie
                    cmbFlashCharts.SelectedIndex = 2
                Case ITPChart.TPChartType.TwoDPie
                    cmbFlashCharts.SelectedIndex = 3
                Case ITPChart.TPChartType.ThreeDDoughnut
                    cmbFlashCharts.SelectedIndex = 4
                Case ITPChart.TPChartType.TwoDDoughnut
                    cmbFlashCharts.SelectedIndex = 5
                Case ITPChart.TPChartType.TwoDBar
                    cmbFlashCharts.SelectedIndex = 6
            End Select
            UpdateChartResults()
            Play()
            _FormLoading = False
        End If
    End Sub

    Private Sub Play()
        Dim sSharedCharts As String = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Dim sSharedPath As String

        Select Case _ChartType
            Case ITPChart.TPChartType.ThreeDColumn
                sSharedCharts += "\Resources\Column3D.swf"
            Case ITPChart.TPChartType.TwoDColumn
                sSharedCharts += "\Resources\Column2D.swf"
            Case ITPChart.TPChartType.ThreeDPie
                sSharedCharts += "\Resources\Pie3D.swf"
            Case ITPChart.TPChartType.TwoDPie
                sSharedCharts += "\Resources\Pie2D.swf"
            Case ITPChart.TPChartType.ThreeDDoughnut
                sSharedCharts += "\Resources\Doughnut3D.swf"
            Case ITPChart.TPChartType.TwoDDoughnut
                sSharedCharts += "\Resources\Doughnut2D.swf"
            Case ITPChart.TPChartType.TwoDBar
                sSharedCharts += "\Resources\Bar2D.swf"
        End Select

        sSharedPath = ControlModule.m_oRepositoryChartingURL

        sSharedCharts = "file:///" & Replace(sSharedCharts, "\", "/")
        sSharedPath = "file:///" & Replace(sSharedPath, "\", "/")
        ' Play runs on every chart or format change, so the movie is rewound, reassigned and
        ' played each time, not only on load.
        oFlashChart.Rewind()
        oFlashChart.Movie = sSharedCharts & "?dataURL=" & sSharedPath
        oFlashChart.Play()
    End Sub

    ''' <summary>
    ''' Captures the whole target screen, not just the form, into a 32-bit ARGB bitmap the size of
    ''' that screen; the caller owns the bitmap and ExitForm disposes it.
    ''' </summary>
    Private Function GetScreenShot() As Bitmap
        Dim oScreen As Screen = GetScreen()
        Dim bm As Bitmap = New Bitmap(oScreen.Bounds.Width, oScreen.Bounds.Height, Imaging.PixelFormat.Format32bppArgb)
        Dim gr As Graphics = Graphics.FromImage(bm)
        ' Copies from the screen's own X,Y origin so a non-primary monitor is captured, and draws
        ' it at 0,0 in the bitmap.
        gr.CopyFromScreen(oScreen.Bounds.X, oScreen.Bounds.Y, 0, 0, oScreen.Bounds.Size, CopyPixelOperation.SourceCopy)
        gr.Dispose()
        Return bm
    End Function

    ''' <summary>
    ''' With UseSecondaryMonitor on and more than one screen, the first non-primary screen in
    ''' AllScreens order is used; the primary screen is used otherwise, or if every screen reports
    ''' primary.
    ''' </summary>
    Private Function GetScreen() As Screen
        'get a reference to the screen the form should be displayed on
        'bool value, if use secondary monitor, find a screen which is not primary
        If ControlModule.g_oSettings.UseSecondaryMonitor = True Then
            If Screen.AllScreens.Length > 1 Then
                'return the first screen which is not the primary screen
                For Each oCandidate As Screen In Screen.AllScreens
                    If Not oCandidate.Primary Then Return oCandidate
                Next
                Return Screen.PrimaryScreen
            Else
                'secondary monitor isn't currently connected so use the primary screen
                Return Screen.PrimaryScreen
            End If
        Else
            Return Screen.PrimaryScreen
        End If
    End Function

    Private Sub oFlashChart_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles oFlashChart.PreviewKeyDown
        ' Forward keys are Right, Space, Enter, Down and PageDown; back keys are Left, Up and
        ' PageUp. F2 toggles the value format without leaving, and Escape leaves with None.
        If _AcceptKeyDown Then
            'inputs, right arrow, space bar, enter and down arrow and page down acts as a next to the user
            If e.KeyValue = Keys.Right Or e.KeyValue = Keys.Space Or e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Down Or e.KeyValue = Keys.PageDown Then
                eNavigation = Navigation.Forward
                ExitForm()
            ElseIf e.KeyValue = Keys.Left Or e.KeyValue = Keys.Up Or e.KeyValue = Keys.PageUp Then
                eNavigation = Navigation.Back
                ExitForm()
            ElseIf e.KeyValue = Keys.F2 Then
                eNavigation = Navigation.None
                ToggleChartResults()
            ElseIf e.KeyValue = Keys.Escape Then
                eNavigation = Navigation.None
                ExitForm()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Buttons aren't gated by the timer, unlike the keys.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        eNavigation = Navigation.Back
        ExitForm()
    End Sub

    Private Sub btnForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForward.Click
        eNavigation = Navigation.Forward
        ExitForm()
    End Sub

    Private Sub btnToggle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToggle.Click
        ToggleChartResults()
    End Sub

    ''' <summary>
    ''' Skipped while code sets the index; a pick by the user rewrites the results for the new type
    ''' and reloads the movie.
    ''' </summary>
    Private Sub cmbFlashCharts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFlashCharts.SelectedIndexChanged
        If _FormLoading Then Exit Sub
        UpdateChartResults()
        Play()
    End Sub

    Private Sub tmrAcceptUserInput_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrAcceptUserInput.Tick
        'turn off the timer
        tmrAcceptUserInput.Stop()
        _AcceptKeyDown = True
        _AcceptToggle = True
    End Sub

    ''' <summary>
    ''' Every close is cancelled and the form is hidden, which keeps the instance for GetForm; the
    ''' Me.Close in ExitForm therefore only hides it, and hiding a modal form lets ShowDialog
    ''' return.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        e.Cancel = True  'this cancels the close event.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' From AbsCount it moves to the settings' format, or to Per0Dec when the settings also say
    ''' AbsCount; from any other format it moves back to AbsCount. For example, settings Per0Dec
    ''' gives AbsCount, then Per0Dec, then AbsCount on repeated presses.
    ''' </summary>
    Private Sub ToggleChartResults()
        _AcceptToggle = False
        If _NumberFormat = TTTPSettings.DataValueFormat.AbsCount Then
            If g_oSettings.TPChartValueFormat = TTTPSettings.DataValueFormat.AbsCount Then
                _NumberFormat = TTTPSettings.DataValueFormat.Per0Dec
            Else
                _NumberFormat = g_oSettings.TPChartValueFormat
            End If
        Else
            _NumberFormat = TTTPSettings.DataValueFormat.AbsCount
        End If
        ' Unlike UpdateChartResults, this passes Nothing instead of the slide's chart shape; it
        ' also refreshes _ChartType from the combo box.
        Select Case cmbFlashCharts.SelectedIndex
            Case 0
                _ChartType = ITPChart.TPChartType.ThreeDColumn
                Dim oFlashCharts As New TPThreeDColumnFlash
                oFlashCharts.ShowResults(_Results, Nothing, _NumberFormat)
            Case 1
                _ChartType = ITPChart.TPChartType.TwoDColumn
                Dim oFlashCharts As New TPTwoDColumnFlash
                oFlashCharts.ShowResults(_Results, Nothing, _NumberFormat)
            Case 2
                _ChartType = ITPChart.TPChartType.ThreeDPie
                Dim oFlashCharts As New TPThreeDPieFlash
                oFlashCharts.ShowResults(_Results, Nothing, _NumberFormat)
            Case 3
                _ChartType = ITPChart.TPChartType.TwoDPie
                Dim oFlashCharts As New TPTwoDPieFlash
                oFlashCharts.ShowResults(_Results, Nothing, _NumberFormat)
            Case 4
                _ChartType = ITPChart.TPChartType.ThreeDDoughnut
                Dim oFlashCharts As New TPThreeDDoughnutFlash
                oFlashCharts.ShowResults(_Results, Nothing, _NumberFormat)
            Case 5
                _ChartType = ITPChart.TPChartType.TwoDDoughnut
                Dim oFlashCharts As New TPTwoDDoughnutFlash
                oFlashCharts.ShowResults(_Results, Nothing, _NumberFormat)
            Case 6
                _ChartType = ITPChart.TPChartType.TwoDBar
                Dim oFlashCharts As New TPTwoDBarFlash
                oFlashCharts.ShowResults(_Results, Nothing, _NumberFormat)
        End Select

        ' Reloads the movie so the new format shows.
        Play()
        _AcceptToggle = True
    End Sub

    ''' <summary>
    ''' Maps the combo index to _ChartType and its chart class, then writes the results with the
    ''' slide's chart shape and the current format; index -1 matches no case, so nothing is written.
    ''' </summary>
    Private Sub UpdateChartResults()
        Select Case cmbFlashCharts.SelectedIndex
            Case 0
                _ChartType = ITPChart.TPChartType.ThreeDColumn
                Dim oFlashCharts As New TPThreeDColumnFlash
                oFlashCharts.ShowResults(_Results, _ChartShape, _NumberFormat)
            Case 1
                _ChartType = ITPChart.TPChartType.TwoDColumn
                Dim oFlashCharts As New TPTwoDColumnFlash
                oFlashCharts.ShowResults(_Results, _ChartShape, _NumberFormat)
            Case 2
                _ChartType = ITPChart.TPChartType.ThreeDPie
                Dim oFlashCharts As New TPThreeDPieFlash
                oFlashCharts.ShowResults(_Results, _ChartShape, _NumberFormat)
            Case 3
                _ChartType = ITPChart.TPChartType.TwoDPie
                Dim oFlashCharts As New TPTwoDPieFlash
                oFlashCharts.ShowResults(_Results, _ChartShape, _NumberFormat)
            Case 4
                _ChartType = ITPChart.TPChartType.ThreeDDoughnut
                Dim oFlashCharts As New TPThreeDDoughnutFlash
                oFlashCharts.ShowResults(_Results, _ChartShape, _NumberFormat)
            Case 5
                _ChartType = ITPChart.TPChartType.TwoDDoughnut
                Dim oFlashCharts As New TPTwoDDoughnutFlash
                oFlashCharts.ShowResults(_Results, _ChartShape, _NumberFormat)
            Case 6
                _ChartType = ITPChart.TPChartType.TwoDBar
                Dim oFlashCharts As New TPTwoDBarFlash
                oFlashCharts.ShowResults(_Results, _ChartShape, _NumberFormat)
        End Select
    End Sub

    ''' <summary>
    ''' Replaces the chart only when TakeScreenShot is set and a slide was given; in every case it
    ''' then closes, which hides the form.
    ''' </summary>
    Private Sub ExitForm()
        Dim bAnimate As Boolean
        If TakeScreenShot AndAlso _Slide IsNot Nothing Then
            '-------------------------------------------------------
            ' Delete the old chart and paste in the new chart image
            '-------------------------------------------------------
            Dim nleft, ntop, nWidth, nHeight As Single

            ' Looked up again by name instead of using _ChartShape, and the swap is skipped when
            ' no such shape exists.
            Dim oChartShape As Microsoft.Office.Interop.PowerPoint.Shape = Common.GetShape(_Slide, "TPChart")
            If oChartShape IsNot Nothing Then

                nleft = oChartShape.Left
                ntop = oChartShape.Top
                nWidth = oChartShape.Width
                nHeight = oChartShape.Height

                Dim nId As Integer = oChartShape.Id
                ' Tags and geometry are read before Delete, since they go with the deleted shape.
                Dim sColorType As String = oChartShape.Tags("ColorType")
                Dim sDefinedColors As String = oChartShape.Tags("DefinedColors")
                Dim sNumberFormat As String = oChartShape.Tags("NumberFormat")
                'track animation
                ''need to wrap in on error in case no animation on chart
                Try
                    ' Any value other than msoFalse counts as animated; an exception counts as not
                    ' animated.
                    If oChartShape.AnimationSettings.Animate <> Microsoft.Office.Core.MsoTriState.msoFalse Then
                        bAnimate = True
                    End If
                Catch ex As Exception
                    bAnimate = False
                End Try

                oChartShape.Delete()
                ' The capture shows the form on screen, so deleting the slide shape first doesn't
                ' change what is captured.
                Dim oImage As Bitmap = GetScreenShot()
                ' The paste goes through the system clipboard, which replaces whatever the user
                ' had on it.
                Clipboard.SetDataObject(oImage)
                Dim shapeRange As Microsoft.Office.Interop.PowerPoint.ShapeRange = _Slide.Shapes.Paste()
                ' The pasted picture is hidden and named "TPChart" so later lookups by name find
                ' it; the aspect lock is cleared so it can take the old shape's exact width and
                ' height.
                shapeRange.Item(1).Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                shapeRange.Item(1).LockAspectRatio = Microsoft.Office.Core.MsoTriState.msoFalse
                shapeRange.Item(1).Name = "TPChart"

                'replace the tags that were lost
                shapeRange.Item(1).Tags.Add("Type", CStr(_ChartType))
                shapeRange.Item(1).Tags.Add("ColorType", sColorType)
                shapeRange.Item(1).Tags.Add("DefinedColors", sDefinedColors)
                shapeRange.Item(1).Tags.Add("NumberFormat", sNumberFormat)


                ''restore animation
                shapeRange.Item(1).Left = nleft
                shapeRange.Item(1).Top = ntop
                shapeRange.Item(1).Width = nWidth
                shapeRange.Item(1).Height = nHeight
                ' Animation is re-added through the chart class for the current type.
                If bAnimate = True Then
                    'put animation back on
                    Select Case _ChartType
                        Case ITPChart.TPChartType.ThreeDColumn
                            Dim oFlash As New TPThreeDColumnFlash
                            oFlash.AddAnimation(shapeRange.Item(1))
                        Case ITPChart.TPChartType.ThreeDDoughnut
                            Dim oFlash As New TPThreeDDoughnutFlash
                            oFlash.AddAnimation(shapeRange.Item(1))
                        Case ITPChart.TPChartType.ThreeDPie
                            Dim oFlash As New TPThreeDPieFlash
                            oFlash.AddAnimation(shapeRange.Item(1))
                        Case ITPChart.TPChartType.TwoDBar
                            Dim oFlash As New TPTwoDBarFlash
                            oFlash.AddAnimation(shapeRange.Item(1))
                        Case ITPChart.TPChartType.TwoDColumn
                            Dim oFlash As New TPTwoDColumnFlash
                            oFlash.AddAnimation(shapeRange.Item(1))
                        Case ITPChart.TPChartType.TwoDDoughnut
                            Dim oFlash As New TPTwoDDoughnutFlash
                            oFlash.AddAnimation(shapeRange.Item(1))
                        Case ITPChart.TPChartType.TwoDPie
                            Dim oFlash As New TPTwoDPieFlash
                            oFlash.AddAnimation(shapeRange.Item(1))
                    End Select
                End If
                'clear the clipboard
                Clipboard.SetDataObject("")
                ' The clipboard no longer holds the bitmap when it is disposed; DoEvents then runs
                ' pending messages before the form hides.
                oImage.Dispose()
                System.Windows.Forms.Application.DoEvents()
            End If


        End If

        ' Goes through OnClosing, which hides rather than closes.
        Me.Close()
    End Sub

End Class
