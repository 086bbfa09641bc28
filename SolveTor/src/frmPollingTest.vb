' A test window receives polling responses and feedback and lists the latest report from each
' device in a list view, one row per device. Response and Feedback normalize the device ID, then
' either update that device's existing row, found through a sorted dictionary keyed by the ID, or
' add a new row and register it in the dictionary, so the two stay in step. Loading the form
' raises StartPolling and closing it raises EndPolling. Clicking a column header sorts the rows
' once with a nested comparer.
Imports Lorvonia.TTResponseSources
Imports Lorvonia.TTSessionLibrary

Public Class frmPollingTest
    Implements Lorvonia.TTResponseSources.iTTPollingObject

    ''' <summary>
    ''' Maps each normalized device ID to its list view row; its Count is the number of distinct
    ''' devices, shown in the first column header.
    ''' </summary>
    Private oList As New SortedList(Of String, System.Windows.Forms.ListViewItem)

    Public Event EndPolling() Implements Lorvonia.TTResponseSources.iTTPollingObject.EndPolling
    Public Event StartPolling() Implements Lorvonia.TTResponseSources.iTTPollingObject.StartPolling

    Public ReadOnly Property Answer(ByVal Index As Integer) As String Implements Lorvonia.TTResponseSources.iTTPollingObject.Answer
        Get
            ' Answer labels are 1-based numbers turned into text, so index 0 gives "1" and index 9
            ' gives "10".
            Return Index + 1
        End Get
    End Property

    Public ReadOnly Property AnswerCount() As Integer Implements Lorvonia.TTResponseSources.iTTPollingObject.AnswerCount
        Get
            ' A fixed set of ten answers, matching the labels "1" to "10" from Answer.
            Return 10
        End Get
    End Property

    Public Property BulletStyle() As eBulletStyle Implements Lorvonia.TTResponseSources.iTTPollingObject.BulletStyle
        Get
            Return eBulletStyle.Normal
        End Get
        Set(ByVal Value As eBulletStyle)

        End Set
    End Property

    Public Sub Feedback(ByVal Source As String, ByVal DeviceID As String, ByVal Feedback As String) Implements Lorvonia.TTResponseSources.iTTPollingObject.Feedback

        ' The ID goes through Common.LTrimZeros before the lookup, so the dictionary key and the
        ' row label use the same form.
        DeviceID = Common.LTrimZeros(DeviceID)

        Dim olvw As ListViewItem

        If oList.ContainsKey(DeviceID) Then

            olvw = oList.Item(DeviceID)

            ' Sub-item 1 holds the source and sub-item 2 the text; a new report overwrites the old
            ' one, so the row shows only the latest.
            olvw.SubItems.Item(1).Text = Source
            olvw.SubItems.Item(2).Text = Feedback

        Else

            ' Sub-items are added in column order, so they land at the indices 1 and 2 that the
            ' update branch writes to.
            olvw = lstvPollingTest.Items.Add(DeviceID)
            olvw.SubItems.Add(Source)
            olvw.SubItems.Add(Feedback)

            oList.Add(DeviceID, olvw)

        End If

        olvw.Selected = True
        olvw.EnsureVisible()

        ' The header shows the device count; with three devices it reads "Device ID (3)".
        lstvPollingTest.Columns(0).Text = "Device ID (" & oList.Count & ")"

    End Sub

    ''' <summary>
    ''' IsPolling reports True at all times and discards any value assigned to it.
    ''' </summary>
    Public Property IsPolling() As Boolean Implements Lorvonia.TTResponseSources.iTTPollingObject.IsPolling
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Response writes into the same column as Feedback, so a device's row shows whichever of the
    ''' two arrived last.
    ''' </summary>
    Public Sub Response(ByVal Source As String, ByVal DeviceID As String, ByVal Response As String) Implements Lorvonia.TTResponseSources.iTTPollingObject.Response

        DeviceID = Common.LTrimZeros(DeviceID)

        Dim olvw As ListViewItem

        If oList.ContainsKey(DeviceID) Then

            olvw = oList.Item(DeviceID)

            olvw.SubItems.Item(1).Text = Source
            olvw.SubItems.Item(2).Text = Response

        Else

            olvw = lstvPollingTest.Items.Add(DeviceID)
            olvw.SubItems.Add(Source)
            olvw.SubItems.Add(Response)

            oList.Add(DeviceID, olvw)

        End If

        olvw.Selected = True
        olvw.EnsureVisible()

        lstvPollingTest.Columns(0).Text = "Device ID (" & oList.Count & ")"

    End Sub

    Public ReadOnly Property Title() As String Implements Lorvonia.TTResponseSources.iTTPollingObject.Title
        Get
            Return "Polling Test"
        End Get
    End Property

    Private Sub frmPollingTest_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        RaiseEvent EndPolling()

    End Sub

    Private Sub frmPollingTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        RaiseEvent StartPolling()

        ' TopMost keeps the test window above other windows while polling runs.
        Me.TopMost = True
        Me.BringToFront()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    Private oSorter As New PollingTestSorter

    Private Class PollingTestSorter
        Implements System.Collections.IComparer

        Public Enum ePollingTestSort

            None = -1
            DeviceID = 0
            Source = 1
            Response = 2

        End Enum

        Private _CompareType As ePollingTestSort = ePollingTestSort.None

        Public Property CompareType() As ePollingTestSort
            Get
                Return _CompareType
            End Get
            Set(ByVal value As ePollingTestSort)
                _CompareType = value
            End Set
        End Property

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

            Dim oxLVI As ListViewItem = CType(x, ListViewItem)
            Dim oyLVI As ListViewItem = CType(y, ListViewItem)
            Dim lResult As Integer = 0

            'note .net compare = vb6 comparestring
            Select Case _CompareType

                Case ePollingTestSort.DeviceID
                    ' Device IDs compare as text, so "10" sorts before "9".
                    Return String.Compare(oxLVI.SubItems(0).Text, oyLVI.SubItems(0).Text)

                Case ePollingTestSort.Source
                    lResult = String.Compare(oxLVI.SubItems(1).Text, oyLVI.SubItems(1).Text)

                Case ePollingTestSort.Response
                    lResult = String.Compare(oxLVI.SubItems(2).Text, oyLVI.SubItems(2).Text)

                Case Else

                    ' With no sort column chosen, every pair compares as equal.
                    Return 0

            End Select

            ' Ties on Source or Response fall back to the device ID, so equal rows end up ordered
            ' by ID.
            If lResult = 0 Then

                Return String.Compare(oxLVI.SubItems(0).Text, oyLVI.SubItems(0).Text)

            Else

                Return lResult

            End If

        End Function

    End Class

    Private Sub lstvPollingTest_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstvPollingTest.ColumnClick

        ' The sorter is attached only for this one Sort call and detached afterwards, so rows
        ' added later are appended at the end without re-sorting.
        lstvPollingTest.ListViewItemSorter = oSorter

        lstvPollingTest.Sorting = SortOrder.Ascending

        Select Case e.Column

            Case 0

                oSorter.CompareType = PollingTestSorter.ePollingTestSort.DeviceID

            Case 1

                oSorter.CompareType = PollingTestSorter.ePollingTestSort.Source

            Case 2

                oSorter.CompareType = PollingTestSorter.ePollingTestSort.Response

            Case Else

                oSorter.CompareType = PollingTestSorter.ePollingTestSort.None
                lstvPollingTest.Sorting = SortOrder.None

        End Select

        lstvPollingTest.Sort()

        lstvPollingTest.ListViewItemSorter = Nothing

    End Sub

    ''' <summary>
    ''' Device changes need no handling here.
    ''' </summary>
    Sub DevicesChanged(ByVal oResponseSource As Lorvonia.TTResponseSources.TTResponseSource) Implements Lorvonia.TTResponseSources.iTTPollingObject.DevicesChanged

    End Sub
End Class
