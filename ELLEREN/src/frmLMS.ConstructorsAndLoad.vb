Imports System.Web
Imports ELLEREN.Helper
Imports ELLEREN.LMSDescriptor
Imports System.Data.SqlClient
Imports System.Web.Security.AntiXss
Imports System.Web.Script.Serialization
Imports D2L.Extensibility.AuthSdk
Imports D2L.Extensibility.AuthSdk.Restsharp
Imports RestSharp
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.Repository
Imports Microsoft.Win32
Imports System.Security.Cryptography

Partial Public Class frmLMS
    Inherits System.Windows.Forms.Form

#Region "accessors"

    Private WithEvents btnExportSession As Windows.Forms.Button
#End Region

#Region "constructors"

    Public Sub New()


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Language.SetEnglish()
    End Sub

    Public Sub New(ByVal SenderForm As String)


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.CallFrom = SenderForm
        Language.SetEnglish()
    End Sub

    ''' <summary>
    ''' Used when the dialog opens for a specific course; that course is kept in oCourse alongside
    ''' the caller name in CallFrom.
    ''' </summary>
    Public Sub New(ByVal SenderForm As String, ByVal Course As Lorvonia.Repository.TTCourse)


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.CallFrom = SenderForm
        Language.SetEnglish()

        'Store the course this form was displayed for
        Me.oCourse = Course
    End Sub
#End Region

#Region "Functions"

    ''' <summary>
    ''' Sets the tab order for a given panel
    ''' </summary>
    ''' <param name="panelname">Container to set tab order for</param>
    ''' <remarks></remarks>
    Private Sub settaborder(ByVal panelname As Control)
        Dim scheme As TabOrderManager.TabScheme
        scheme = TabOrderManager.TabScheme.DownFirst

        Dim tManager As TabOrderManager
        tManager = New TabOrderManager(Me)

        ' The given panel is ordered across first, while the rest of the form keeps the down-first
        ' scheme applied by SetTabOrder.
        tManager.SetSchemeForControl(panelname, TabOrderManager.TabScheme.AcrossFirst)

        tManager.SetTabOrder(scheme)

    End Sub

    ''' <summary>
    ''' Handles the loading the LMS form; sets the controls to the defauls, populates the institutions and LMS's
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmLMS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ctrl As System.Windows.Forms.Control

        For Each ctrl In Me.Controls

            ' Controls receive the en-US resource text whatever the current UI culture is,
            ' matching the Language.SetEnglish call in the constructors.
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLMS))

            ' Resources are looked up by control name, and Me.Controls holds only the form's
            ' direct children, so controls nested inside panels or group boxes are not touched by
            ' this loop.
            resources.ApplyResources(ctrl, ctrl.Name, New System.Globalization.CultureInfo("en-US"))

        Next

        Try

            ' This fixed size overrides the designer size each time the form loads, so the login
            ' layout must fit within 520 by 350 pixels.
            Me.Size = New Size(520, 350)
            Me.StartPosition = FormStartPosition.CenterParent
            pnlselectcourse.Visible = False
            PnlUpdateParticipantList.Visible = False

            'Populate the LMS and institutions boxes
            BindLMS()

            ' The institution box starts disabled and is only filled in after the LMS list has
            ' been bound.
            cboInstitution.Enabled = False
            GetUserInfo()

            'Hide the import & update back buttons for now
            BtnBack.Visible = False

            'enable the ENTER key
            Me.AcceptButton = btnConnect

            'We want to get notified if Internet connectivity changes
            AddHandler System.Net.NetworkInformation.NetworkChange.NetworkAvailabilityChanged, AddressOf AddressChangedCallback


        Catch ex As LMSException
            ' Only LMSException is caught here; any other exception thrown while binding the LMS
            ' list or reading user info leaves the Load handler.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
        End Try
    End Sub

    ''' <summary>
    ''' Invoked when the Internet connection status changes.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="args"></param>
    ''' <remarks>Updates the status on the form.</remarks>
    Public Sub AddressChangedCallback(ByVal sender As Object, ByVal args As System.Net.NetworkInformation.NetworkAvailabilityEventArgs)
        ' Only a loss of connectivity is acted on; when the network comes back, nothing changes on
        ' the form.
        If args.IsAvailable = False Then
            ' Network is not availble, so display the status message
            ' Note that the Invoke here is necessary because addresschanged callbacks do not occur in the UI thread.
            Me.Invoke(New Threading.WaitCallback(AddressOf updateNetworkStatus), args.IsAvailable)
        End If

    End Sub

    ''' <summary>
    ''' Hides the loading indicator when the network drops. It runs on the UI thread through Invoke.
    ''' VB relaxed delegate conversion lets this parameterless Sub bind to WaitCallback, so the
    ''' availability flag passed in is discarded.
    ''' </summary>
    Private Sub updateNetworkStatus()
        loadImage.Visible = False
    End Sub

    Private Sub frmLMS_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.DialogResult = DialogResult.Cancel
    End Sub
#End Region


End Class
