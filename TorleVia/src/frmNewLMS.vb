' Runs a wizard-style dialog that connects to a learning management service, lets the user pick a
' supported task, and then either exports a session's participants or imports a participant list
' and test through the Acuity control. Each step is a panel. The Display methods show one panel,
' move it to the top-left corner and size the window to fit it. The service adapter in oService
' holds the credentials, the current step and the last error. Long calls such as authentication
' and export run on an LMSWorker, and its WorkCompleted handler re-enables the form and shows
' whatever step the adapter reports. After a successful Acuity import, the caller reads
' ParticipantList, QuestionList and Task.
Imports TorleVia.LMS

Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.Repository
Imports TorleVia.LMS.API
Imports System.Threading
Imports System.Windows.Forms
Imports TorleVia.LMS.Services
Imports TorleVia.LMS.Services.Accuity

Public Class frmNewLMS
    Inherits System.Windows.Forms.Form

#Region " Private Variables "

    ''' <summary>
    ''' Replaced each time a different LMS is chosen in cboLMS. The TextChanged handlers for the
    ''' server, user and password boxes write into it, so it must exist before those boxes change.
    ''' </summary>
    Private WithEvents oService As LMSServiceAdapter
    ''' <summary>
    ''' Holds only the most recent background job, either authentication or export. Both report back
    ''' through oWorker_WorkCompleted.
    ''' </summary>
    Private WithEvents oWorker As LMSWorker
    ''' <summary>
    ''' Session supplied by the owner through CurrentSession. It becomes the "current session"
    ''' choice on the export panel when the adapter accepts it.
    ''' </summary>
    Private oCurrentSession As TTSession
    ''' <summary>
    ''' Session whose participants are previewed and sent by btnExport. It is Nothing whenever no
    ''' valid choice has been made.
    ''' </summary>
    Private oExportSession As TTSession
    ''' <summary>
    ''' Results of a successful Acuity import, read after the form closes. They are set to Nothing
    ''' again when the import fails.
    ''' </summary>
    Public ParticipantList As TTParticipantList = Nothing
    Public QuestionList As TTSession = Nothing
    Private _Task As LMSTask = Nothing

#End Region
#Region " Public Properties "
    Public Property Task() As LMSTask
        Get
            Return _Task
        End Get
        Set(ByVal value As LMSTask)
            _Task = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Starts on the login panel, positioned and sized the same way DisplayLMSSelection does it.
    ''' Shared LMS settings are initialized once, only if they are still absent.
    ''' </summary>
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        pnlLogin.Top = 0
        pnlLogin.Left = 0
        Me.ClientSize = pnlLogin.Size
        Me.CenterToParent()
        Me.btnBack.BringToFront()
        Me.btnCancel.BringToFront()
        If LMSCommon.m_oSettings Is Nothing Then
            LMSCommon.Initialization()
        End If
        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region "Public Properties"

    Friend Property CurrentSession() As TTSession
        Get
            Return oCurrentSession
        End Get
        Set(ByVal value As TTSession)
            oCurrentSession = value
        End Set
    End Property

#End Region

#Region " Form Event Handlers "

    ''' <summary>
    ''' Drops the shared reference that LMSCommon keeps to this form.
    ''' </summary>
    Private Sub frmNewLMS_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        LMSCommon.m_ofrmLMS = Nothing
    End Sub

    ''' <summary>
    ''' Selecting the remembered LMS fires cboLMS_SelectedIndexChanged, which creates oService. That
    ''' is why it happens before the server and user boxes are filled, since their TextChanged
    ''' handlers write into oService.
    ''' </summary>
    Private Sub frmNewLMS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.cboLMS.Items.Clear()
        Me.cboLMS.Items.Add("Acuity")

        If Me.cboLMS.Items.Contains(ControlModule.g_oSettings.RememberLMS) Then
            Me.cboLMS.SelectedItem = ControlModule.g_oSettings.RememberLMS
            Application.DoEvents()
            Me.txtServerName.Text = ControlModule.g_oSettings.RememberServer
            Me.txtUname.Text = ControlModule.g_oSettings.RememberUsername
            Me.chkRemInfo.Checked = True
        End If
        Me.DisplayLMSSelection()
    End Sub

#Region " UI Display "

    ''' <summary>
    ''' Maps the adapter's step to a panel. TestExported shows the adapter's ErrorMessage text as
    ''' the closing message and then closes the form.
    ''' </summary>
    Public Sub DisplayStep(ByVal oStep As LMSStep)
        Select Case oStep
            Case LMSStep.Authenticate, LMSStep.SelectLMS
                DisplayLMSSelection()
            Case LMSStep.SelectCourse
            Case LMSStep.SelectLMSTask
                DisplaySelectTask()
            Case LMSStep.ExportTest
                DisplayExportPreview()
            Case LMSStep.Acuity_SelectTest
                DisplayAcuityAssignment()
            Case LMSStep.TestExported
                CYVIRO.DradaVan.ShowForm(oService.ErrorMessage, MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Each Display method hides every other panel and sets AcceptButton to the panel's own action.
    ''' It then moves the panel to the corner and resizes the window to the panel.
    ''' </summary>
    Public Sub DisplayLMSSelection()
        Me.pnlLogin.Visible = True
        Me.pnlExport.Visible = False
        Me.pnlSelectAction.Visible = False
        Me.pnlselectcourse.Visible = False
        Me.pnlAcuityAssignment.Visible = False
        Me.btnBack.Visible = False
        Me.AcceptButton = Me.btnConnect
        UpdateDefaultButton()
        Me.pnlLogin.Top = 0
        Me.pnlLogin.Left = 0
        Me.ClientSize = Me.pnlLogin.Size
    End Sub

    ''' <summary>
    ''' The current-session option is enabled only when the adapter accepts oCurrentSession. Any
    ''' earlier export choice is cleared, so the preview starts at "No Session Selected" with Export
    ''' disabled.
    ''' </summary>
    Public Sub DisplayExportPreview()
        Me.pnlLogin.Visible = False
        Me.pnlExport.Visible = True
        Me.pnlSelectAction.Visible = False
        Me.pnlselectcourse.Visible = False
        Me.pnlAcuityAssignment.Visible = False
        Me.btnBack.Visible = True
        Me.rdoCurrentSession.Enabled = Me.oService.IsValidSession(Me.oCurrentSession)
        Me.rdoOther.Checked = False
        Me.AcceptButton = Me.btnExport
        UpdateDefaultButton()
        Me.pnlExport.Top = 0
        Me.pnlExport.Left = 0
        Me.ClientSize = Me.pnlExport.Size
        oExportSession = Nothing
        ShowExportSession()
    End Sub

    Public Sub DisplayAcuityAssignment()
        Me.pnlLogin.Visible = False
        Me.pnlExport.Visible = False
        Me.pnlSelectAction.Visible = False
        Me.pnlselectcourse.Visible = False
        Me.pnlAcuityAssignment.Visible = True
        Me.btnBack.Visible = True
        Me.AcceptButton = Me.btnAcuityImport
        UpdateDefaultButton()
        Me.pnlAcuityAssignment.Top = 0
        Me.pnlAcuityAssignment.Left = 0
        Me.ClientSize = Me.pnlAcuityAssignment.Size
        ' Narrows the generic adapter to the Acuity adapter. If another kind of service is
        ' selected, this conversion throws InvalidCastException.
        Dim acuityService As AccuityServiceAdapter = Me.oService
        Me.AcuityImportControl.Setup(acuityService)
    End Sub

    ''' <summary>
    ''' Builds the list of task radios the adapter supports and hides the rest, then spaces the
    ''' listed radios evenly inside the group box. The perform button stays disabled until a radio
    ''' is checked.
    ''' </summary>
    Public Sub DisplaySelectTask()
        Dim oRadios As New List(Of RadioButton)

        Dim iTop As Integer
        Dim iHeight As Integer

        Me.pnlLogin.Visible = False
        Me.pnlExport.Visible = False
        Me.pnlSelectAction.Visible = True
        Me.pnlselectcourse.Visible = False
        Me.pnlAcuityAssignment.Visible = False
        Me.btnBack.Visible = True

        Me.btnPerformAction.Enabled = False
        Me.AcceptButton = Me.btnPerformAction
        UpdateDefaultButton()

        If oService.SupportsTask(LMSTask.ImportParticipantList) Then
            oRadios.Add(Me.rdoImport)
            Me.rdoImport.Checked = False
        Else
            Me.rdoImport.Visible = False
        End If

        If oService.SupportsTask(LMSTask.ExportGrades) Then
            oRadios.Add(Me.rdoExport)
            Me.rdoExport.Checked = False
        Else
            Me.rdoExport.Visible = False
        End If

        If oService.SupportsTask(LMSTask.ImportTests) Then
            Me.rdoSelectAssessment.Text = DisplayString("Import Participant List and {1} Question List", oService.Name)
            oRadios.Add(Me.rdoSelectAssessment)
            Me.rdoSelectAssessment.Checked = False

        Else
            Me.rdoSelectAssessment.Visible = False
        End If
        If oService.SupportsTask(LMSTask.ExportTests) Then
            oRadios.Add(Me.rdoExportTest)
            Me.rdoExportTest.Checked = False
        Else
            Me.rdoExportTest.Visible = False
        End If

        iTop = 10
        ' The gaps share the height left over after the radios. For example, a group box 200 high
        ' with three radios 20 high leaves 140, split into 4 gaps of 35, so the tops are 35, 90
        ' and 145.
        iHeight = Me.gbSelectAction.ClientSize.Height - (oRadios(0).Height * oRadios.Count)
        iHeight = CInt(iHeight / (oRadios.Count + 1))
        iTop = iHeight
        For Each oRadio As RadioButton In oRadios
            oRadio.Top = iTop
            iTop += oRadio.Height + iHeight
        Next

        ' With only one supported task, it is pre-selected. Its CheckedChanged then enables the
        ' perform button.
        If oRadios.Count = 1 Then
            oRadios(0).Checked = True
        End If

        Me.pnlSelectAction.Top = 0
        Me.pnlSelectAction.Left = 0
        Me.ClientSize = Me.pnlSelectAction.Size
    End Sub

#End Region

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        If oService IsNot Nothing Then
            oService.StepBack()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

#Region " oService Event Handlers "

    ''' <summary>
    ''' Parameterless delegate that lets oService_Authenticated re-invoke itself on the UI thread.
    ''' </summary>
    Private Delegate Sub RememberMe()
    Private Sub oService_Authenticated() Handles oService.Authenticated

        ' Authentication runs on the worker thread. Invoke re-runs this handler on the form's
        ' thread and blocks until that call finishes, so the control reads below happen on the UI
        ' thread.
        If System.Threading.Thread.CurrentThread.IsBackground Then
            Dim DoIt As New RememberMe(AddressOf oService_Authenticated)
            Me.Invoke(DoIt)
            Return
        End If

        ' Unchecking "remember" clears all three stored values rather than keeping the old ones.
        If Me.chkRemInfo.Checked Then
            ControlModule.g_oSettings.RememberLMS = CStr(Me.cboLMS.SelectedItem)
            ControlModule.g_oSettings.RememberServer = Me.txtServerName.Text
            ControlModule.g_oSettings.RememberUsername = Me.txtUname.Text
        Else
            ControlModule.g_oSettings.RememberLMS = ""
            ControlModule.g_oSettings.RememberServer = ""
            ControlModule.g_oSettings.RememberUsername = ""
        End If

    End Sub

    Private Sub oService_DisplayStep(ByVal CurrentStep As LMSStep) Handles oService.DisplayStep
        ' Steps raised from the worker thread are ignored here. oWorker_WorkCompleted displays the
        ' adapter's CurrentStep once the work ends.
        If System.Threading.Thread.CurrentThread.IsBackground Then Return
        DisplayStep(CurrentStep)
    End Sub

#End Region

#Region " Login "

    ''' <summary>
    ''' Controls that must be non-empty before Connect is enabled. It is rebuilt on every LMS
    ''' selection.
    ''' </summary>
    Private ReadOnly oRequired As New List(Of Control)

    ''' <summary>
    ''' A Nothing value means the adapter takes no such field, so the box is disabled and left out
    ''' of the required list. The handler is removed before it is added so that repeated LMS
    ''' selections attach it only once.
    ''' </summary>
    Private Sub SetTextBoxValue(ByVal oTextBox As TextBox, ByVal sValue As String)
        If sValue Is Nothing Then
            oTextBox.Enabled = False
            oTextBox.Text = ""
        Else
            oTextBox.Enabled = True
            oTextBox.Text = sValue

            oRequired.Add(oTextBox)

            RemoveHandler oTextBox.TextChanged, AddressOf RequiredCheck
            AddHandler oTextBox.TextChanged, AddressOf RequiredCheck
        End If
    End Sub

    ''' <summary>
    ''' Connect is disabled at the first empty required box or unselected required combo. If the
    ''' list is empty, Connect is enabled.
    ''' </summary>
    Private Sub RequiredCheck(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim oControl As Control
        Dim oTextBox As TextBox
        Dim oComboBox As ComboBox

        For Each oControl In oRequired
            If TypeOf oControl Is TextBox Then
                oTextBox = oControl
                ' A box holding only spaces counts as empty. The text itself is left as typed.
                If Trim(oTextBox.Text).Length = 0 Then
                    Me.btnConnect.Enabled = False
                    Exit Sub
                End If
            ElseIf TypeOf oControl Is ComboBox Then
                oComboBox = oControl
                If oComboBox.SelectedIndex = -1 Then
                    Me.btnConnect.Enabled = False
                    Exit Sub
                End If
            End If
        Next

        Me.btnConnect.Enabled = True
    End Sub

    Private Sub cboLMS_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLMS.SelectedIndexChanged
        ' A fresh adapter is created for every selection. If Create returns Nothing, the boxes and
        ' required list keep their previous state.
        Me.oService = LMSServiceAdapter.Create(CStr(Me.cboLMS.SelectedItem))
        If Not Me.oService Is Nothing Then
            Me.oRequired.Clear()

            ' Setting each box's text also fires its TextChanged handler, which writes the same
            ' value back into the new adapter.
            Me.SetTextBoxValue(Me.txtServerName, Me.oService.URL)
            Me.SetTextBoxValue(Me.txtUname, Me.oService.Username)
            Me.SetTextBoxValue(Me.txtPwd, Me.oService.Password)

            If Me.oService.Institutions.Count = 0 Then
                Me.cboInstitution.Enabled = False
            Else
                Me.cboInstitution.DataSource = Me.oService.Institutions
                Me.cboInstitution.DisplayMember = "Name"
                Me.cboInstitution.ValueMember = "Id"
                ' A lone institution is assigned directly, so the user does not have to pick it.
                If Me.oService.Institutions.Count = 1 Then
                    Me.oService.Institution = Me.oService.Institutions(0)
                End If
            End If

            Me.RequiredCheck(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        Try
            ' Only checks that the URL parses as an absolute URI. For example, "myserver" with no
            ' scheme throws and stops the connect.
            Dim oURI As New Uri(oService.URL)
        Catch ex As Exception
            CYVIRO.DradaVan.ShowForm("The server address is invalid", _
                               MsgBoxStyle.OkOnly, _
                               "DraleZa", Nothing, "OK")
            Return
        End Try

        ' The form stays disabled until oWorker_WorkCompleted re-enables it.
        Me.Enabled = False
        oWorker = LMSWorker.DoWork(AddressOf oService.authenticate)
        oWorker.Start()
    End Sub

    ''' <summary>
    ''' Shared by authentication and export. The step is displayed first, and any failure message is
    ''' shown over that step.
    ''' </summary>
    Private Sub oWorker_WorkCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles oWorker.WorkCompleted
        Me.Enabled = True

        DisplayStep(oService.CurrentStep)
        If Not oService.Success Then
            CYVIRO.DradaVan.ShowForm(oService.ErrorMessage, _
                                MsgBoxStyle.OkOnly, _
                                "DraleZa", Nothing, "OK")
        End If
    End Sub

#End Region

#Region " Select Task "

    ''' <summary>
    ''' The perform button is enabled only while one of these radios is checked. If none matched,
    ''' the task would stay at the enum's default value.
    ''' </summary>
    Private Sub btnPerformAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPerformAction.Click
        Dim oTask As LMSTask = Nothing

        If Me.rdoImport.Checked Then
            oTask = LMSTask.ImportParticipantList
        ElseIf Me.rdoExport.Checked Then
            oTask = LMSTask.ExportGrades
        ElseIf Me.rdoSelectAssessment.Checked Then
            oTask = LMSTask.ImportTests
        ElseIf Me.rdoExportTest.Checked Then
            oTask = LMSTask.ExportTests
        End If

        ' The adapter moves its own step, and the form then shows the panel for the resulting
        ' CurrentStep.
        Me.oService.StartTask(oTask)
        Me.DisplayStep(Me.oService.CurrentStep)
    End Sub

    ''' <summary>
    ''' Enables the perform button whenever the radio that raised the event is now checked.
    ''' </summary>
    Private Sub TaskSelected(ByVal sender As RadioButton, ByVal e As System.EventArgs) Handles rdoExport.CheckedChanged, rdoImport.CheckedChanged, rdoSelectAssessment.CheckedChanged, rdoExportTest.CheckedChanged
        If sender.Checked Then
            Me.btnPerformAction.Enabled = True
        Else
            Me.btnPerformAction.Enabled = False
        End If
    End Sub

#End Region

#Region " Export "

    ''' <summary>
    ''' Refreshes the export panel from oExportSession. The list view shows one row per participant:
    ''' ID as the item text, then last name and first name. Export is enabled only when a session is
    ''' present.
    ''' </summary>
    Private Sub ShowExportSession()
        Me.btnBrowse.Enabled = Me.rdoOther.Checked
        Me.lvPreview.Items.Clear()

        If oExportSession IsNot Nothing Then
            Dim oItem As ListViewItem
            Dim oPart As TTParticipant

            Me.lblSession.Text = oExportSession.FileName & vbNewLine & oExportSession.Description

            For Each oPart In oExportSession.ParticipantList.Participants
                oItem = Me.lvPreview.Items.Add(oPart.ID, "")
                oItem.SubItems.Add(New ListViewItem.ListViewSubItem(oItem, oPart.LastName))
                oItem.SubItems.Add(New ListViewItem.ListViewSubItem(oItem, oPart.FirstName))
            Next

            Me.btnExport.Enabled = True
        Else
            Me.lblSession.Text = "No Session Selected"
            Me.btnExport.Enabled = False
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim oDialog As New OpenFileDialog()
        Dim oSession As TTSession

        ' Cleared first, so cancelling the dialog or choosing an invalid file leaves no session
        ' selected.
        oExportSession = Nothing

        oDialog.Filter = "Session File|*.tpzx"

        If oDialog.ShowDialog() <> DialogResult.Cancel Then
            ' The chosen file is loaded against the working session folder. It is kept only if the
            ' adapter accepts it.
            oSession = Repository.LoadSessionFile(oDialog.FileName, Repository.WorkingSessionPath, Nothing)
            If Me.oService.IsValidSession(oSession) Then
                oExportSession = oSession
            Else
                CYVIRO.DradaVan.ShowForm(DisplayString("Selected session is not a valid {1} session.", Me.oService.Name), _
                                   MsgBoxStyle.OkOnly, _
                                   "DraleZa", Nothing, "OK")
            End If
        End If

        ShowExportSession()
    End Sub

    ''' <summary>
    ''' Also runs when "other" becomes unchecked, so the Browse button's enabled state is refreshed
    ''' in both directions.
    ''' </summary>
    Private Sub rdoOther_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoOther.CheckedChanged
        If Me.rdoOther.Checked Then
            oExportSession = Nothing
        End If

        ShowExportSession()
    End Sub

    Private Sub rdoCurrentSession_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoCurrentSession.CheckedChanged
        ' Only the checked transition acts. The unchecked transition is handled by rdoOther's
        ' handler.
        If Me.rdoCurrentSession.Checked Then
            Me.oExportSession = oCurrentSession
            ShowExportSession()
        End If
    End Sub

    ''' <summary>
    ''' Export is allowed only while the adapter is at the ExportTest step. The chosen session is
    ''' handed to the adapter before addResponses starts on the worker thread, and
    ''' oWorker_WorkCompleted re-enables the form.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Me.Enabled = False
        If Me.oService.CurrentStep = LMSStep.ExportTest Then
            Me.oService.Session = Me.oExportSession
            Me.oWorker = LMSWorker.DoWork(AddressOf oService.addResponses)
        Else
            CYVIRO.DradaVan.ShowForm("Invalid Selection", MsgBoxStyle.OkOnly, "Acuity", Nothing, "OK")
            Me.Enabled = True
            Return
        End If

        Me.oWorker.Start()
    End Sub

#End Region

#Region " Import "

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click

    End Sub

#End Region

#Region " Acuity Assignment "

    ''' <summary>
    ''' The form is disabled while CreateTest runs. On success, the imported participants, test and
    ''' task are stored for the caller and the form closes. On failure, all three are cleared and
    ''' the form stays open.
    ''' </summary>
    Private Sub btnAcuityImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcuityImport.Click
        Me.Enabled = False

        If Me.AcuityImportControl.CreateTest() Then
            Me.ParticipantList = Me.AcuityImportControl.PartList
            Me.QuestionList = Me.AcuityImportControl.Test
            Me.Task = LMSTask.ImportTests
            CYVIRO.DradaVan.ShowForm("The data has been imported successfully.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            ' Enabled first: Mono doesn't close a disabled form.
            Me.Enabled = True
            Me.Close()
        Else
            CYVIRO.DradaVan.ShowForm("The data has failed to download.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            Me.ParticipantList = Nothing
            Me.QuestionList = Nothing
            Me.Task = Nothing
        End If
        ' Re-enables the form on the failure path. After a successful close, it sets Enabled to
        ' True a second time.
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' The Acuity control's download start and end events disable and then re-enable the whole form
    ''' around its download.
    ''' </summary>
    Private Sub AcuityImportControl_DownloadEnded() Handles AcuityImportControl.DownloadEnded
        Me.Enabled = True
    End Sub

    Private Sub AcuityImportControl_DownloadStarted() Handles AcuityImportControl.DownloadStarted
        Me.Enabled = False
    End Sub

    ''' <summary>
    ''' The control reports whether it has enough selected to import, and that drives the import
    ''' button.
    ''' </summary>
    Private Sub AcuityImportControl_ReadyStateChanged(ByVal State As Boolean) Handles AcuityImportControl.ReadyStateChanged
        Me.btnAcuityImport.Enabled = State
    End Sub

#End Region

    Private Sub TaskSelected(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoExport.CheckedChanged, rdoImport.CheckedChanged, rdoSelectAssessment.CheckedChanged, rdoExportTest.CheckedChanged

    End Sub

    ''' <summary>
    ''' Each keystroke in the login boxes goes straight into the adapter, so oService must already
    ''' exist when these boxes change.
    ''' </summary>
    Private Sub txtServerName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtServerName.TextChanged
        oService.URL = txtServerName.Text
    End Sub

    Private Sub txtUname_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUname.TextChanged
        oService.Username = txtUname.Text
    End Sub

    Private Sub txtPwd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPwd.TextChanged
        oService.Password = txtPwd.Text
    End Sub

#Region " Worker Class "

    ''' <summary>
    ''' Wraps a parameterless method so it can run through the Util.Worker base. DoWork only builds
    ''' the worker, and Start must be called separately to run it.
    ''' </summary>
    Public Class LMSWorker
        Inherits Util.Worker

        Public Delegate Sub WorkHandler()

        Protected oWorker As WorkHandler

        Public Shared Function DoWork(ByVal oHandler As WorkHandler) As LMSWorker
            Dim oWorker As New LMSWorker()
            oWorker.oWorker = oHandler
            Return oWorker
        End Function

        ''' <summary>
        ''' Runs the stored handler when the base worker performs its work.
        ''' </summary>
        Protected Overrides Sub Work()
            Me.oWorker.Invoke()
        End Sub
    End Class

#End Region

End Class
