Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Lorvonia.TTSessionLibrary
Imports Xunit

''' <summary>
''' The response grid window: cells coloured by response, paging, font size written back to the
''' chosen settings set.
''' </summary>
Public Class ResponseGridTests

    ''' <summary>Settings as the polling programs hand them in (their settings class implements this later).</summary>
    Private Class GridSettings
        Implements iTTGridSettings
        ''' <summary>
        ''' Two parallel settings sets, ZENRODOR and TP, with the same cell colours but different
        ''' font sizes (20 and 12), so a test can tell which set the form reads and writes.
        ''' </summary>
        Property AWResponseGrid As Boolean Implements iTTGridSettings.AWResponseGrid
        Property ZENRODORResponseGridType As TTQuestion.eResponseGrid Implements iTTGridSettings.ZENRODORResponseGridType
        Property ZENRODORRotationTime As Integer = 600 Implements iTTGridSettings.ZENRODORRotationTime
        Property ZENRODORFontSize As Integer = 20 Implements iTTGridSettings.ZENRODORFontSize
        Property ZENRODORCellColor1 As Color = Color.LightGray Implements iTTGridSettings.ZENRODORCellColor1
        Property ZENRODORCellColor2 As Color = Color.Green Implements iTTGridSettings.ZENRODORCellColor2
        Property ZENRODORCellColor3 As Color = Color.Blue Implements iTTGridSettings.ZENRODORCellColor3
        Property ZENRODORCellColor4 As Color = Color.Red Implements iTTGridSettings.ZENRODORCellColor4
        Property ZENRODORCellText As iTTGridSettings.eCellText Implements iTTGridSettings.ZENRODORCellText
        Property TPResponseGrid As Boolean Implements iTTGridSettings.TPResponseGrid
        Property TPResponseGridType As TTQuestion.eResponseGrid Implements iTTGridSettings.TPResponseGridType
        Property TPRotationTime As Integer = 600 Implements iTTGridSettings.TPRotationTime
        Property TPFontSize As Integer = 12 Implements iTTGridSettings.TPFontSize
        Property TPCellColor1 As Color = Color.LightGray Implements iTTGridSettings.TPCellColor1
        Property TPCellColor2 As Color = Color.Green Implements iTTGridSettings.TPCellColor2
        Property TPCellColor3 As Color = Color.Blue Implements iTTGridSettings.TPCellColor3
        Property TPCellColor4 As Color = Color.Red Implements iTTGridSettings.TPCellColor4
        Property TPCellText As iTTGridSettings.eCellText Implements iTTGridSettings.TPCellText
        ''' <summary>
        ''' Both location hooks do nothing here, so no window position is read or stored during a
        ''' test.
        ''' </summary>
        Sub SaveFormLocation(oForm As Form) Implements iTTGridSettings.SaveFormLocation
        End Sub
        Sub LoadFormLocation(oForm As Form) Implements iTTGridSettings.LoadFormLocation
        End Sub
    End Class

    ''' <summary>
    ''' Builds n participants named P1 to Pn with device IDs "1" to "n", in that order, so
    ''' participant 0 fills the grid's first cell.
    ''' </summary>
    Private Shared Function Participants(n As Integer) As TTParticipantList
        Dim l As New TTParticipantList()
        For i = 1 To n
            Dim p = l.AddParticipant()
            p.FirstName = "P" & i
            p.AssignDeviceID(CStr(i))
        Next
        Return l
    End Function

    ''' <summary>Colour of the first cell (top left) as the form paints it.</summary>
    Private Shared Function FirstCell(f As Form) As Color
        ' The form is painted into an off-screen bitmap the size of its client area by calling the
        ' protected OnPaint through reflection, so the window never has to be shown; pixel (5, 5)
        ' sits inside the top-left cell.
        Using bmp As New Bitmap(f.ClientSize.Width, f.ClientSize.Height)
            Using g = Graphics.FromImage(bmp)
                GetType(Form).GetMethod("OnPaint", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {New PaintEventArgs(g, New Rectangle(Point.Empty, bmp.Size))})
            End Using
            Return Color.FromArgb(bmp.GetPixel(5, 5).ToArgb())
        End Using
    End Function

    ''' <summary>
    ''' Takes the first control with that name anywhere in the form's tree and raises its protected
    ''' OnClick, so the button's click handler runs without mouse input.
    ''' </summary>
    Private Shared Sub Click(f As Form, name As String)
        Dim b = f.Controls.Find(name, True)(0)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(b, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub Toggle_ColoursTheRespondersCell_AndNonresponseGridBlanksIt()
        Dim l = Participants(3)
        Using f As New frmResponseGrid(New GridSettings(), frmResponseGrid.TTSettingsType.ZENRODOR)
            f.LoadParticipants(l)
            Assert.Equal(Color.LightGray.ToArgb(), FirstCell(f).ToArgb())
            ' With these settings, response "1" shows CellColor2 (green), "2" shows CellColor3
            ' (blue) and Nothing returns to CellColor1 (light grey).
            f.Toggle(l.Participants(0).Key, "1")
            Assert.Equal(Color.Green.ToArgb(), FirstCell(f).ToArgb())
            f.Toggle(l.Participants(0).Key, "2")
            Assert.Equal(Color.Blue.ToArgb(), FirstCell(f).ToArgb())
            f.Toggle(l.Participants(0).Key, Nothing)
            Assert.Equal(Color.LightGray.ToArgb(), FirstCell(f).ToArgb())

            f.Toggle(l.Participants(0).Key, "1")
            ' In the non-response grid a cell that has responded paints white, not any of the
            ' settings colours.
            f.ResponseGridType = TTQuestion.eResponseGrid.NonResponseGrid
            Assert.Equal(Color.White.ToArgb(), FirstCell(f).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub Paging_MovesThroughPagesAndWrapsBothWays()
        ' 200 participants fill more than one page; only participant 0 is green, so a green first
        ' cell means the first page is showing.
        Dim l = Participants(200)
        Using f As New frmResponseGrid(New GridSettings(), frmResponseGrid.TTSettingsType.ZENRODOR)
            f.LoadParticipants(l)
            f.Toggle(l.Participants(0).Key, "1")
            Assert.Equal(Color.Green.ToArgb(), FirstCell(f).ToArgb())

            Click(f, "btnForward")
            Assert.Equal(Color.LightGray.ToArgb(), FirstCell(f).ToArgb())
            ' The first forward click already left page 1, so the count starts at 1 and ends equal
            ' to the number of pages once the wrap brings green back; the cap of 200 stops the
            ' loop if paging never wraps.
            Dim pages = 1
            Do Until FirstCell(f).ToArgb() = Color.Green.ToArgb() OrElse pages > 200
                Click(f, "btnForward")
                pages += 1
            Loop
            Assert.InRange(pages, 2, 200)

            ' Back from the first page wraps to the last, whose first cell is grey; one forward
            ' click from there returns to the green first page.
            Click(f, "btnBack")     ' from the first page to the last
            Assert.Equal(Color.LightGray.ToArgb(), FirstCell(f).ToArgb())
            Click(f, "btnForward")  ' and on past the last back to the first
            Assert.Equal(Color.Green.ToArgb(), FirstCell(f).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub FontSize_IsWrittenToTheChosenSettingsSet()
        Dim s As New GridSettings()
        ' The TP set is chosen, so one click on the larger button raises TPFontSize by one step,
        ' from 12 to 13, and leaves the ZENRODOR size at 20.
        Using f As New frmResponseGrid(s, frmResponseGrid.TTSettingsType.TP)
            Click(f, "btnLarger")
            Assert.Equal(13, s.TPFontSize)
            Assert.Equal(20, s.ZENRODORFontSize)
        End Using
    End Sub

End Class
