Imports Lorvonia.TTSessionLibrary

''' <summary>
''' Lists a participant's responses, offers the session's versions and previews the score for the
''' chosen one.
''' </summary>
Public Class frmValidateVersion
    Private oParticipant As TTParticipant

    Public Sub New(ByVal oPart As TTParticipant)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        oParticipant = oPart
        SetFormText()
        InitControls()

    End Sub

    Private Sub SetFormText()
        Me.Text = "DraleZa"
        Me.colQuestion.HeaderText = My.Resources.Main.Question
        Me.colResponse.HeaderText = My.Resources.Main.Response
        Me.btnOK.Text = My.Resources.Main.OK
        Me.btnCancel.Text = My.Resources.Main.btnCancel
        Me.lblPoints.Text = My.Resources.Main.PointsColon
        Me.lblPercentage.Text = My.Resources.Main.PercentageColon
    End Sub

    Private Sub InitControls()
        Dim sID As String = ""
        If oParticipant.FirstName <> "" Then sID &= oParticipant.FirstName & " "
        If oParticipant.LastName <> "" Then sID &= oParticipant.LastName
        If sID <> "" Then
            sID &= " " & DisplayString(My.Resources.Main.DeviceID_Paren, GetParticipantDeviceID(oParticipant))
        Else
            sID = DisplayString(My.Resources.Main.DeviceID_Paren, GetParticipantDeviceID(oParticipant))
        End If
        lblDescriptionMessage.Text = DisplayString("{1} has submitted an invalid version code ({2}). Select a valid version to re-align the responses to a valid version.", sID, InvalidVersionCodes(oParticipant.Responder.DeviceID))

        For Each version As TTVersion In m_oSession.Versions
            cboVersions.Items.Add(DisplayString(My.Resources.Main.VersionColonNumber, version.Code))
        Next

        ' Adds all empty rows in one call so the loop can fill them by index.
        Dim aResponses As List(Of String) = SentResponses()
        If aResponses.Count > 0 Then dgvResponses.Rows.Add(aResponses.Count)
        For i As Integer = 0 To aResponses.Count - 1
            dgvResponses.Rows(i).Cells(0).Value = (i + 1).ToString
            dgvResponses.Rows(i).Cells(1).Value = aResponses(i)
        Next
        ' OK stays disabled until a version is picked, because btnOK_Click reads SelectedItem,
        ' which is Nothing before any choice.
        btnOK.Enabled = False
    End Sub

    Private Sub cboVersions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboVersions.SelectedIndexChanged
        Dim sCode As String = cboVersions.SelectedItem.ToString
        ' The code is taken as the text after the last space, so the version label must end with
        ' the code, and a code that contains a space would be cut short.
        sCode = sCode.Substring(sCode.LastIndexOf(" ") + 1)
        PreviewScore(sCode)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim oResponses = SentResponses()

        Dim sCode As String = cboVersions.SelectedItem.ToString
        sCode = sCode.Substring(sCode.LastIndexOf(" ") + 1)

        ' The responses are scored under the chosen version and the test now counts as received.
        ApplyVersion(m_oSession, oParticipant.Responder.DeviceID, oResponses, sCode)
        m_oSession.MakeDirty()
        frmInvalidVersion.RemoveInvalid(oParticipant.Responder.DeviceID)
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub PreviewScore(ByVal Code As String)
        ' Scored on a copy of the session, so nothing changes before OK.
        Dim dPoints As Double = ApplyVersion(m_oSession.CopySession(), oParticipant.Responder.DeviceID, SentResponses(), Code).CalculatedPoints
        lblPointsData.Text = Math.Round(dPoints, 2)
        Dim version = m_oSession.Version(Code)
        ' Skips the division when the version carries no points. For example, 7 of 20 points shows
        ' "35%".
        If version.CalculatedPoints <> 0 Then
            lblPercentageData.Text = String.Concat(Math.Round((dPoints / version.CalculatedPoints) * 100, 2), "%")
        Else
            lblPercentageData.Text = "0%"
        End If
        btnOK.Enabled = True
    End Sub

    ''' <summary>
    ''' The answers of the participant's test in the order sent: ResponseDevices keeps the answers of
    ''' a test with an unknown version on the session's own questions, one per question.
    ''' </summary>
    Private Function SentResponses() As List(Of String)
        Dim aResponses As New List(Of String)
        For Each oQuestion As TTQuestion In m_oSession.Questions
            Dim oResponse As TTResponse = oParticipant.Responder(oQuestion.Key)
            aResponses.Add(If(oResponse Is Nothing, "", oResponse.RawResponse))
        Next
        Return aResponses
    End Function

    ''' <summary>
    ''' Scores the answers in oSession under the version with this code: they replace the device's
    ''' answers, its responder takes the version, and its participant's test counts as valid.
    ''' </summary>
    Private Shared Function ApplyVersion(ByVal oSession As TTSession, ByVal sDeviceID As String, ByVal aResponses As List(Of String), ByVal sCode As String) As TTParticipant
        Dim oVersion As TTVersion = oSession.Version(sCode)
        Dim oResponder As TTResponder = oSession.Responder(sDeviceID)
        oResponder.ClearResponses()
        oResponder.SetVersion(oVersion)
        For j As Integer = 0 To Math.Min(aResponses.Count, oVersion.QuestionCount) - 1
            If aResponses(j) <> "" Then oVersion.Questions(j).AddResponse(sDeviceID, aResponses(j), Now)
            oVersion.Questions(j).Score()
        Next
        Dim oPart As TTParticipant = oSession.ParticipantList.Participants(sDeviceID)
        oPart.ValidVersionRef = oVersion
        oPart.TestSubmitStatus = TTSubmitStatus.SubmitValid
        Return oPart
    End Function

End Class
