' Declares the state for a Windows form that signs in to a learning management system, lists
' courses in a checked list, and exports sessions, with an embedded browser for an alternative
' sign-in. It also handles disposal of the form's component container. The helper, the XML parser,
' the D2L app-context factory and the manager singleton are obtained as field initializers, so
' they exist before the constructor body runs. Every other reference field starts as Nothing,
' numeric fields start at zero, and flags start as False until other code assigns them.
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.Repository
Imports System.ComponentModel
Imports System.Object
Imports ELLEREN.Helper
Imports ELLEREN.LMSDescriptor
Imports ELLEREN.LMSServiceAdapter
Imports ELLEREN.Constants
Imports ELLEREN.LogFile
Imports System.Windows.Forms
Imports System.Web
Imports System.Web.Services.Protocols
Imports D2L.Extensibility.AuthSdk



<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmLMS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Untyped ArrayList, so items come back as Object and need a cast. It is Nothing until it is
    ''' assigned.
    ''' </summary>
    Private arrlst As ArrayList


    Private oDescriptor As LMSDescriptor.LMSDescriptor
    Private oSessDescriptor As LMSDescriptor.LMSDescriptor


    ''' <summary>
    ''' Public fields can be set by the code that creates the form before it is shown. They are
    ''' Nothing until then.
    ''' </summary>
    Public WorkingPath As String
    Public RootDocumentsPath As String
    Private oSession As Lorvonia.TTSessionLibrary.TTSession
    ''' <summary>
    ''' A new helper and a new parser are created with each form instance, so separate forms never
    ''' share them.
    ''' </summary>
    Private help As New LMSHelper
    Private XmlPars As New LMSDescriptor.LMSXmlParser
    Public CallFrom As String
    Public checkauthentication As Boolean

    '***********CODE REALTED TO NEW LMSService ADAPTER*******
    Private objLMSMangerClass As LMSMangerClass = LMSMangerClass.Instance()
    ''' <summary>
    ''' Holds the service adapter behind its interface. Calls through it fail with a null reference
    ''' until it is assigned.
    ''' </summary>
    Private objILMSService As LMSServiceAdapter.ILMSServiceAdapter
    '*******************************************************


    Private selected_institute As String
    ''' <summary>
    ''' Integer field, so it starts at 0 rather than Nothing.
    ''' </summary>
    Private CoursesCheckedCount As Integer
    Private objPartList As Lorvonia.TTSessionLibrary.TTParticipantList
    Private _ParticipantListName As String
    Private oCourse As Lorvonia.Repository.TTCourse
    Private UpdatePart As Boolean
    Private chkcoursename As String
    Private chkcourseid As String
    Private flag As Boolean
    Private chkExportSessioncount As Integer
    Private str_sessions As String
    ''' <summary>
    ''' Decimal field with a default of 0D until it is assigned.
    ''' </summary>
    Private _maxpoints As Decimal
    Private flagUpdate As Boolean

#Region "D2L inclusion"

    Private uri As Uri
    Private strparameters As Hashtable
    Private resultUri As Uri

    ''' <summary>
    ''' A factory is built for every form instance. The app context below stays Nothing until one is
    ''' created from this factory.
    ''' </summary>
    Private factory As New D2LAppContextFactory

    Private appContext As ID2LAppContext
    Private d2l_userid As String
    Private d2l_userkey As String
    Private _flag_d2l_auth As Boolean
    Private form_load_flag As Boolean

#End Region
    Private _CurrentLMS As String

    ''' <summary>The Description of the Performance Matters entry in lms_properties.xml.</summary>
    Private kFenraRiaDescription As String = "Performance Matters"

#Region "Control Initialization"

    '''<summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' When disposing is False, the call comes from finalization, so managed components are
            ' left alone. The container is also skipped when it was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Required by the Windows Form Designer
    ''' </summary>
    ''' <remarks></remarks>
    Private components As System.ComponentModel.IContainer


    ''' <summary>
    ''' WithEvents lets handlers declared with Handles attach to these controls. Assigning a new
    ''' control to one of these fields moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents txtUname As System.Windows.Forms.TextBox
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents cboLMS As System.Windows.Forms.ComboBox
    Friend WithEvents cboInstitution As System.Windows.Forms.ComboBox
    Friend WithEvents lblIntegration As System.Windows.Forms.Label
    Friend WithEvents lblServAdd As System.Windows.Forms.Label
    Friend WithEvents lblUName As System.Windows.Forms.Label
    Friend WithEvents lblPwd As System.Windows.Forms.Label
    Friend WithEvents lblInst As System.Windows.Forms.Label
    Friend WithEvents chkRemInfo As System.Windows.Forms.CheckBox
    Friend WithEvents pnlLogin As System.Windows.Forms.Panel
    Friend WithEvents pnlselectcourse As System.Windows.Forms.Panel
    Friend WithEvents GPImportPartList As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    ''' <summary>
    ''' Checked list of courses. Checked items are read from its CheckedItems rather than its
    ''' selection.
    ''' </summary>
    Friend WithEvents chkCourseImport As System.Windows.Forms.CheckedListBox
    Friend WithEvents PnlUpdateParticipantList As System.Windows.Forms.Panel
    Friend WithEvents loadImage As System.Windows.Forms.PictureBox
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents BtnImportCancel As System.Windows.Forms.Button
    Friend WithEvents btnImportback As System.Windows.Forms.Button
    Friend WithEvents chkSelectDeselctAll As System.Windows.Forms.CheckBox
    Friend WithEvents BtnUpdateCancel As System.Windows.Forms.Button
    Friend WithEvents RDBUpdateList As System.Windows.Forms.RadioButton
    Friend WithEvents chklstboxexportsession As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnUpdateParticipant As System.Windows.Forms.Button

    Friend WithEvents lblUserMessage As System.Windows.Forms.Label
    Friend WithEvents chksessionselectall As System.Windows.Forms.CheckBox
    Friend WithEvents BtnBack As System.Windows.Forms.Button
    Friend WithEvents RDBSession As System.Windows.Forms.RadioButton
    Friend WithEvents btnBackExportSession As System.Windows.Forms.Button
    Friend WithEvents btnCancelExportSession As System.Windows.Forms.Button
    Friend WithEvents pnlExportSession As System.Windows.Forms.Panel
    Friend WithEvents lblExportSessionMessage As System.Windows.Forms.Label
    Friend WithEvents lblExportSessionOverridable As System.Windows.Forms.Label
    Friend WithEvents GrpSessionList As System.Windows.Forms.GroupBox
    Friend WithEvents pnlAltLogin As System.Windows.Forms.Panel
    ''' <summary>
    ''' Hosts web content inside the form for the alternative sign-in panel.
    ''' </summary>
    Friend WithEvents browserAltLogin As System.Windows.Forms.WebBrowser
    Friend WithEvents btnaltloginback As System.Windows.Forms.Button
    Friend WithEvents btnaltloginCancel As System.Windows.Forms.Button
    Friend WithEvents pnlAdditionalExportInfo As System.Windows.Forms.Panel
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    ''' <summary>
    ''' The four columns below belong to this grid and are declared as fields so that code can refer
    ''' to them by name.
    ''' </summary>
    Friend WithEvents dgvExportInfo As System.Windows.Forms.DataGridView
    Friend WithEvents SessionName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValidQuestions As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Responders As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StandardsRemoved As System.Windows.Forms.DataGridViewTextBoxColumn
#End Region

End Class
