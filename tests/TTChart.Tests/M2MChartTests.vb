Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports Lorvonia.TTSessionLibrary
Imports TTChart
Imports Xunit

''' <summary>
''' The moment-to-moment chart: Init plots the average rating of each period for all participants,
''' and a colour combo adds the line of one team.
''' </summary>
Public Class M2MChartTests

    ''' <summary>
    ''' The most pixels of the colour in one row, over the rows y-1 to y+1 of the line chart's drawing.
    ''' </summary>
    Private Shared Function PixelsNearRow(line As TTSimpleLineChart, c As Color, y As Integer) As Integer
        Dim bmp As Bitmap = line.BackgroundImage
        Dim best = 0
        For row = Math.Max(0, y - 1) To Math.Min(bmp.Height - 1, y + 1)
            Dim n = 0
            For x = 0 To bmp.Width - 1
                If bmp.GetPixel(x, row).ToArgb() = c.ToArgb() Then n += 1
            Next
            best = Math.Max(best, n)
        Next
        Return best
    End Function

    <Fact>
    Public Sub Init_PlotsTheAverageOfEachPeriod_AndATeamComboAddsThatTeamsLine()
        Dim l As New TTParticipantList()
        Dim team = l.AddGroupHeader("Team", True)
        team.AddChoice("North") : team.AddChoice("South")
        For Each p In {({"1", "North"}), ({"2", "North"}), ({"3", "South"})}
            Dim oPart = l.AddParticipant()
            oPart.AssignDeviceID(p(0))
            oPart.Header("Team") = p(1)
        Next
        Dim s As New TTSession(TTSessionType.DraleZa)
        s.ApplyParticipantList(l)
        Dim q As M2MQuestion = CType(s.AddQuestion(eQuestionType.M2M), M2MQuestion)
        q.PeriodLength = 1000
        q.StartTime = Now.AddSeconds(-20)
        q.AddResponse("1", "1", q.StartTime)
        q.AddResponse("2", "1", q.StartTime)
        q.AddResponse("3", "5", q.StartTime)

        Using chart As New TTM2MChart()
            chart.Init(q)
            Dim line = chart.Controls.OfType(Of TTSimpleLineChart)().Single()
            Dim h = line.Height
            ' Ratings 1 to 5 span the height below a 5 pixel margin: "All" averages 7/3, a third of
            ' the way up.
            Assert.True(PixelsNearRow(line, Color.Blue, h - (h - 5) \ 3) > 0.9 * line.Width)

            ' Team South answered 5: the red combo draws its line along the top (one pixel below the
            ' margin, as the second line is offset by one).
            CType(chart.Controls.Find("cboRed", True)(0), ComboBox).SelectedItem = "South"
            Assert.True(PixelsNearRow(line, Color.Red, 6) > 0.9 * line.Width)
        End Using
    End Sub

    <Fact>
    Public Sub LeftClickOnTheLineChart_TagsThePeriodUnderThePointer()
        Using f As New Form With {.ClientSize = New Size(640, 300)}
            Dim line As New TTSimpleLineChart With {.Dock = DockStyle.Fill}
            f.Controls.Add(line)
            f.Show()
            ' 200 points with 60 shown over 640 pixels: the chart shows the last 60 periods, and its middle is period 170.
            line.AddDataSet("Blue", Enumerable.Repeat(3.0, 200).ToList(), Color.Blue, 5, 1)
            Dim tagged As Integer = -1
            AddHandler line.TagAdded, Sub(name, period) tagged = period
            Cursor.Position = line.PointToScreen(New Point(320, 10))
            Application.DoEvents()
            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(line, {New MouseEventArgs(MouseButtons.Left, 1, 320, 10, 0)})
            Assert.Equal(170, tagged)
        End Using
    End Sub

    <Fact>
    Public Sub ALineChartOfZeros_DrawsItsLineAlongTheBottom()
        Using f As New Form With {.ClientSize = New Size(640, 300)}
            Dim line As New TTSimpleLineChart With {.Dock = DockStyle.Fill}
            f.Controls.Add(line)
            f.Show()
            line.AddDataSet("Blue", Enumerable.Repeat(0.0, 10).ToList(), Color.Blue)
            Assert.True(PixelsNearRow(line, Color.Blue, line.Height - 1) > 0.9 * line.Width)
        End Using
    End Sub

End Class
