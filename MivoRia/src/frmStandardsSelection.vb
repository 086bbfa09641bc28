Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Collections.Generic

''' <summary>
''' Lists each standard as a checkbox in pnlStandards. An entry is checked when it is already
''' downloaded and enabled when the standards web service offers it. On Done, the form downloads and
''' extracts newly checked standards, deletes unchecked ones from disk and from
''' g_DownloadedStandards, then calls WriteStandardsXML. When the settings flags allow, it also
''' offers or performs updates for installed standards that the service reports as newer.
''' </summary>
Public Class frmStandardsSelection
#Region " Variables "

    ''' <summary>
    ''' Service endpoint read once from application settings. Each StandardsDownload instance
    ''' created in this form (availability check, add/remove, updates) is pointed at it before any
    ''' call.
    ''' </summary>
    Private m_sStandardsURL As String = My.MySettings.Default.MivoRia_WSStandards_StandardsDownload
    ''' <summary>
    ''' Maps each upper-cased state code to the update date the service reported. Only
    ''' CheckAvailableStandards fills it, in the constructor. AddRemoveStandards,
    ''' CheckForStandardUpdates and UpdateStandards read it afterwards, so they see no dates if the
    ''' service call failed.
    ''' </summary>
    Private dStandardUpdateDates As New Dictionary(Of String, DateTime)

#End Region

#Region " Form Loading "

    ''' <summary>
    ''' The order of calls matters. LoadStandards fills g_DownloadedStandards and checks boxes.
    ''' CheckAvailableStandards fills dStandardUpdateDates and enables boxes.
    ''' CheckForStandardUpdates compares those two sources, so it must run last, and only if
    ''' prompting or automatic updating is switched on.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        Dim iLoadNotice As Integer
        ' The progress notice stays up for the whole load, including any update prompt or update
        ' run, and its handle is used to stop it afterwards.
        With CYVIRO.frmProgress.GetForm
            iLoadNotice = .StartProgress("Retrieving Standards Information...", True, False)

            Me.LoadStandards()
            Me.CheckAvailableStandards()

            If g_PromptForStandardUpdate Or g_AutomaticallyUpdateStandards Then
                Me.CheckForStandardUpdates()
            End If

            .StopProgress(iLoadNotice)
        End With

    End Sub

#End Region

#Region " Select/Deselect index "

    ''' <summary>
    ''' Checks every enabled checkbox that sits directly in pnlStandards. Disabled boxes (standards
    ''' the service did not offer) keep their state, so Select All never queues something that
    ''' cannot be downloaded.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Dim oCheckbox As CheckBox
        Dim oItem As Control

        For Each oItem In pnlStandards.Controls
            ' Exact type comparison, so a control derived from CheckBox would be skipped here,
            ' unlike a TypeOf test.
            If oItem.GetType Is GetType(CheckBox) Then
                If oItem.Enabled Then
                    oCheckbox = DirectCast(oItem, CheckBox)

                    oCheckbox.Checked = True
                End If
            End If
        Next

        oItem = Nothing
        oCheckbox = Nothing
    End Sub

    ''' <summary>
    ''' Unchecks only enabled boxes. A disabled, checked standard (installed but not currently
    ''' offered) therefore stays installed after Deselect All and Done.
    ''' </summary>
    Private Sub btnDeselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeselectAll.Click
        Dim oCheckbox As CheckBox
        Dim oItem As Control

        For Each oItem In pnlStandards.Controls
            If oItem.GetType Is GetType(CheckBox) Then
                If oItem.Enabled Then
                    oCheckbox = DirectCast(oItem, CheckBox)

                    oCheckbox.Checked = False
                End If
            End If
        Next

        oItem = Nothing
        oCheckbox = Nothing
    End Sub

#End Region

#Region " Closing the form "

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The buttons are disabled while AddRemoveStandards runs so the user cannot start a second
    ''' pass or cancel midway. The form closes only when every needed download succeeded. After a
    ''' connection failure it stays open so the user can retry.
    ''' </summary>
    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        Dim bExit As Boolean = False

        Me.SetButtonState(False)
        bExit = Me.AddRemoveStandards
        Me.SetButtonState(True)

        If bExit Then Me.Close()
    End Sub

    ''' <summary>
    ''' Shared by Done and by CheckAvailableStandards. The latter turns every button off, Cancel
    ''' included, when the service cannot be reached.
    ''' </summary>
    Private Sub SetButtonState(ByVal enabled As Boolean)
        btnSelectAll.Enabled = enabled
        btnDeselectAll.Enabled = enabled
        btnCancel.Enabled = enabled
        btnDone.Enabled = enabled
    End Sub

#End Region

#Region " Checking available Standards from the Web Service "

    ''' <summary>
    ''' Asks the service which standards exist and records each one's update date. It enables the
    ''' checkbox for every code that the Select Case maps to a control. Codes with no matching
    ''' checkbox are still stored in dStandardUpdateDates but show nothing.
    ''' </summary>
    Private Sub CheckAvailableStandards()
        Dim iIndex As Integer
        Dim arrStandards() As WSStandards.SelnoNor

        Dim oStandardsService As New WSStandards.StandardsDownload

        Try
            oStandardsService.Url = m_sStandardsURL
            ' A single web call. Any failure here, or later in the loop, goes to the Catch below.
            arrStandards = oStandardsService.AvailableStandards
            For iIndex = 0 To arrStandards.Length - 1
                ' Dictionary.Add throws if the service returns the same code twice. That lands in
                ' the Catch, leaving the dates and boxes gathered so far and disabling the
                ' buttons.
                dStandardUpdateDates.Add(arrStandards(iIndex).StateCode.ToUpper, arrStandards(iIndex).UpdateDate)
                ' The code-to-checkbox table here must stay in step with the ones in LoadStandards
                ' and AddRemoveStandards. A code added in one place but not the others will show,
                ' check or download inconsistently.
                Select Case arrStandards(iIndex).StateCode.ToUpper
                    Case "CC"
                        Me.chkCommonCore.Enabled = True
                    Case "AL"
                        Me.chkAlabama.Enabled = True
                    Case "AK"
                        Me.chkAlaska.Enabled = True
                    Case "AZ"
                        Me.chkArizona.Enabled = True
                    Case "AR"
                        Me.chkArkansas.Enabled = True
                    Case "AU"
                        Me.chkAustralia.Enabled = True
                    Case "CA"
                        Me.chkCalifornia.Enabled = True
                    Case "CN"
                        Me.chkCanada.Enabled = True
                    Case "CO"
                        Me.chkColorado.Enabled = True
                    Case "CT"
                        Me.chkConnecticut.Enabled = True
                    Case "DC"
                        Me.chkDC.Enabled = True
                    Case "DE"
                        Me.chkDelaware.Enabled = True
                    Case "FL"
                        Me.chkFlorida.Enabled = True
                    Case "GA"
                        Me.chkGeorgia.Enabled = True
                    Case "HI"
                        Me.chkHawaii.Enabled = True
                    Case "ID"
                        Me.chkIdaho.Enabled = True
                    Case "IL"
                        Me.chkIllinois.Enabled = True
                    Case "IN"
                        Me.chkIndiana.Enabled = True
                    Case "IE"
                        Me.chkIreland.Enabled = True
                    Case "KS"
                        Me.chkKansas.Enabled = True
                    Case "KY"
                        Me.chkKentucky.Enabled = True
                    Case "LA"
                        Me.chkLouisiana.Enabled = True
                    Case "ME"
                        Me.chkMaine.Enabled = True
                    Case "MD"
                        Me.chkMaryland.Enabled = True
                    Case "MA"
                        Me.chkMassachusetts.Enabled = True
                    Case "MI"
                        Me.chkMichigan.Enabled = True
                    Case "MN"
                        Me.chkMinnesota.Enabled = True
                    Case "MS"
                        Me.chkMississippi.Enabled = True
                    Case "MO"
                        Me.chkMissouri.Enabled = True
                    Case "MT"
                        Me.chkMontana.Enabled = True
                    Case "NE"
                        Me.chkNebraska.Enabled = True
                    Case "NV"
                        Me.chkNevada.Enabled = True
                    Case "NH"
                        Me.chkNewHampshire.Enabled = True
                    Case "NJ"
                        Me.chkNewJersey.Enabled = True
                    Case "NM"
                        Me.chkNewMexico.Enabled = True
                    Case "NY"
                        Me.chkNewYork.Enabled = True
                    Case "NC"
                        Me.chkNorthCarolina.Enabled = True
                    Case "ND"
                        Me.chkNorthDakota.Enabled = True
                    Case "OH"
                        Me.chkOhio.Enabled = True
                    Case "OK"
                        Me.chkOklahoma.Enabled = True
                    Case "OR"
                        Me.chkOregon.Enabled = True
                    Case "PA"
                        Me.chkPennsylvania.Enabled = True
                    Case "RI"
                        Me.chkRhodeIsland.Enabled = True
                    Case "SC"
                        Me.chkSouthCarolina.Enabled = True
                    Case "SD"
                        Me.chkSouthDakota.Enabled = True
                    Case "TN"
                        Me.chkTennessee.Enabled = True
                    Case "TX"
                        Me.chkTexas.Enabled = True
                    Case "UK"
                        Me.chkUnitedKingdom.Enabled = True
                    Case "UT"
                        Me.chkUtah.Enabled = True
                    Case "VT"
                        Me.chkVermont.Enabled = True
                    Case "VA"
                        Me.chkVirginia.Enabled = True
                    Case "WA"
                        Me.chkWashington.Enabled = True
                    Case "WV"
                        Me.chkWestVirginia.Enabled = True
                    Case "WI"
                        Me.chkWisconsin.Enabled = True
                    Case "WY"
                        Me.chkWyoming.Enabled = True
                End Select
            Next iIndex
        Catch ex As Exception
            ' Any exception, not only a network failure, shows this connection message. The
            ' buttons are then disabled, which leaves closing the window as the only way out.
            CYVIRO.DradaVan.ShowForm("The Internet connection was lost. Please try again.", MsgBoxStyle.Exclamation, "DraleZa", Nothing, "OK")
            Me.SetButtonState(False)
        End Try

        oStandardsService = Nothing

        arrStandards = Nothing
    End Sub

#End Region

#Region " Loading Downloaded standards "

    ''' <summary>
    ''' Checks the box of every standard already listed as downloaded. It only reads the list from
    ''' XML when the standards folder exists. When the folder is missing it is created, and
    ''' g_DownloadedStandards is left as it was.
    ''' </summary>
    Private Sub LoadStandards()
        Dim iCount As Integer = 0
        Dim sStandardsPath As String = g_StandardsPath

        If Directory.Exists(sStandardsPath) Then
            LoadStandardsXML()
            ' StateCode is upper-cased before matching, so a code stored as "tx" still checks
            ' chkTexas.
            For Each oStandard As Standard In g_DownloadedStandards
                Select Case oStandard.StateCode.ToUpper
                    Case "CC"
                        Me.chkCommonCore.Checked = True
                    Case "AL"
                        Me.chkAlabama.Checked = True
                    Case "AK"
                        Me.chkAlaska.Checked = True
                    Case "AZ"
                        Me.chkArizona.Checked = True
                    Case "AR"
                        Me.chkArkansas.Checked = True
                    Case "AU"
                        Me.chkAustralia.Checked = True
                    Case "CA"
                        Me.chkCalifornia.Checked = True
                    Case "CN"
                        Me.chkCanada.Checked = True
                    Case "CO"
                        Me.chkColorado.Checked = True
                    Case "CT"
                        Me.chkConnecticut.Checked = True
                    Case "DC"
                        Me.chkDC.Checked = True
                    Case "DE"
                        Me.chkDelaware.Checked = True
                    Case "FL"
                        Me.chkFlorida.Checked = True
                    Case "GA"
                        Me.chkGeorgia.Checked = True
                    Case "HI"
                        Me.chkHawaii.Checked = True
                    Case "ID"
                        Me.chkIdaho.Checked = True
                    Case "IL"
                        Me.chkIllinois.Checked = True
                    Case "IN"
                        Me.chkIndiana.Checked = True
                    Case "IE"
                        Me.chkIreland.Checked = True
                    Case "KS"
                        Me.chkKansas.Checked = True
                    Case "KY"
                        Me.chkKentucky.Checked = True
                    Case "LA"
                        Me.chkLouisiana.Checked = True
                    Case "ME"
                        Me.chkMaine.Checked = True
                    Case "MD"
                        Me.chkMaryland.Checked = True
                    Case "MA"
                        Me.chkMassachusetts.Checked = True
                    Case "MI"
                        Me.chkMichigan.Checked = True
                    Case "MN"
                        Me.chkMinnesota.Checked = True
                    Case "MS"
                        Me.chkMississippi.Checked = True
                    Case "MO"
                        Me.chkMissouri.Checked = True
                    Case "MT"
                        Me.chkMontana.Checked = True
                    Case "NE"
                        Me.chkNebraska.Checked = True
                    Case "NV"
                        Me.chkNevada.Checked = True
                    Case "NH"
                        Me.chkNewHampshire.Checked = True
                    Case "NJ"
                        Me.chkNewJersey.Checked = True
                    Case "NM"
                        Me.chkNewMexico.Checked = True
                    Case "NY"
                        Me.chkNewYork.Checked = True
                    Case "NC"
                        Me.chkNorthCarolina.Checked = True
                    Case "ND"
                        Me.chkNorthDakota.Checked = True
                    Case "OH"
                        Me.chkOhio.Checked = True
                    Case "OK"
                        Me.chkOklahoma.Checked = True
                    Case "OR"
                        Me.chkOregon.Checked = True
                    Case "PA"
                        Me.chkPennsylvania.Checked = True
                    Case "RI"
                        Me.chkRhodeIsland.Checked = True
                    Case "SC"
                        Me.chkSouthCarolina.Checked = True
                    Case "SD"
                        Me.chkSouthDakota.Checked = True
                    Case "TN"
                        Me.chkTennessee.Checked = True
                    Case "TX"
                        Me.chkTexas.Checked = True
                    Case "UK"
                        Me.chkUnitedKingdom.Checked = True
                    Case "UT"
                        Me.chkUtah.Checked = True
                    Case "VT"
                        Me.chkVermont.Checked = True
                    Case "VA"
                        Me.chkVirginia.Checked = True
                    Case "WA"
                        Me.chkWashington.Checked = True
                    Case "WV"
                        Me.chkWestVirginia.Checked = True
                    Case "WI"
                        Me.chkWisconsin.Checked = True
                    Case "WY"
                        Me.chkWyoming.Checked = True
                End Select
            Next
        Else
            ' Creating the folder up front lets DownloadStandards write into it later without
            ' checking.
            Directory.CreateDirectory(sStandardsPath)
        End If
    End Sub

#End Region

#Region " Adding and Removing standards "

    ''' <summary>
    ''' Walks every checkbox and reconciles it with what is installed. Checked, enabled and not
    ''' installed means download and add to the list. Checked and already installed means nothing
    ''' happens. Unchecked means delete files and the list entry. It returns False only when a
    ''' download failed, after showing the connection message.
    ''' </summary>
    Private Function AddRemoveStandards() As Boolean
        Dim bWSUp As Boolean = True

        Dim bWasError As Boolean = False
        Dim bReturn As Boolean = True

        ' The bar can reach at most 10 plus the control count: it starts at 5, gains 5 after the
        ' service is set up, and gains 1 per control. For example, with 56 controls the maximum is
        ' 71 and the loop ends at 66. The extra 5 of headroom keeps the bar from overflowing, and
        ' the final step jumps it to the maximum.
        proStandards.Maximum = pnlStandards.Controls.Count + 15
        proStandards.Value = 5
        proStandards.Refresh()
        pnlStandardsBottom.Refresh()
        Me.Refresh()

        Dim oStandardsService As New WSStandards.StandardsDownload
        oStandardsService.Url = m_sStandardsURL

        proStandards.Value += 5
        proStandards.Refresh()
        pnlStandardsBottom.Refresh()
        Me.Refresh()

        Dim iNumNewStandards As Integer = 0
        Dim iNumDeletedStandards As Integer = 0
        Dim oCheckbox As CheckBox
        Dim oItem As Control

        ' Every control in the panel advances the bar, including non-checkboxes, which matches the
        ' count used for Maximum above.
        For Each oItem In pnlStandards.Controls
            proStandards.Value += 1
            proStandards.Refresh()
            pnlStandardsBottom.Refresh()
            Me.Refresh()

            If oItem.GetType Is GetType(CheckBox) Then
                oCheckbox = DirectCast(oItem, CheckBox)

                Dim sAbbrev As String = ""
                ' The control names must match this table exactly. A checkbox missing from it gets
                ' an empty code, and when unchecked that code matches no file or list entry.
                Select Case oCheckbox.Name
                    Case "chkCommonCore"
                        sAbbrev = "CC"
                    Case "chkAlabama"
                        sAbbrev = "AL"
                    Case "chkAlaska"
                        sAbbrev = "AK"
                    Case "chkArizona"
                        sAbbrev = "AZ"
                    Case "chkArkansas"
                        sAbbrev = "AR"
                    Case "chkAustralia"
                        sAbbrev = "AU"
                    Case "chkCalifornia"
                        sAbbrev = "CA"
                    Case "chkCanada"
                        sAbbrev = "CN"
                    Case "chkColorado"
                        sAbbrev = "CO"
                    Case "chkConnecticut"
                        sAbbrev = "CT"
                    Case "chkDC"
                        sAbbrev = "DC"
                    Case "chkDelaware"
                        sAbbrev = "DE"
                    Case "chkFlorida"
                        sAbbrev = "FL"
                    Case "chkGeorgia"
                        sAbbrev = "GA"
                    Case "chkHawaii"
                        sAbbrev = "HI"
                    Case "chkIdaho"
                        sAbbrev = "ID"
                    Case "chkIllinois"
                        sAbbrev = "IL"
                    Case "chkIndiana"
                        sAbbrev = "IN"
                    Case "chkIreland"
                        sAbbrev = "IE"
                    Case "chkKansas"
                        sAbbrev = "KS"
                    Case "chkKentucky"
                        sAbbrev = "KY"
                    Case "chkLouisiana"
                        sAbbrev = "LA"
                    Case "chkMaine"
                        sAbbrev = "ME"
                    Case "chkMaryland"
                        sAbbrev = "MD"
                    Case "chkMassachusetts"
                        sAbbrev = "MA"
                    Case "chkMichigan"
                        sAbbrev = "MI"
                    Case "chkMinnesota"
                        sAbbrev = "MN"
                    Case "chkMississippi"
                        sAbbrev = "MS"
                    Case "chkMissouri"
                        sAbbrev = "MO"
                    Case "chkMontana"
                        sAbbrev = "MT"
                    Case "chkNebraska"
                        sAbbrev = "NE"
                    Case "chkNevada"
                        sAbbrev = "NV"
                    Case "chkNewHampshire"
                        sAbbrev = "NH"
                    Case "chkNewJersey"
                        sAbbrev = "NJ"
                    Case "chkNewMexico"
                        sAbbrev = "NM"
                    Case "chkNewYork"
                        sAbbrev = "NY"
                    Case "chkNorthCarolina"
                        sAbbrev = "NC"
                    Case "chkNorthDakota"
                        sAbbrev = "ND"
                    Case "chkOhio"
                        sAbbrev = "OH"
                    Case "chkOklahoma"
                        sAbbrev = "OK"
                    Case "chkOregon"
                        sAbbrev = "OR"
                    Case "chkPennsylvania"
                        sAbbrev = "PA"
                    Case "chkRhodeIsland"
                        sAbbrev = "RI"
                    Case "chkSouthCarolina"
                        sAbbrev = "SC"
                    Case "chkSouthDakota"
                        sAbbrev = "SD"
                    Case "chkTennessee"
                        sAbbrev = "TN"
                    Case "chkTexas"
                        sAbbrev = "TX"
                    Case "chkUnitedKingdom"
                        sAbbrev = "UK"
                    Case "chkUtah"
                        sAbbrev = "UT"
                    Case "chkVermont"
                        sAbbrev = "VT"
                    Case "chkVirginia"
                        sAbbrev = "VA"
                    Case "chkWashington"
                        sAbbrev = "WA"
                    Case "chkWestVirginia"
                        sAbbrev = "WV"
                    Case "chkWisconsin"
                        sAbbrev = "WI"
                    Case "chkWyoming"
                        sAbbrev = "WY"
                End Select
                If oCheckbox.Checked Then
                    Dim bInstalled As Boolean

                    bInstalled = Me.IsStandardInstalled(sAbbrev)
                    ' A checked box that is disabled is never downloaded, even when not installed.
                    ' This can happen when it was installed from a previous session but the
                    ' service no longer offers it.
                    If Not bInstalled AndAlso oItem.Enabled Then
                        iNumNewStandards += 1
                        Dim oStandard As New Standard

                        ' Once one download fails, bWSUp stays False and later checked standards
                        ' are skipped. Unchecked ones are still removed, so removals go ahead even
                        ' after a failed download.
                        If bWSUp Then
                            oStandard.StateCode = sAbbrev
                            If dStandardUpdateDates.ContainsKey(sAbbrev) Then
                                oStandard.UpdateDate = dStandardUpdateDates.Item(sAbbrev)
                            Else
                                ' Fallback date, converted implicitly under Option Strict Off, for
                                ' when the service listed no date for this code. This happens, for
                                ' example, after the availability call failed.
                                oStandard.UpdateDate = "1/1/2000"
                            End If
                            bWSUp = Me.DownloadStandards(oStandardsService, sAbbrev)
                            ' The standard is added to the in-memory list only after its files
                            ' were downloaded and extracted. A failed download leaves no list
                            ' entry to be written out.
                            If bWSUp Then g_DownloadedStandards.Add(oStandard)
                        End If
                    End If
                Else

                    Dim bRemoved As Boolean = False

                    ' Runs for every unchecked box, including ones never installed. In that case
                    ' no file or list entry matches and bRemoved stays False, so the success
                    ' message is not triggered by it.
                    Me.RemoveStandards(sAbbrev, True, bRemoved)
                    If bRemoved Then
                        iNumDeletedStandards += 1
                    End If
                End If
            End If
        Next

        proStandards.Value = proStandards.Maximum
        proStandards.Refresh()
        pnlStandardsBottom.Refresh()
        Me.Refresh()

        ' On failure, WriteStandardsXML is skipped here. Removals and successful downloads made
        ' earlier in this pass have already changed the disk and g_DownloadedStandards, but they
        ' are not written by this method.
        If Not bWSUp Then
            CYVIRO.DradaVan.ShowForm("The Internet connection was lost. Please try again.", MsgBoxStyle.Exclamation, "DraleZa", Nothing, "OK")
            bReturn = False

            proStandards.Value = 0
            pnlStandardsBottom.Refresh()
            Me.Refresh()
        Else
            WriteStandardsXML()
            ' The success message appears only when something actually changed. A Done with
            ' nothing to do closes silently.
            If iNumNewStandards > 0 Or iNumDeletedStandards > 0 Then
                CYVIRO.DradaVan.ShowForm("Standards have been downloaded/removed successfully.", MsgBoxStyle.OkOnly, "Standards Selection", Nothing, "OK")
            End If
        End If

        oItem = Nothing
        oCheckbox = Nothing

        Return bReturn

    End Function

    ''' <summary>
    ''' Linear search of the downloaded list using a case-sensitive comparison. Codes from
    ''' AddRemoveStandards are upper case, so they match entries stored in upper case.
    ''' </summary>
    Private Function IsStandardInstalled(ByVal sAbbrv As String)
        Dim bFound As Boolean = False

        For Each st As Standard In g_DownloadedStandards
            If st.StateCode = sAbbrv Then
                bFound = True
                Exit For
            End If
        Next

        Return bFound
    End Function

    ''' <summary>
    ''' Fetches the download URL for one code from the service, streams the response into a file
    ''' named after the code in the standards folder, extracts that archive into the same folder and
    ''' deletes the archive. Any exception, including one rethrown by ExtractStandards, makes it
    ''' return False. The Finally block closes whatever streams are still open.
    ''' </summary>
    Private Function DownloadStandards(ByRef oWS As WSStandards.StandardsDownload, ByVal sAbbrev As String) As Boolean
        Dim myWebResponse As Net.HttpWebResponse = Nothing
        Dim myWebSource As Stream = Nothing
        Dim myFileStream As FileStream = Nothing
        Try
            Dim sURL As String = oWS.DownloadPath(sAbbrev)

            Dim myWebRequest As Net.HttpWebRequest = Net.HttpWebRequest.Create(sURL)
            myWebResponse = myWebRequest.GetResponse()
            myWebSource = myWebResponse.GetResponseStream()

            Dim sPath As String = g_StandardsPath

            myFileStream = New FileStream(sPath & "\" & sAbbrev, _
                  FileMode.Create, FileAccess.Write)

            ' A buffer of about 10 MB that is reused for each read. totalBytesToRead never
            ' decreases, so each Read may fill the whole buffer, and the loop ends only when the
            ' stream returns 0 bytes.
            Dim myBuffer(10000000) As Byte
            Dim totalBytesToRead As Integer = myBuffer.Length
            Dim totalBytesRead As Integer = 0

            Do While totalBytesToRead > 0
                Dim bytesThisTime As Integer = myWebSource.Read(myBuffer, 0, totalBytesToRead)
                If bytesThisTime = 0 Then
                    Exit Do
                Else
                    myFileStream.Write(myBuffer, 0, bytesThisTime)
                    totalBytesRead += bytesThisTime
                End If
            Loop

            ' The streams are closed before extraction so the archive file is complete and not
            ' locked. They are then set to Nothing so the Finally block does not close them again.
            myWebSource.Close()
            myFileStream.Close()

            myWebRequest = Nothing
            myWebSource = Nothing
            myFileStream = Nothing

            ' The archive is deleted only after a successful extract. If extraction throws, the
            ' downloaded file stays in the folder and the method returns False.
            ExtractStandards(sPath & "\" & sAbbrev, sPath)
            'extract the files
            File.Delete(sPath & "\" & sAbbrev)

        Catch ex As Exception
            Return False
        Finally
            If myFileStream IsNot Nothing Then myFileStream.Close()
            If myWebSource IsNot Nothing Then myWebSource.Close()
            If myWebResponse IsNot Nothing Then myWebResponse.Close()
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Loads the zip library by reflection from the executable's folder, choosing the DLL by
    ''' process bitness: IntPtr.Size is 4 in a 32-bit process and 8 in a 64-bit one. The Zip object
    ''' is then late-bound through Option Strict Off.
    ''' </summary>
    Private Sub ExtractStandards(ByVal sFileToUnzip As String, ByVal sDestination As String)
        Dim assem As System.Reflection.Assembly
        Dim cls As Object
        Try
            If IntPtr.Size = 4 Then
                assem = System.Reflection.Assembly.LoadFrom(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & Path.DirectorySeparatorChar & "ChilkatDotNet.dll")
            ElseIf IntPtr.Size = 8 Then
                assem = System.Reflection.Assembly.LoadFrom(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & Path.DirectorySeparatorChar & "ChilkatDotNet2.dll")
            End If
            ' If neither bitness branch loaded an assembly, nothing is extracted and no error is
            ' raised. The caller then deletes the archive and reports success.
            If Not assem Is Nothing Then
                cls = assem.CreateInstance("Chilkat.Zip")

                cls.UnlockComponent("CHILKAT_UNLOCK_CODE_PLACEHOLDER")

                ' OpenZip returning False or Unzip returning a negative count is turned into an
                ' IOException. That exception propagates to DownloadStandards, which returns
                ' False.
                If Not cls.OpenZip(sFileToUnzip) Then Throw New IOException("Unable to open " & sFileToUnzip)
                If cls.Unzip(sDestination) < 0 Then Throw New IOException("Unable to extract " & sFileToUnzip)

                cls.CloseZip()
                cls = Nothing
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every file in the standards folder whose name starts with the two-letter code,
    ''' compared in upper case. This removes both extracted files and any leftover archive.
    ''' Individual delete failures are ignored. When RemoveFromList is True it also drops the first
    ''' matching list entry and sets Removed.
    ''' </summary>
    Private Sub RemoveStandards(ByVal sAbbrev As String, Optional ByVal RemoveFromList As Boolean = True, Optional ByRef Removed As Boolean = False)
        Dim sStandardsPath As String = g_StandardsPath

        If Directory.Exists(sStandardsPath) Then
            Dim arrStandards() As String = Directory.GetFiles(sStandardsPath)

            Dim iCount As Integer = 0
            For iCount = 0 To arrStandards.Length - 1
                ' Any file in the folder whose first two letters equal the code is deleted,
                ' whatever the rest of its name is.
                If Path.GetFileName(arrStandards(iCount)).Substring(0, 2).ToUpper = sAbbrev Then
                    Try
                        File.Delete(arrStandards(iCount))
                    Catch ex As Exception
                    End Try
                End If
            Next
        End If

        ' UpdateStandards passes False so the list entry, and its old UpdateDate, survives while
        ' the files are replaced.
        If RemoveFromList Then
            For Each st As Standard In g_DownloadedStandards
                If st.StateCode = sAbbrev Then
                    Removed = True
                    ' Exit Sub right after Remove is required. Continuing the For Each over a
                    ' collection that was just modified would fail on the next iteration.
                    g_DownloadedStandards.Remove(st)
                    Exit Sub
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Gathers installed standards whose service date is later than their stored date. For example,
    ''' a stored date of 1 March and a service date of 1 June compare as greater than 0, so that
    ''' code is listed. Depending on the two flags, it then prompts, updates automatically, or does
    ''' nothing.
    ''' </summary>
    Private Sub CheckForStandardUpdates()
        Dim lUpdates As New List(Of String)
        Dim lStateNames As New List(Of String)

        For Each oStandard As Standard In g_DownloadedStandards
            ' A standard the service did not report (or every standard, if the availability call
            ' failed) has no key and is never offered for update.
            If dStandardUpdateDates.ContainsKey(oStandard.StateCode) Then
                If Date.Compare(dStandardUpdateDates.Item(oStandard.StateCode), oStandard.UpdateDate) > 0 Then
                    lUpdates.Add(oStandard.StateCode)
                    lStateNames.Add(Standards.StateNameFromAbbrev(oStandard.StateCode))
                End If
            End If
        Next

        If lUpdates.Count > 0 Then
            Dim bUpdate As Boolean = False
            ' The prompt answers drive the global flags. Yes means update now. No turns automatic
            ' updating off. Ticking "don't ask again" turns prompting off, and combined with Yes
            ' it turns automatic updating on. Any other result leaves bUpdate False.
            If g_PromptForStandardUpdate Then
                Dim oPrompt As New frmUpdateStandards(lStateNames)
                oPrompt.ShowDialog()
                If oPrompt.Result = DialogResult.Yes Then
                    bUpdate = True
                ElseIf oPrompt.Result = DialogResult.No Then
                    g_AutomaticallyUpdateStandards = False
                End If

                g_PromptForStandardUpdate = Not oPrompt.cbDontAskAgain.Checked
                If bUpdate And Not g_PromptForStandardUpdate Then
                    g_AutomaticallyUpdateStandards = True
                End If
                ' When the user declines and asks not to be asked again, nothing else will call
                ' WriteStandardsXML, so it is called here.
                If Not bUpdate And Not g_PromptForStandardUpdate Then
                    WriteStandardsXML()
                End If

            ElseIf g_AutomaticallyUpdateStandards Then
                bUpdate = True
            End If

            If bUpdate Then
                UpdateStandards(lUpdates)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Re-downloads each listed standard behind a separate progress window. For each one it deletes
    ''' the old files (keeping the list entry), downloads afresh, and on success copies the
    ''' service's date onto the list entry. WriteStandardsXML runs once at the end.
    ''' </summary>
    Private Sub UpdateStandards(ByVal StandardUpdates As List(Of String))
        Dim oStandardsService As New WSStandards.StandardsDownload
        oStandardsService.Url = m_sStandardsURL
        Dim oProgress As New frmUpdateStandardsProgress
        oProgress.Show()

        oProgress.proUpdatingStandards.Value = 1
        ' Value starts at 1 and gains 1 per standard, so it ends at Count+1. The final assignment
        ' fills the bar to Maximum, which is Count+2.
        oProgress.proUpdatingStandards.Maximum = StandardUpdates.Count + 2
        oProgress.proUpdatingStandards.Refresh()
        oProgress.Refresh()

        For Each Update As String In StandardUpdates
            oProgress.proUpdatingStandards.Value += 1
            oProgress.proUpdatingStandards.Refresh()
            oProgress.Refresh()
            Me.Refresh()

            Me.RemoveStandards(Update, False)
            ' When a download fails, its files are already deleted but the list entry keeps its
            ' old date. The next check will therefore offer the update again.
            If Not Me.DownloadStandards(oStandardsService, Update) Then Continue For
            ' Stops at the first matching entry once a service date exists for the code. The date
            ' is copied only when the download above succeeded.
            For Each oStandard As Standard In g_DownloadedStandards
                If oStandard.StateCode = Update Then
                    If dStandardUpdateDates.ContainsKey(Update) Then
                        oStandard.UpdateDate = dStandardUpdateDates.Item(Update)
                        Exit For
                    Else
                        oStandard.UpdateDate = "1/1/2000"
                    End If
                End If
            Next
        Next

        oProgress.proUpdatingStandards.Value = oProgress.proUpdatingStandards.Maximum
        oProgress.proUpdatingStandards.Refresh()
        oProgress.Refresh()

        oProgress.Hide()

        ' Runs whether or not any individual download failed, so the dates of the successful
        ' updates are saved.
        WriteStandardsXML()
    End Sub

#End Region

End Class
