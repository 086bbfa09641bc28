' Shows the user guide PDF, embedded as a resource, in a help window opened at a section chosen by
' the caller. DisplayHelp builds the form with a help type, and the constructor stores it. The
' Load handler then maps that type to a section name and hands the resource stream and the name to
' the viewer.
Imports System.Reflection

Public Class frmHelp
#Region "Enumerations"
    ''' <summary>
    ''' Picks which section of the guide opens; None leaves the section name as Nothing.
    ''' </summary>
    Public Enum eHelpType
        None = 0
        Polling = 1
        SessionEditor = 2
        QuestionListEditor = 3
        Content = 4
        Standards = 5
        Manage_CourseSelected = 6
        Manage_SpecialCourseSelected = 7
        Manage_SessionSelected = 8
        Manage_NothingSelected = 9
        ResultsManager = 10
        Reports = 11
        ParticipantLists = 12
        Anywhere = 13
        SelfPaced = 14
        PowerPoint = 15
    End Enum
#End Region

#Region "Constant Section"
    Private Const kTitle As String = "DraleZa Help"

    ''' <summary>
    ''' The resource name is this file name with "SolveTor." in front, as built in the Load handler.
    ''' </summary>
    Private Const kHelpDoc As String = "DraleZa User Guide.pdf"
    Const kPollingHelp As String = "Polling"
    Const kSessionEditorHelp As String = "SessionEditor"
    Const kQuestionListEditorHelp As String = "QuestionListEditor"
    Const kContentHelp As String = "Content"
    Const kStandardsHelp As String = "Standards"
    Const kResultsManagerHelp As String = "ResultsManager"
    Const kParticipantListsHelp As String = "ParticipantListEditor"
    Const kSessionsHelp As String = "SessionManagement"
    Const kReportingHelp As String = "Reports"
    Const kAnywhereHelp As String = "Anywhere"
    Const kSelfPacedHelp As String = "SelfPaced"

    Public Const kPowerPointHelp As String = "PowerPoint"
#End Region

#Region "Class Section"
    Dim m_HelpType As eHelpType = eHelpType.None

    ''' <summary>
    ''' Private, so DisplayHelp is the only way to create the window.
    ''' </summary>
    Private Sub New(Optional ByVal helpType As eHelpType = eHelpType.None)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        'Set the help type
        m_HelpType = helpType

    End Sub

    Private Sub frmHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Load the appropriate help document
        Dim helpString As String = Nothing
        ' Several types share a section: Manage_CourseSelected and ResultsManager both open
        ' ResultsManager, Manage_SessionSelected and Manage_NothingSelected both open
        ' SessionManagement, and Manage_SpecialCourseSelected opens ParticipantListEditor.
        Select Case m_HelpType
            Case eHelpType.Polling
                helpString = kPollingHelp
            Case eHelpType.SessionEditor
                helpString = kSessionEditorHelp
            Case eHelpType.QuestionListEditor
                helpString = kQuestionListEditorHelp
            Case eHelpType.Content
                helpString = kContentHelp
            Case eHelpType.Standards
                helpString = kStandardsHelp
            Case eHelpType.Manage_CourseSelected
                helpString = kResultsManagerHelp
            Case eHelpType.Manage_SpecialCourseSelected
                helpString = kParticipantListsHelp
            Case eHelpType.Manage_SessionSelected
                helpString = kSessionsHelp
            Case eHelpType.Manage_NothingSelected
                helpString = kSessionsHelp
            Case eHelpType.ResultsManager
                helpString = kResultsManagerHelp
            Case eHelpType.Reports
                helpString = kReportingHelp
            Case eHelpType.ParticipantLists
                helpString = kParticipantListsHelp
            Case eHelpType.Anywhere
                helpString = kAnywhereHelp
            Case eHelpType.SelfPaced
                helpString = kSelfPacedHelp
            Case eHelpType.PowerPoint
                helpString = kPowerPointHelp
        End Select

        ' For example, this builds "SolveTor.DraleZa User Guide.pdf"; GetManifestResourceStream
        ' returns Nothing when no resource has that exact name.
        Dim helpStream As IO.Stream = Assembly.GetExecutingAssembly.GetManifestResourceStream("SolveTor." & kHelpDoc)
        pdfViewer.LoadPDF(helpStream, helpString)
    End Sub

    ''' <summary>
    ''' Displays the help modelessly
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub DisplayHelp(Optional ByVal helpType As eHelpType = eHelpType.None)
        ' Each call creates a separate window, so repeated calls open several help forms.
        Dim newHelp As frmHelp = New frmHelp(helpType)
        ' Setting TopMost before Show and clearing it afterwards brings the new window in front of
        ' others once without keeping it above them.
        newHelp.TopMost = True 'Cheesy trick
        ' Show is modeless and returns at once, leaving the caller's window usable.
        newHelp.Show()
        newHelp.TopMost = False 'Second trick
    End Sub

#End Region

End Class
