''' <summary>
''' Single shared always-on-top bar; all outside access goes through the shared methods, which reuse
''' one instance.
''' </summary>
Public Class frmDataSlicingBar

#Region "Private variables"
    ''' <summary>
    ''' Created lazily by ShowDemographic and kept after HideForm, so later calls reuse the same
    ''' window.
    ''' </summary>
    Private Shared oForm As frmDataSlicingBar 'Reference to the current form
    Private _Demo As Lorvonia.TTSessionLibrary.TTDemographic = Nothing 'Lorvonia.ttSessionLibrary.ttDemographic
    Private bSuppressDemographicChange As Boolean = False
#End Region

#Region "Events"
    ''' <summary>
    ''' Raised with Nothing when "None" is chosen. The timer throttles it to one change per second.
    ''' </summary>
    Public Shared Event DemographicChanged(ByVal oList As List(Of Lorvonia.TTSessionLibrary.TTParticipant))
#End Region

#Region "Shared Methods"
    ''' <summary>
    ''' Show or update the slice selector form
    ''' </summary>
    ''' <param name="oDemo">The Demographic object for the populated slices.</param>
    ''' <param name="Index"></param>
    ''' <remarks>Index is zero based.</remarks>
    Public Shared Sub ShowDemographic(ByVal oDemo As Lorvonia.TTSessionLibrary.TTDemographic, ByVal Index As Integer)

        'Create a new form if the form doesn't exist
        If oForm Is Nothing Then
            oForm = New frmDataSlicingBar
        End If

        'Set demographic info
        oForm._Demo = oDemo

        'Position this form on the top of the screen
        Dim s As Screen = Screen.PrimaryScreen

        oForm.Top = s.WorkingArea.Top
        ' Centres on the primary working area. For example, width 1920 at left 0 with a 350 wide
        ' bar gives Left 785.
        oForm.Left = CInt((s.WorkingArea.Width() - oForm.Width) / 2 + s.WorkingArea.Left)

        ' If the bar overlaps m_ofrmMain vertically, it is moved beside it. The check looks at one
        ' edge at a time, so a bar wider than m_ofrmMain on both sides stays put.
        If m_ofrmMain.Top < oForm.Bottom AndAlso m_ofrmMain.Bottom > oForm.Top Then

            If oForm.Left > m_ofrmMain.Left AndAlso oForm.Left < m_ofrmMain.Right Then
                oForm.Left = m_ofrmMain.Right
            ElseIf oForm.Right < m_ofrmMain.Right AndAlso oForm.Right > m_ofrmMain.Left Then
                oForm.Left = m_ofrmMain.Left - oForm.Width
            End If

        End If
        ' Clears and refills the list, so it must run before the index is set.
        oForm.bSuppressDemographicChange = True
        oForm.PopulateDemographics(oForm._Demo)
        oForm.bSuppressDemographicChange = False

        ' Item 0 is "None", so Index -1 selects None. An index past the last group throws.
        oForm.cboDemographic.SelectedIndex = Index + 1
        Application.DoEvents()

        oForm.bSuppressDemographicChange = False
        oForm.Show()

    End Sub

    ''' <summary>
    ''' Simulate a keypress on the slice selector
    ''' </summary>
    ''' <param name="sKey">The key to respond to.</param>
    ''' <remarks>Expected values are N for None, G for Next (or the first one),
    ''' and the numbers 2-9 (and up) for the slices</remarks>
    Public Shared Sub Keystoke(ByVal sKey As String)
        If oForm Is Nothing Then Exit Sub
        If oForm.IsDisposed Then Exit Sub

        If Not oForm.Visible Then Exit Sub

        ' Only N and G are case-insensitive. Anything else must be a number, optionally after an
        ' uppercase D, or CInt throws.
        Select Case LCase(sKey)
            Case "n"
                'Set to the first value
                oForm.cboDemographic.SelectedIndex = 0

            Case "g"
                'Set to the next value
                Dim iNext As Integer = oForm.cboDemographic.SelectedIndex + 1
                ' After the last group the selection wraps back to "None".
                If oForm.cboDemographic.Items.Count > iNext Then
                    oForm.cboDemographic.SelectedIndex = iNext
                Else
                    'Go back to "None"
                    oForm.cboDemographic.SelectedIndex = 0
                End If

            Case Else
                'Go to a particular value
                If sKey.StartsWith("D") Then
                    sKey = sKey.Substring(1)
                End If
                Dim i As Integer = CInt(sKey)
                ' The item index equals the group number because of the leading "None" item, so 1
                ' to GroupCount are accepted.
                If i <= oForm._Demo.GroupCount Then oForm.cboDemographic.SelectedIndex = i

        End Select

    End Sub

    ''' <summary>
    ''' Hide the slice selector form
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub HideForm()
        If oForm IsNot Nothing Then
            If Not oForm.IsDisposed Then oForm.Hide()
        End If
    End Sub
#End Region

#Region "Win32 Properties - Do not steal activate"
    Private Const WS_EX_NOACTIVATE As Integer = &H8000000
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim Params As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' WS_EX_NOACTIVATE keeps clicks on the bar from activating it, so the presentation
            ' window keeps focus.
            Params.ExStyle = Params.ExStyle Or WS_EX_NOACTIVATE
            Return Params
        End Get
    End Property
#End Region

#Region "Utility Properties"
    Private ReadOnly Property Participants() As List(Of Lorvonia.TTSessionLibrary.TTParticipant)
        Get
            If cboDemographic.SelectedIndex < 1 Then
                Return Nothing
            Else
                Return _Demo.GroupList(cboDemographic.SelectedIndex - 1)
            End If
        End Get
    End Property
#End Region

#Region "Utility Methods"
    ''' <summary>
    ''' Add all the unique demographic categories and groups to the empty combobox.
    ''' We only add the first dimension
    ''' </summary>
    ''' <param name="oDemo">Demographic object containing the groups</param>
    ''' <remarks></remarks>
    Private Sub PopulateDemographics(ByVal oDemo As Lorvonia.TTSessionLibrary.TTDemographic)
        Dim i As Integer, sGroupName As String = ""
        cboDemographic.Items.Clear()
        cboDemographic.Items.Add("None")
        For i = 0 To oDemo.GroupCount - 1
            sGroupName = oDemo.GroupName(i)
            ' A 40 character name becomes its first 28 characters plus "...", which is 31 in all.
            If sGroupName.Length > 28 Then sGroupName = sGroupName.Substring(0, 28) & "..." 'Truncate this item to 28 characters
            cboDemographic.Items.Add(sGroupName)
        Next
    End Sub

    Private LastDemographic As List(Of Lorvonia.TTSessionLibrary.TTParticipant) = Nothing
    Private NextDemographic As List(Of Lorvonia.TTSessionLibrary.TTParticipant) = Nothing

    ''' <summary>
    ''' The first change raises the event at once and starts the 1 s timer. Changes made while it
    ''' runs only overwrite NextDemographic, and the tick applies the latest one. For example,
    ''' pressing G three times quickly raises group 1 now and group 3 a second later.
    ''' </summary>
    Private Sub DisplaySlice(ByVal oNew As List(Of Lorvonia.TTSessionLibrary.TTParticipant))

        If tmrUpdate.Enabled Then
            NextDemographic = oNew
        Else
            ' This is a reference comparison, so reselecting the same group list raises nothing.
            If LastDemographic IsNot oNew Then
                tmrUpdate.Start()
                LastDemographic = oNew
                RaiseEvent DemographicChanged(oNew)
            End If
            ' Resets the pending value, so a tick with no newer choice raises nothing and leaves
            ' the timer off.
            NextDemographic = LastDemographic
        End If


    End Sub

    Private oCurrentHandle As IntPtr

#End Region

#Region "Utility Events"
    Private Sub cboDemographic_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDemographic.DropDown
        ' Opening the list activates this window, so the previous foreground window is remembered
        ' and restored when the list closes.
        oCurrentHandle = WindowsAPI.GetForegroundWindow()
    End Sub

    Private Sub cboDemographic_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDemographic.DropDownClosed
        Call WindowsAPI.SetForegroundWindow(oCurrentHandle)
    End Sub

    Private Sub cboDemographic_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDemographic.SelectedIndexChanged
        If bSuppressDemographicChange Then Exit Sub
        If cboDemographic.SelectedIndex < 1 Then
            DisplaySlice(Nothing)
        Else
            DisplaySlice(_Demo.GroupList(cboDemographic.SelectedIndex - 1))
        End If

    End Sub
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Private so the only instance is the shared one.
    ''' </summary>
    Private Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "Button events"
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Hides instead of closing, so the shared instance survives. Keystoke ignores keys while
        ' the bar is hidden.
        HideForm()
    End Sub
#End Region

#Region "Update Timer Event"

    Private Sub tmrUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUpdate.Tick
        ' Must be disabled first, because DisplaySlice only queues the value while the timer is
        ' enabled.
        tmrUpdate.Enabled = False
        DisplaySlice(NextDemographic)
    End Sub
#End Region

End Class
