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


        For Each version As TTVersion In m_oSession.Versions
            cboVersions.Items.Add(DisplayString(My.Resources.Main.VersionColonNumber, version.Code))
        Next

        ' Adds all empty rows in one call so the loop can fill them by index.
        dgvResponses.Rows.Add(oParticipant.ResponseCount)
        For i As Integer = 0 To oParticipant.ResponseCount - 1
            dgvResponses.Rows(i).Cells(0).Value = (i + 1).ToString
            dgvResponses.Rows(i).Cells(1).Value = oParticipant.Responses(i).Response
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
        Dim oResponses = New List(Of String)

        Dim sCode As String = cboVersions.SelectedItem.ToString
        sCode = sCode.Substring(sCode.LastIndexOf(" ") + 1)

        'Loop through each response that the user needs to validate
        For Each Response As TTResponse In oParticipant.Responses
            oResponses.Add(Response.Response)
        Next

        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub PreviewScore(ByVal Code As String)
        Dim dPoints As Double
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

End Class
