' Shows the participants of a session as a grid of coloured cells that reflect each participant's
' response state, paging through them when they do not all fit. LoadParticipants and
' AddParticipant fill an ordered list, whose positions are the cell indices, and a key lookup that
' Toggle uses to change a participant's state. Cell size comes from measuring a template string in
' the current font, and RecalculateSizes turns that into a column and row count. The Paint handler
' draws the page from iStart to iEnd. A timer tick repaints pending changes, rotates pages, fades
' the control panel and snaps the window back to whole cells.
Imports Lorvonia.TTSessionLibrary
Imports System.Drawing.Drawing2D

Public Class frmResponseGrid
    Implements ITTParticipantDisplay

#Region "  Variables/Constants  "
    ''' <summary>
    ''' Chooses whether colours, rotation time and font size are read from and saved to the ZENRODOR or
    ''' the TP settings.
    ''' </summary>
    Enum TTSettingsType
        ZENRODOR = 0
        TP = 1
    End Enum

    ''' <summary>
    ''' Set once in the constructor. It selects which group of settings UpdateSettings reads and
    ''' SetFontSize writes back to.
    ''' </summary>
    Private eSettingsType As TTSettingsType

    ''' <summary>
    ''' The drawing helpers draw into whatever this holds. In the shown code they are called only
    ''' from the Paint handler, after it stores e.Graphics here.
    ''' </summary>
    Private oGraphics As Graphics
    Private oFormat As StringFormat
    ''' <summary>
    ''' Fill for cells in state 0, meaning no response. SetCellColor with index 0 replaces it.
    ''' </summary>
    Private oBaseBrush As Brush = Brushes.LightBlue
    Private oBaseFore As Color = Color.Black
    Private oBaseDark As Color
    Private oBaseLight As Color
    ''' <summary>
    ''' Response fills for states 1 and up, chosen by (State - 1) Mod 3. oCellFore holds the
    ''' matching text colour at the same index.
    ''' </summary>
    Private oBrushes() As Brush
    Private oCellFore() As Color
    Private oFont As Font

    'These are starts and ends of shown stuff
    Private iStart As Integer = 0
    Private iEnd As Integer = 0

    ''' <summary>
    ''' Cell size is the measured template size plus one pixel. SetFontSize overwrites these
    ''' defaults before the first real layout.
    ''' </summary>
    Private iCellWidth As Integer = 100
    Private iCellHeight As Integer = 50
    ''' <summary>
    ''' Gap between cells. RefreshCell, RecalculateSizes and SnapBackSize all use it as the cell
    ''' pitch.
    ''' </summary>
    Private Const kMINSPACE As Integer = 5
    ''' <summary>
    ''' Leftover client space per cell, computed by RecalculateSizes. Only DrawBlankCell uses these
    ''' spacers.
    ''' </summary>
    Private iColumnSpacer As Integer = 5
    Private iRowSpacer As Integer = 5

    Private iColumns As Integer = 1
    Private iRows As Integer = 1
    ''' <summary>
    ''' Set when the grid's cell count changes or a participant is added. It is cleared only by
    ''' SnapBackSize, which resizes the form to fit whole cells again.
    ''' </summary>
    Private bHasChanged As Boolean = False



    Private eDisplayType As iTTGridSettings.eCellText = iTTGridSettings.eCellText.Both
    ''' <summary>
    ''' Length of the longest device ID seen, never below 2. In DeviceID mode the template is this
    ''' many "G" characters.
    ''' </summary>
    Private iDeviceLength As Integer = 2
    ''' <summary>
    ''' Set when a longer device ID turns up. The next timer tick then re-measures the cells through
    ''' SetFontSize.
    ''' </summary>
    Private bTemplateLengthChanged As Boolean = False


    Private iFontSize As Integer = kMINFONTSIZE
    ''' <summary>
    ''' The panel's designer back colour, captured before the panel is made transparent.
    ''' MakeTransparent rebuilds its tint from this colour.
    ''' </summary>
    Private m_oPanelColor As Color
    ''' <summary>
    ''' Declared WithEvents so that participants added to the loaded list arrive through
    ''' oPartList_AddedParticipant.
    ''' </summary>
    Private WithEvents oPartList As TTParticipantList
    ''' <summary>
    ''' The string measured to size every cell, so it should be at least as wide and tall as any
    ''' text the current display type draws.
    ''' </summary>
    Private sTemplateMessage As String = "Johnathon Longname" & vbCrLf & "GuestID_5000"

    Private eGridType As TTQuestion.eResponseGrid = TTQuestion.eResponseGrid.ResponseGrid
    ''' <summary>
    ''' Toggle only sets this flag and the timer tick repaints. Several toggles within one tick
    ''' therefore cost one repaint, and Paint clears the flag.
    ''' </summary>
    Private bNeedsRefresh As Boolean = False
    ''' <summary>
    ''' True between ResizeBegin and ResizeEnd. While it is set, Paint draws blank placeholders and
    ''' the timer skips its work.
    ''' </summary>
    Private bResizing As Boolean = False
    Private bParticipantAdded As Boolean = False
    Private Const kMINFONTSIZE As Integer = 12
    Private Const kMAXFONTSIZE As Integer = 48

    ''' <summary>
    ''' State 0 means no response. Higher values pick a response colour. LastState survives a
    ''' cleared response, so the next response moves on to the next colour. Index is the
    ''' participant's position in oList.
    ''' </summary>
    Private Class ParticipantData
        Public Participant As TTParticipant
        Public State As Integer
        Public LastState As Integer
        Public Index As Integer

        Public Sub New(ByVal oPart As TTParticipant, ByVal iIndex As Integer)
            Participant = oPart
            State = 0
            LastState = 0
            Index = iIndex
        End Sub
    End Class

    ''' <summary>
    ''' Both collections hold the same ParticipantData objects. oLookup finds them by key for
    ''' Toggle, and oList orders them for display.
    ''' </summary>
    Private oLookup As New SortedList(Of String, ParticipantData)
    Private oList As New List(Of ParticipantData)
    Private iRotationInterval As Integer = 5
    Private dLastRotate As Date = Now()

    ''' <summary>
    ''' Current opacity of the control panel, from 0 to 1. Each timer tick lowers it by 0.12 down to
    ''' dMinFade: 0 when the cursor is outside the form, 0.2 when it is inside.
    ''' </summary>
    Private dFade As Double = 1.0#
    Private dMinFade As Double = 0.0#
#End Region


#Region "  Form Initialization/Setup  "
    ''' <summary>
    ''' Order matters. Settings are stored before UpdateSettings reads them, and the arrays are
    ''' sized before SetCellColor writes into them. The panel colour is captured before the panel is
    ''' made transparent. The final SetDisplayType call measures the template and replaces the
    ''' default 100 by 50 cell size.
    ''' </summary>
    Sub New(ByVal Settings As iTTGridSettings, ByVal settingsType As TTSettingsType)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Common.oSettings = Settings
        eSettingsType = settingsType
        ' Double buffering matters because Paint clears to white and redraws every cell each time.
        Me.DoubleBuffered = True
        oGraphics = Me.CreateGraphics()
        ' The same centred, non-wrapping format is used for measuring and for drawing, so measured
        ' cells match the drawn text.
        oFormat = New StringFormat(StringFormatFlags.NoWrap)
        oFormat.Alignment = StringAlignment.Center
        oFormat.LineAlignment = StringAlignment.Center
        ' ReDim (2) gives indices 0 to 2, which means three response colours.
        ReDim oBrushes(2)
        ReDim oCellFore(2)

        UpdateSettings()

        ' Add any initialization after the InitializeComponent() call.
        m_oPanelColor = pnlControls.BackColor
        pnlControls.BackColor = Color.Transparent

        RecalculateSizes()
        MakeTransparent(0.2)

        SetFormText()

        SetDisplayType(eDisplayType)
    End Sub

    ''' <summary>
    ''' Colour 1 becomes the base (state 0) fill and colours 2 to 4 the response fills. The font
    ''' size is stored without being re-measured, so the cells keep their size until SetFontSize
    ''' runs. Because iFontSize then already equals the stored value, SetFontSize does not write it
    ''' back.
    ''' </summary>
    Public Sub UpdateSettings()
        If eSettingsType = TTSettingsType.ZENRODOR Then
            'Set Cell Colors
            Me.SetCellColor(0, Common.oSettings.ZENRODORCellColor1)
            Me.SetCellColor(1, Common.oSettings.ZENRODORCellColor2)
            Me.SetCellColor(2, Common.oSettings.ZENRODORCellColor3)
            Me.SetCellColor(3, Common.oSettings.ZENRODORCellColor4)

            iRotationInterval = Common.oSettings.ZENRODORRotationTime
            iFontSize = Common.oSettings.ZENRODORFontSize
        Else
            'Set Cell Colors
            Me.SetCellColor(0, Common.oSettings.TPCellColor1)
            Me.SetCellColor(1, Common.oSettings.TPCellColor2)
            Me.SetCellColor(2, Common.oSettings.TPCellColor3)
            Me.SetCellColor(3, Common.oSettings.TPCellColor4)

            iRotationInterval = Common.oSettings.TPRotationTime
            iFontSize = Common.oSettings.TPFontSize
        End If
    End Sub

    ''' <summary>
    ''' The font-size label is built from the resource text and iFontSize.
    ''' </summary>
    Public Sub SetFormText()
        Me.Text = My.Resources.ResponseGrid
        lblRotate.Text = My.Resources.GridRotate
        lblFontSize.Text = Common.DisplayString(My.Resources.GridFontSize, iFontSize)
    End Sub

    ''' <summary>
    ''' Closing is cancelled and the form is only hidden, so the instance and its participant state
    ''' can be shown again.
    ''' </summary>
    Private Sub frmResponseGrid_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Visible = False
        e.Cancel = True
    End Sub
    ''' <summary>
    ''' Defaults to bottom centre of the primary working area. For example, a 1920-pixel-wide area
    ''' and a 600-pixel-wide form give a left edge of 660. LoadFormLocation runs afterwards and can
    ''' override this.
    ''' </summary>
    Private Sub frmResponseGrid_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Position the window in the lower center of the main display
        Dim iLeft As Integer = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2
        Dim iTop As Integer = Screen.PrimaryScreen.WorkingArea.Height - Me.Height

        With Me
            .Location = New System.Drawing.Point(iLeft, iTop)
            Common.oSettings.LoadFormLocation(Me)
        End With
    End Sub

    ''' <summary>
    ''' Entering the form brings a hidden panel back at full opacity. The timer tick then fades it
    ''' again once the cursor leaves the panel.
    ''' </summary>
    Private Sub frmResponseGrid_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        If Not pnlControls.Visible Then
            pnlControls.Visible = True
            dFade = 1.0#
            MakeTransparent(1.0#)
        End If
    End Sub


#End Region

#Region "  Form customizations  "
    Public Property ResponseGridType() As TTQuestion.eResponseGrid
        Get
            Return eGridType
        End Get
        Set(ByVal value As TTQuestion.eResponseGrid)
            ' A response table forces participant numbers as cell text. The other grid types keep
            ' their current display type.
            eGridType = value
            Me.SetTitle()
            If value = TTQuestion.eResponseGrid.ResponseTable Then
                Me.SetDisplayType(iTTGridSettings.eCellText.ParticipantNumber)
            End If
            Me.Refresh()
        End Set
    End Property

    Private Sub SetTitle()
        Select Case eGridType
            Case TTQuestion.eResponseGrid.NonresponseGrid
                Me.Text = My.Resources.NonresponseGrid
            Case TTQuestion.eResponseGrid.ResponseTable
                Me.Text = My.Resources.ResponseTable
            Case Else
                Me.Text = My.Resources.ResponseGrid
        End Select
    End Sub

    ''' <summary>
    ''' Index is shifted down by one, so 0 sets the base fill and 1 to 3 set oBrushes(0 to 2). Any
    ''' other index returns without repainting. Text is black when brightness is above 0.3,
    ''' otherwise white. For example, navy (0,0,128) has brightness 0.25, so it gets white text.
    ''' </summary>
    Public Sub SetCellColor(ByVal Index As Integer, ByVal oColor As Color)
        Index -= 1
        Select Case Index
            Case -1
                oBaseBrush = New SolidBrush(oColor)
                If oColor.GetBrightness() > 0.3 Then
                    oBaseFore = Color.Black
                Else
                    oBaseFore = Color.White
                End If
            Case 0
                oBrushes(0) = New SolidBrush(oColor)
                If oColor.GetBrightness() > 0.3 Then
                    oCellFore(0) = Color.Black
                Else
                    oCellFore(0) = Color.White
                End If
            Case 1
                oBrushes(1) = New SolidBrush(oColor)
                If oColor.GetBrightness() > 0.3 Then
                    oCellFore(1) = Color.Black
                Else
                    oCellFore(1) = Color.White
                End If
            Case 2
                oBrushes(2) = New SolidBrush(oColor)
                If oColor.GetBrightness() > 0.3 Then
                    oCellFore(2) = Color.Black
                Else
                    oCellFore(2) = Color.White
                End If
            Case Else
                Exit Sub
        End Select
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Picks a template string that sets the cell size for the chosen text, then re-measures
    ''' through SetFontSize. In DeviceID mode it scans every participant for the longest assigned or
    ''' first device ID, with a minimum of 2. An ID of "A1234" therefore yields "GGGGG".
    ''' </summary>
    Public Sub SetDisplayType(ByVal eType As iTTGridSettings.eCellText)
        Select Case eType
            Case iTTGridSettings.eCellText.DeviceID
                iDeviceLength = 2
                For Each part As ParticipantData In oList
                    If Not String.IsNullOrEmpty(part.Participant.AssignedDeviceID) Then
                        If part.Participant.AssignedDeviceID.Length > iDeviceLength Then
                            iDeviceLength = part.Participant.AssignedDeviceID.Length
                        End If
                    ElseIf part.Participant.DeviceCount > 0 Then
                        If part.Participant.Devices(0).Length > iDeviceLength Then
                            iDeviceLength = part.Participant.Devices(0).Length
                        End If
                    End If
                Next
                sTemplateMessage = StrDup(iDeviceLength, "G")
            Case iTTGridSettings.eCellText.Name
                sTemplateMessage = "Johnathon" & vbCrLf & "HasareallyLongname"
            Case iTTGridSettings.eCellText.ParticipantNumber
                sTemplateMessage = "00000000"
            Case Else
                sTemplateMessage = "Johnathon Longname" & vbCrLf & "GuestID_5000"
        End Select
        eDisplayType = eType
        Me.SetFontSize(iFontSize)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Runs during painting, so in DeviceID mode a longer ID only updates the template and raises a
    ''' flag. The timer tick does the re-measure outside the paint.
    ''' </summary>
    Private Function GetDisplay(ByVal partData As ParticipantData) As String
        Dim sDisplay As String
        Select Case eDisplayType
            Case iTTGridSettings.eCellText.DeviceID
                sDisplay = GetDeviceId(partData)
                If sDisplay.Length > iDeviceLength Then
                    iDeviceLength = sDisplay.Length
                    sTemplateMessage = StrDup(iDeviceLength, "G")
                    bTemplateLengthChanged = True
                End If
            Case iTTGridSettings.eCellText.Name
                sDisplay = (partData.Participant.FirstName & vbCrLf & partData.Participant.LastName).Trim
            Case iTTGridSettings.eCellText.ParticipantNumber
                ' The number shown is one-based: Index 0 is shown as "1". The integer is converted
                ' implicitly to text.
                sDisplay = partData.Index + 1
            Case Else
                sDisplay = (partData.Participant.FirstName & " " & partData.Participant.LastName).Trim & vbCrLf & GetDeviceId(partData)
        End Select
        Return sDisplay
    End Function

    ''' <summary>
    ''' Prefers the assigned device ID, falls back to the first device, and returns an empty string
    ''' when the participant has neither.
    ''' </summary>
    Private Function GetDeviceId(ByVal partData As ParticipantData) As String
        If Not String.IsNullOrEmpty(partData.Participant.AssignedDeviceID) Then
            Return partData.Participant.AssignedDeviceID.Trim()
        ElseIf partData.Participant.DeviceCount > 0 Then
            Return partData.Participant.Device(0).Trim()
        End If
        Return ""
    End Function


    ''' <summary>
    ''' The size is clamped to 12 to 48, so 60 becomes 48 and 5 becomes 12. It is saved to the
    ''' active settings group only when it differs from the current size. The previous font is
    ''' disposed before it is replaced.
    ''' </summary>
    Public Sub SetFontSize(ByVal iSize As Integer)
        Dim oSize As SizeF
        If iSize < kMINFONTSIZE Then iSize = kMINFONTSIZE
        If iSize > kMAXFONTSIZE Then iSize = kMAXFONTSIZE
        If iFontSize <> iSize Then
            If eSettingsType = TTSettingsType.ZENRODOR Then
                Common.oSettings.ZENRODORFontSize = iSize
            Else
                Common.oSettings.TPFontSize = iSize
            End If
        End If
        iFontSize = iSize
        lblFontSize.Text = Common.DisplayString(My.Resources.GridFontSize, iFontSize)

        If oFont IsNot Nothing Then oFont.Dispose()
        oFont = New Font("Tahoma", iSize, FontStyle.Bold)

        ' CreateGraphics needs a live window handle, so a disposed form stops here after keeping
        ' the new font.
        If Me.IsDisposed Then Exit Sub
        ' Measuring uses its own graphics, released here; painting sets oGraphics itself.
        Using oMeasure As Graphics = Me.CreateGraphics()
            oSize = oMeasure.MeasureString(sTemplateMessage, oFont, New PointF(0, 0), oFormat)
        End Using
        ' Each measured dimension, stored as a Single, is rounded to an integer after one pixel is
        ' added.
        iCellWidth = oSize.Width + 1
        iCellHeight = oSize.Height + 1
        RecalculateSizes()
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' The minimum form size must fit the larger of the control panel plus 4 pixels or one cell
    ''' plus its gap, plus the window border. Columns and rows are client size integer-divided by
    ''' the cell pitch. For example, a client width of 530 with 100-pixel cells gives 530 \ 105 = 5
    ''' columns, and a spacer of (530 - 500) / 5 = 6.
    ''' </summary>
    Private Sub RecalculateSizes()
        Dim iCells As Integer = iColumns * iRows
        Dim oMin As New Size
        If pnlControls.Width + 4 > iCellWidth + kMINSPACE Then
            oMin.Width = pnlControls.Width + 4 + Me.Width - Me.ClientSize.Width
        Else
            oMin.Width = iCellWidth + kMINSPACE + Me.Width - Me.ClientSize.Width
        End If

        If pnlControls.Height + 4 > iCellHeight + kMINSPACE Then
            oMin.Height = pnlControls.Height + 4 + Me.Height - Me.ClientSize.Height
        Else
            oMin.Height = iCellHeight + kMINSPACE + Me.Height - Me.ClientSize.Height
        End If
        Me.MinimumSize = oMin


        iColumns = Me.ClientSize.Width \ (kMINSPACE + iCellWidth)
        iRows = Me.ClientSize.Height \ (kMINSPACE + iCellHeight)
        If iColumns < 1 Then iColumns = 1
        If iRows < 1 Then iRows = 1

        ' Compares the new cell count with the count from before this call, so a change in page
        ' size flags a snap-back.
        If iColumns * iRows <> iCells Then bHasChanged = True

        iColumnSpacer = (Me.ClientSize.Width - (iColumns * iCellWidth)) / iColumns
        iRowSpacer = (Me.ClientSize.Height - (iRows * iCellHeight)) / iRows
    End Sub

    ''' <summary>
    ''' The percentage is clamped to 0 to 1. Button backgrounds and the panel tint take alpha 255 *
    ''' p. Text colours use 128 * p. At p = 0.2, alpha is 51 and iAlpha2 is 26, so back and forward
    ''' text is grey 102 and the labels are grey 153 with alpha 153.
    ''' </summary>
    Public Sub MakeTransparent(ByVal dPercent As Double)
        Dim iAlpha As Integer
        Dim iAlpha2 As Integer
        If dPercent > 1.0# Then
            dPercent = 1.0#
        ElseIf dPercent < 0.0# Then
            dPercent = 0.0#
        End If
        iAlpha = 255.0# * dPercent
        iAlpha2 = 128.0# * dPercent

        pnlControls.TransparentColor = Color.FromArgb(255.0# * dPercent, m_oPanelColor.R, m_oPanelColor.G, m_oPanelColor.B)
        btnBack.BackColor = Color.FromArgb(iAlpha, btnBack.BackColor.R, btnBack.BackColor.G, btnBack.BackColor.B)
        btnForward.BackColor = Color.FromArgb(iAlpha, btnForward.BackColor.R, btnForward.BackColor.G, btnForward.BackColor.B)
        btnSmaller.BackColor = Color.FromArgb(iAlpha, btnSmaller.BackColor.R, btnSmaller.BackColor.G, btnSmaller.BackColor.B)
        btnLarger.BackColor = Color.FromArgb(iAlpha, btnLarger.BackColor.R, btnLarger.BackColor.G, btnLarger.BackColor.B)

        btnBack.ForeColor = Color.FromArgb(255, 128 - iAlpha2, 128 - iAlpha2, 128 - iAlpha2)
        btnForward.ForeColor = btnBack.ForeColor
        btnSmaller.ForeColor = Color.FromArgb(128 - iAlpha2, 128 - iAlpha2, 128 - iAlpha2, 128 - iAlpha2)
        btnLarger.ForeColor = btnSmaller.ForeColor
        lblFontSize.ForeColor = Color.FromArgb(127 + iAlpha2, 127 + iAlpha2, 127 + iAlpha2, 127 + iAlpha2)
        lblRotate.ForeColor = lblFontSize.ForeColor
    End Sub


    ''' <summary>
    ''' Resets LastState as well, so the next response after a Clear starts again at the first
    ''' colour.
    ''' </summary>
    Public Sub Clear() Implements ITTParticipantDisplay.Clear
        For Each part As ParticipantData In oList
            part.State = 0
            part.LastState = 0
        Next
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Keys are trimmed, and a key already present is ignored. A new participant gets Index =
    ''' current count, so it is appended after the last cell. The added flag is set even for a
    ''' duplicate, and the timer does the repaint.
    ''' </summary>
    Public Sub AddParticipant(ByVal oPart As TTParticipant)
        Dim partData As ParticipantData
        Dim sKey As String

        sKey = Trim(oPart.Key)
        If Not oLookup.ContainsKey(sKey) Then
            'Create, and add to list and lookup
            partData = New ParticipantData(oPart, oList.Count)
            oList.Add(partData)
            oLookup.Add(sKey, partData)
            ' iDeviceLength grows in every display mode, but the template is rebuilt and
            ' re-measured only in DeviceID mode.
            If oPart.AssignedDeviceID.Length > iDeviceLength Then
                iDeviceLength = oPart.AssignedDeviceID.Length
                If eDisplayType = iTTGridSettings.eCellText.DeviceID Then
                    sTemplateMessage = StrDup(iDeviceLength, "G")
                    bTemplateLengthChanged = True
                End If
            End If
        End If
        bParticipantAdded = True
    End Sub

    ''' <summary>
    ''' Rebuilds both collections from scratch. A Nothing source detaches the event source and hides
    ''' the form.
    ''' </summary>
    Public Sub LoadParticipants(ByVal oSource As TTParticipantList) Implements ITTParticipantDisplay.LoadParticipants
        Dim partData As ParticipantData
        oList.Clear()
        oLookup.Clear()
        If oSource Is Nothing Then
            oPartList = Nothing
            Me.Visible = False
            Exit Sub
        End If



        For Each part As TTParticipant In oSource.Participants
            partData = New ParticipantData(part, oList.Count)
            ' Participants who already have a current response start in state 1, the first
            ' response colour. LastState stays 0, so their next Toggle also gives state 1.
            If part.CurrentResponse Is Nothing = True Then
            Else
                partData.State = 1
            End If
            oList.Add(partData)
            oLookup.Add(part.Key, partData)

        Next

        oPartList = oSource
        iStart = 0
        ' Starts on the first page and restarts the rotation interval.
        iEnd = iColumns * iRows - 1
        dLastRotate = Now()

        ' Rebuilds the template from the new participants, which matters in DeviceID mode, and
        ' re-measures the cells.
        SetDisplayType(eDisplayType)
        Me.Refresh()

    End Sub


#End Region


#Region " Color Manipulation "
    ''' <summary>
    ''' Moves each channel toward 0 by the given fraction of its value, and returns alpha 0.
    ''' </summary>
    Private Function Darken(ByVal oColor As Color, ByVal dPercent As Double) As Color
        Return Color.FromArgb(0, oColor.R - (dPercent * oColor.R), oColor.G - (dPercent * oColor.G), oColor.B - (dPercent * oColor.B))
    End Function

    ''' <summary>
    ''' Moves each channel toward 255 by the given fraction of the remaining range. For example, red
    ''' 100 at 0.5 becomes 100 + 77.5, stored as 178. Alpha is 0.
    ''' </summary>
    Private Function Lighten(ByVal oColor As Color, ByVal dPercent As Double) As Color
        Return Color.FromArgb(0, oColor.R + (dPercent * (255 - oColor.R)), oColor.G + (dPercent * (255 - oColor.G)), oColor.B + (dPercent * (255 - oColor.B)))
    End Function

#End Region

    ''' <summary>
    ''' A position maps to column = position Mod iColumns and row = position \ iColumns. With 5
    ''' columns, position 7 is column 2, row 1. Cells are spaced by iColumnSpacer and iRowSpacer and
    ''' offset by half a spacer.
    ''' </summary>
    Private Sub DrawBlankCell(ByVal iPosition As Integer)
        Dim iStartX As Integer = (iPosition Mod iColumns) * (iCellWidth + iColumnSpacer) + (iColumnSpacer / 2)
        Dim iStartY As Integer = (iPosition \ iColumns) * (iCellHeight + iRowSpacer) + (iRowSpacer / 2)
        oGraphics.FillRectangle(oBaseBrush, iStartX, iStartY, iCellWidth, iCellHeight)
        oGraphics.DrawRectangle(Pens.Black, iStartX, iStartY, iCellWidth, iCellHeight)
    End Sub


    Private Sub RefreshCell(ByVal oData As ParticipantData)
        Dim iStartX As Integer
        Dim iStartY As Integer
        Dim iDisplayIndex As Integer

        ' Cells outside the current page are not drawn. The display index is the position relative
        ' to iStart.
        If oData.Index < iStart Then Exit Sub
        If oData.Index > iEnd Then Exit Sub

        iDisplayIndex = oData.Index - iStart

        ' Uses the fixed kMINSPACE pitch, which matches the snapped window size, rather than the
        ' spacers. The 2.5 offset is rounded when stored as an Integer.
        iStartX = (iDisplayIndex Mod iColumns) * (iCellWidth + kMINSPACE) + 2.5
        iStartY = (iDisplayIndex \ iColumns) * (iCellHeight + kMINSPACE) + 2.5
        Dim oBrush As Brush
        Dim oFore As Brush
        Dim pen As Pen
        If Me.eGridType <> TTQuestion.eResponseGrid.NonresponseGrid Then
            If oData.State = 0 Then
                oBrush = oBaseBrush
                oFore = New SolidBrush(oBaseFore)
                pen = New Pen(oBaseFore)

            Else
                ' Response states cycle through the three colours: state 1 uses brush 0, state 3
                ' uses brush 2, and state 4 wraps back to brush 0.
                oBrush = oBrushes((oData.State - 1) Mod oBrushes.Length)
                oFore = New SolidBrush(oCellFore((oData.State - 1) Mod oBrushes.Length))
                pen = New Pen(oCellFore((oData.State - 1) Mod oBrushes.Length))
            End If

            oGraphics.FillRectangle(oBrush, iStartX, iStartY, iCellWidth, iCellHeight)
            oGraphics.DrawString(GetDisplay(oData), oFont, oFore, New RectangleF(iStartX, iStartY, iCellWidth, iCellHeight), oFormat)
            oGraphics.DrawRectangle(pen, iStartX, iStartY, iCellWidth, iCellHeight)
            ' Only the per-cell text brush and pen are disposed here. The fill brush belongs to
            ' the form's fields.
            oFore.Dispose()
            pen.Dispose()

        Else
            If oData.State = 0 Then
                oBrush = oBaseBrush
                oFore = New SolidBrush(oBaseFore)
                pen = New Pen(oBaseFore)
                oGraphics.FillRectangle(oBrush, iStartX, iStartY, iCellWidth, iCellHeight)
                oGraphics.DrawString(GetDisplay(oData), oFont, oFore, New RectangleF(iStartX, iStartY, iCellWidth, iCellHeight), oFormat)
                oGraphics.DrawRectangle(pen, iStartX, iStartY, iCellWidth, iCellHeight)
                oFore.Dispose()
                pen.Dispose()
            Else
                oBrush = New SolidBrush(Color.Transparent)
                oGraphics.FillRectangle(oBrush, iStartX, iStartY, iCellWidth, iCellHeight)
                oBrush.Dispose()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Unknown keys are ignored. A Nothing response returns the cell to state 0 but keeps
    ''' LastState. So a first response gives state 1, and after clearing, the next response gives
    ''' state 2.
    ''' </summary>
    Public Sub Toggle(ByVal Key As String, ByVal Response As String) Implements ITTParticipantDisplay.Toggle
        Dim part As ParticipantData
        If Not oLookup.ContainsKey(Key) Then Exit Sub
        part = oLookup(Key)

        If Response Is Nothing Then
            part.State = 0
        Else
            part.State = part.LastState + 1
            part.LastState = part.State
        End If
        If part.Index >= iStart AndAlso part.Index <= iEnd Then
            bNeedsRefresh = True
        End If
    End Sub

#Region " Painting and Navigation "

    ''' <summary>
    ''' e.Graphics is stored so that RefreshCell and DrawBlankCell draw on this paint's surface.
    ''' Exceptions are swallowed so that a drawing error does not escape the Paint event.
    ''' </summary>
    Private Sub frmResponseGrid_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim iPosition As Integer
        bNeedsRefresh = False
        oGraphics = e.Graphics
        Try
            oGraphics.Clear(Color.White)
            ' While dragging to a size with a different cell count, the page resets and
            ' placeholder cells fill the new layout until the resize ends and snaps back.
            If bHasChanged AndAlso bResizing Then
                'We are waiting to snap back in to grid sizes
                iStart = 0
                iEnd = iStart + iColumns * iRows
                For iPosition = 0 To (iColumns * iRows) - 1
                    DrawBlankCell(iPosition)
                Next

            Else
                For iPosition = iStart To iEnd
                    ' Positions past the end of the list are left blank on the last page.
                    If iPosition < oList.Count Then
                        RefreshCell(oList(iPosition))
                    End If
                Next
            End If
        Catch err As Exception
            'Something went wrong somewhere.
        End Try
    End Sub

    Private Sub frmResponseGrid_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'Recalculate sizes to see which row/column counts are now which
        RecalculateSizes()
        ' When the cell count changes, the grid returns to the first page so that iEnd matches the
        ' new page size.
        If bHasChanged Then
            'Figure out new values for start and end display
            iStart = 0
            iEnd = (iRows * iColumns) - 1
            'Update anyhow so we get black boxes drawn while we wait to snap back
            Me.Refresh()
        End If
        Exit Sub


    End Sub

    Private Sub frmResponseGrid_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        bResizing = True
    End Sub


    ''' <summary>
    ''' Sizes the client area to exactly iColumns by iRows cells at the kMINSPACE pitch, plus the
    ''' window border. Five 100-pixel columns give a client width of 525. RecalculateSizes then gets
    ''' the same counts, so the Resize this raises does not flag another change.
    ''' </summary>
    Private Sub SnapBackSize()
        Dim iWidthDiff As Integer = (Me.Width - Me.ClientSize.Width)
        Dim iHeightDiff As Integer = (Me.Height - Me.ClientSize.Height)
        Me.Size = New Size((iColumns * (iCellWidth + kMINSPACE)) + iWidthDiff, (iRows * (iCellHeight + kMINSPACE)) + iHeightDiff)
        bHasChanged = False
        Me.Refresh()
    End Sub

    Private Sub frmResponseGrid_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        bResizing = False
        SnapBackSize()
        ' The location is saved after the snap-back, so the stored window matches the final grid
        ' size.
        Common.oSettings.SaveFormLocation(Me)
    End Sub

    Private Sub tmrRotate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRotate.Tick
        ' CanFocus is false when the form is hidden or disabled. In that case the tick only hides
        ' the form and does nothing else.
        If Not Me.CanFocus Then
            Me.Visible = False
            Exit Sub
        End If
        If bHasChanged AndAlso bResizing Then Exit Sub
        ' A template change takes priority. SetFontSize re-measures and repaints, which also
        ' covers a pending added participant.
        If bTemplateLengthChanged Then
            bTemplateLengthChanged = False
            bParticipantAdded = False
            SetFontSize(iFontSize)
        ElseIf bParticipantAdded Then
            bParticipantAdded = False
            bHasChanged = True
            Refresh()
        End If
        Try
            Dim bSavedNeedsRefresh As Boolean
            ' SnapBackSize repaints, and Paint clears bNeedsRefresh, so the flag is saved here and
            ' restored afterwards to keep a toggle repaint pending.
            bSavedNeedsRefresh = bNeedsRefresh

            If bHasChanged Then
                'We need to snap back to our proper size
                If Not (Me.Left < Windows.Forms.Cursor.Position.X And Me.Right > Windows.Forms.Cursor.Position.X And Me.Top < Windows.Forms.Cursor.Position.Y And Me.Bottom > Windows.Forms.Cursor.Position.Y) Then
                    'SnapBack only of Mouse is not within.
                    SnapBackSize()
                    If dFade = 0 Then
                        pnlControls.Visible = False
                    End If
                End If
            End If
            If pnlControls.Visible AndAlso Not (Me.Left < Windows.Forms.Cursor.Position.X And Me.Right > Windows.Forms.Cursor.Position.X And Me.Top < Windows.Forms.Cursor.Position.Y And Me.Bottom > Windows.Forms.Cursor.Position.Y) Then
                'SnapBack only of Mouse is not within.
                SnapBackSize()
                dMinFade = 0.0#
                If dFade = 0 Then
                    pnlControls.Visible = False
                End If
            Else
                dMinFade = 0.2
            End If

            If Me.pnlControls.Visible Then
                Dim TopLeft As Point = Me.PointToScreen(pnlControls.Location)
                Dim BottomRight As Point = Me.PointToScreen(New Point(pnlControls.Right, pnlControls.Bottom))
                ' The panel's corners are converted to screen coordinates so they can be compared
                ' with the cursor position.
                If TopLeft.X < Windows.Forms.Cursor.Position.X And BottomRight.X > Windows.Forms.Cursor.Position.X And TopLeft.Y < Windows.Forms.Cursor.Position.Y And BottomRight.Y > Windows.Forms.Cursor.Position.Y Then
                    dFade = 1.0#
                    'Visible controls and mouse is within the panel.
                    MakeTransparent(dFade)
                Else
                    ' Starting from 1.0, the panel reaches a fade floor of 0 after nine ticks, and
                    ' the floor of 0.2 after seven. The panel is hidden only on a later tick that
                    ' finds dFade exactly 0.
                    dFade -= 0.12
                    If dFade < dMinFade Then dFade = dMinFade
                    MakeTransparent(dFade)
                End If

            End If
            bNeedsRefresh = bSavedNeedsRefresh
        Catch ex As Exception
        End Try

        If dLastRotate.AddSeconds(iRotationInterval) < Now() Then
            dLastRotate = Now
            ' No rotation happens when every participant fits on the first page.
            If iStart = 0 AndAlso oList.Count <= iColumns * iRows Then
                'All fit in initial set
            Else
                'Change start/end
                iStart = iEnd + 1
                ' Wraps to the first page once the start passes the last participant. With 23
                ' participants and 10 cells, the pages run 0–9, 10–19, 20–29 and then back to 0.
                If iStart >= oList.Count Then
                    iStart = 0
                End If
                iEnd = iStart + (iRows * iColumns) - 1
                Me.Refresh()
            End If

        End If

        If bNeedsRefresh Then Me.Refresh()
    End Sub


    Private Sub btnSmaller_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSmaller.Click
        ' Steps from the font's actual size. SetFontSize clamps the result and saves it.
        Me.SetFontSize(oFont.Size - 1)
    End Sub

    Private Sub btnLarger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLarger.Click
        Me.SetFontSize(oFont.Size + 1)
    End Sub

    Private Sub btnForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForward.Click
        ' Restarting the rotation clock keeps a page chosen by hand from being replaced on the
        ' very next tick.
        dLastRotate = Now()
        iStart = iEnd + 1
        If iStart >= oList.Count Then
            iStart = 0
        End If
        iEnd = iStart + (iRows * iColumns) - 1
        Me.Refresh()
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        dLastRotate = Now()
        iStart = iStart - (iRows * iColumns)
        If iStart < 0 Then
            ' Stepping back before the first page goes to the start of the last page. With 23
            ' participants and 10 cells, that is (22 \ 10) * 10 = 20.
            iStart = (((oList.Count - 1) \ (iRows * iColumns)) * (iRows * iColumns))
        End If
        iEnd = iStart + (iRows * iColumns) - 1
        Me.Refresh()
    End Sub

#End Region

    ''' <summary>
    ''' Raised by the list loaded in LoadParticipants, so participants added later still get a cell.
    ''' </summary>
    Private Sub oPartList_AddedParticipant(ByVal oPart As Lorvonia.TTSessionLibrary.TTParticipant) Handles oPartList.AddedParticipant
        AddParticipant(oPart)
    End Sub

    Private Sub pnlControls_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlControls.MouseEnter
        ' Shows the panel at full opacity right away. The timer's panel check keeps it there while
        ' the cursor stays inside.
        Me.MakeTransparent(1.0#)
    End Sub

    Private Sub btnBack_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.GotFocus
        ' Focus arriving on the back button is handed straight back to the form.
        Me.Focus()

    End Sub
End Class
