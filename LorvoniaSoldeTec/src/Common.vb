' Holds state shared across the program and the string table used by the UI and reports.
' ReportLanguage registers default English text under string keys through the AddLanguageEntry
' overloads, which all funnel into one method that writes LanguageDictionary. DISPLAYTEXT reads
' entries back and can substitute one {1} placeholder. Registration must run before lookups, or
' the lookups return Nothing. Around that table sit product-name constants, working and screenshot
' directory paths, a settings reference, a lazily created TPLanguageOLD, and LTrimZeros for
' stripping leading zeros.
Imports System.Windows.Forms
Imports Repository
Friend Module Common
#Region "Constants"

    'constants section.
    Public m_WorkingDirectory As String = "C:\TTCore\Appdata"
    ''' <summary>
    ''' Starts as Nothing. The ScreenshotDirectory property at the end of this module reads and
    ''' writes this same field without checks, so callers may use either route and see the same
    ''' value.
    ''' </summary>
    Public m_sScreenshotDirectory As String = Nothing
    ''' <summary>
    ''' Shared settings object typed as ISoldeTecettings. It starts as Nothing and nothing in this
    ''' module assigns it, so it must be set elsewhere before any code dereferences it.
    ''' </summary>
    Public g_oSettings As ISoldeTecettings = Nothing

#Region "Product Names"
    ''' <summary>
    ''' Product and integration display names are compile-time constants so their spelling is fixed
    ''' in one place. They are plain literals that never pass through LanguageDictionary, so they
    ''' stay the same in every language.
    ''' </summary>
    Public Const TTECHNAME As String = "AlvaTra"
    Public Const TTECHLLCNAME As String = "AlvaTra, LLC"
    Public Const TPAWNAME As String = "DraleZa AnyWhere"
    Public Const LORVONIA As String = "Lorvonia"

    ''' <summary>
    ''' RC is a prefix of RCRF, RCXR and RCNXT, so a StartsWith or Contains test against RC matches
    ''' all four names.
    ''' </summary>
    Public Const RC As String = "ResponseCard"
    Public Const RCRF As String = "ResponseCard RF"
    Public Const RCXR As String = "ResponseCard XR"
    Public Const RCNXT As String = "ResponseCard NXT"

    Public Const RWARENAME As String = "ResponseWare"
    Public Const BBNAME As String = "Blackboard"
    Public Const WCTNAME As String = "WebCT"
    Public Const SAKAINAME As String = "Sakai"
    Public Const MOODLENAME As String = "Moodle"
    Public Const PMNAME As String = "Performance Matters"
    Public Const D2LNAME As String = "Desire2Learn"

    Public Const LORRIRIXNAME As String = "LorriRix"
    Public Const QPNAME As String = "QuestionPoint"

    Public Const PRESENTERCARDNAME As String = "PresenterCard"
    Public Const PRESENTERWARENAME As String = "PresenterWare"

    Public Const BONJOUR As String = "Bonjour"
    Public Const PROGBOOK As String = "ProgressBook"
    Public Const GRADESPEED As String = "GradeSpeed"

    Public Const RPNAME As String = "RemotePoll"
    Public Const REMOTEPOLLMONITORNAME As String = "RemotePoll Monitor"
    Public Const VPADOLDNAME As String = "vPad"
    Public Const A2Z As String = "A2Z"
    Public Const GBNAME As String = "ResultsManager"

#End Region

    'license key for PDFs shown in-app
    Public Const EXPERT_PDF_LICENSE As String = "YOUR-PDF-VIEWER-LICENSE-KEY"

#End Region

#Region "Language"

    'second section is the language section
    Public Class TPLanguageEntry
        ''' <summary>
        ''' The display string for the entry. DISPLAYTEXT returns it verbatim or with {1} replaced.
        ''' </summary>
        Public Text As String
        ''' <summary>
        ''' Optional usage note. AddLanguageEntry stores Nothing here when no comment is passed, and
        ''' nothing in this module reads it back.
        ''' </summary>
        Public Comment As String
    End Class

    ''' <summary>
    ''' Backing field for the Language property. It stays Nothing until the property is first read.
    ''' </summary>
    Private oLanguage As TPLanguageOLD
    Private LanguageDoc As System.Xml.XmlDocument
    Public AllowedDups As ArrayList
    ''' <summary>
    ''' Key-to-entry table filled by AddLanguageEntry and read by DISPLAYTEXT. It is created when
    ''' the module initialises, so it is never Nothing, but it holds no entries until registration
    ''' calls run. Keys use the default case-sensitive string comparison, so "Close" and "close" are
    ''' different entries.
    ''' </summary>
    Friend LanguageDictionary As Dictionary(Of String, TPLanguageEntry) = New Dictionary(Of String, TPLanguageEntry)
    Public m_bLanguageChanged As Boolean = False

    ''' <summary>
    ''' Creates the TPLanguageOLD instance on the first read and returns that same instance
    ''' afterwards, so every caller shares one object.
    ''' </summary>
    Public ReadOnly Property Language() As TPLanguageOLD
        Get
            If (oLanguage Is Nothing) Then
                oLanguage = New TPLanguageOLD
            End If
            Return oLanguage
        End Get
    End Property

    ''' <summary>
    ''' Registers the built-in English strings, all through the non-override path. A key that is
    ''' already present keeps its existing text and the new default is dropped without notice.
    ''' Calling this twice therefore leaves the dictionary unchanged the second time. {1} and {2}
    ''' mark where callers insert values, and the optional third argument records usage context.
    ''' </summary>
    Public Sub ReportLanguage()

        ' The shared "Report Title" comment only goes into Comment and has no effect on lookup.
        AddLanguageEntry("ResultsByQuestion", "Results by Question", "Report Title")
        AddLanguageEntry("ResultsByQuestionScreenshots", "Results by Question with Screenshots", "Report Title")
        AddLanguageEntry("IndividualResults", "Individual Results", "Report Title")
        AddLanguageEntry("IndividualScore", "Individual Score", "Report Title")
        AddLanguageEntry("IndividualStandards", "Individual Standards", "Report Title")
        AddLanguageEntry("OverallStandards", "Overall Standards", "Report Title")
        AddLanguageEntry("DifficultyIndexReport", "Difficulty and Discrimination Indexes", "Report Title")
        AddLanguageEntry("TeamScoringPts", "Team Scoring", "Report Title")
        AddLanguageEntry("DemographicComparison", "Demographic Comparison", "Report Title")

        ' The trailing space is part of Text, so callers can concatenate directly: "Session Name:
        ' " & "Quiz 1" gives "Session Name: Quiz 1".
        AddLanguageEntry("SessionName", "Session Name: ", "Keep the colon and space for separation")
        AddLanguageEntry("Created", "Created: ", "Keep the colon and space for separation")
        AddLanguageEntry("Essay-Report", "(essay)")
        AddLanguageEntry("FIB-Report", "(fill in the blank)")
        AddLanguageEntry("M2M-Report", "(moment to moment)")
        AddLanguageEntry("Matching-Report", "(matching)")
        AddLanguageEntry("NumResp-Report", "(numeric response)")
        AddLanguageEntry("Anonymous-Report", "(anonymous)")

        AddLanguageEntry("DevIDColon", "Device ID:", "Keep the colon for seperation")
        AddLanguageEntry("FirstNameColon", "First Name:", "Keep the colon for seperation")
        AddLanguageEntry("LastNameColon", "Last Name:", "Keep the colon for seperation")
        AddLanguageEntry("UserDataColon", "User ID:", "Keep the colon for seperation")
        ' Text is only the placeholder plus a colon, so DISPLAYTEXT("FieldColon", "City") yields
        ' "City:".
        AddLanguageEntry("FieldColon", "{1}:", "Keep the colon for seperation")
        AddLanguageEntry("ShowAllFields", "Show All Participant Fields")
        AddLanguageEntry("ShowResponseTime", "Show Response Time")

        AddLanguageEntry("CorrectIndicator", "c", "One letter representation of 'correct'")
        AddLanguageEntry("IncorrectIndicator", "i", "One letter representation of 'incorrect'")
        ' DISPLAYTEXT("QuestionNumber", "5") produces "5.) " with its trailing space intact.
        AddLanguageEntry("QuestionNumber", "{1}.) ", "Question Number followed by period and then a parenthesis '5.) ' & make sure to retain the space at end")

        AddLanguageEntry("NoPartList-Report", "The session does not contain a participant list.")
        AddLanguageEntry("Percent-Paren", "(percent)")
        AddLanguageEntry("Count-Paren", "(count)")
        ' The percent sign follows the placeholder, so passing "35.85" gives "35.85%". Any
        ' rounding has to happen before the call.
        AddLanguageEntry("Number-Percent", "{1}%", "35.85%")

        'DOMINANT-USED CASE: Installer List Item, Process Bar Item, Listview Field Header
        AddLanguageEntry("SavedSessions", "Saved Sessions")
        AddLanguageEntry("RecentSessions", "Recent Sessions")
        AddLanguageEntry("Print", "Print")

        AddLanguageEntry("AcceptedValue", "Accepted Value: {1}", "{1} is a number")
        ' This entry has two placeholders, but the one-parameter DISPLAYTEXT replaces only {1}.
        ' With Param1 "3" it returns "Accepted Range: 3 to {2}", so the caller must replace {2}
        ' itself.
        AddLanguageEntry("AcceptedRange", "Accepted Range: {1} to {2}", "{1} is the minimum value and {2} is the maximum value")

        AddLanguageEntry("SessionDNE", "The selected session no longer exists.  It will be removed from the recent sessions list.")

        ' The 5,000 figure here and in TotalParticipantsError is literal text. No constant in this
        ' module ties it to a checked limit, so changing the limit means editing both strings.
        AddLanguageEntry("NumPartsSplit", "The number of participants in the session exceeds the limits of the report.  Please choose a range of participants to print.  (The range must include 5,000 or less participants.)")
        AddLanguageEntry("LowerLimit", "Lower Limit")
        AddLanguageEntry("UpperLimit", "Upper Limit")
        AddLanguageEntry("LowerLimitError", "Lower Limit must be greater than or equal to 1.")
        ' {1} receives the participant count. For example, 240 gives "...less than or equal to the
        ' number of participants (240)".
        AddLanguageEntry("UpperLimitError", "Upper Limit must be less than or equal to the number of participants ({1})", "{1} will be the number of total participants in the session file.  Would like to have it separated by the () or whatever symbols are appropriate.")
        AddLanguageEntry("TotalParticipantsError", "The total number of participants must be less than or equal to 5,000.")
        AddLanguageEntry("ParticipantCountError", "You must choose at least one participant to display the report.")

        'DOMINANT-USED CASE: Web Page Section Label
        AddLanguageEntry("AvailReports", "Available Reports")
        AddLanguageEntry("HTMLReps", "HTML Reports")
        AddLanguageEntry("CSVReps", "CSV Reports")

        AddLanguageEntry("SaveHTML", "Save as HTML")
        AddLanguageEntry("SaveCSV", "Save as CSV")

        AddLanguageEntry("KeywordsColon", "Keywords:")
        AddLanguageEntry("KeywordsColonParam", "Keywords: {1}", "{1} will be replaced with the keywords assigned in a Fill in the Blank question")
        AddLanguageEntry("OtherColon", "Responses Other:")
        AddLanguageEntry("OtherParenthesis", "(Other)")
        AddLanguageEntry("NoRespInPart", "No responses found for the included Participant List.")

        AddLanguageEntry("CorrectTopPercent", "Correct responses in the top {1}%", "{1} is a percentage")
        AddLanguageEntry("CorrectBottomPercent", "Correct responses in the bottom {1}%", "{1} is a percentage")
        AddLanguageEntry("TotalTopBottomPercent", "Total responses for top and bottom {1}%", "{1} is a percentage")
        AddLanguageEntry("DifficultyIndex", "Difficulty Index")
        AddLanguageEntry("DiscriminationIndex", "Discrimination Index")
        AddLanguageEntry("NA", "N/A")

        AddLanguageEntry("(RespTime)", "Time (in seconds)")
        AddLanguageEntry("TotalTimeColon", "Total Time:")
        AddLanguageEntry("TotalTime", "Total Response Time")

        AddLanguageEntry("TeamScoringOAllScore", "Overall Team Scores")
        AddLanguageEntry("TeamScoringNoTeam", "No teams found in selected session.")

        AddLanguageEntry("DemographicsNoDemo", "No demographic groups found in selected session.")

        AddLanguageEntry("Total", "Total")
        ' {1} takes the team name and {2} the score. DISPLAYTEXT replaces only {1}, so for "Red"
        ' and 12 the caller must still swap {2} to reach "Red = 12".
        AddLanguageEntry("TeamEqualScore", "{1} = {2}", "{1} will be replaced with the team name and {2} will be replaced by the overall team score")
        AddLanguageEntry("TeamScore", "Team Score")

        'DOMINANT-USED CASE: Web Page Table Label
        AddLanguageEntry("Answers", "Answers")
        AddLanguageEntry("Keywords", "Keywords")
        AddLanguageEntry("TotalPointsColon", "Total Points: ", "Keep the colon for separation & make sure to retain the space")

        'DOMINANT-USED CASE: Web Page Table Header
        AddLanguageEntry("Totals", "Totals")
        AddLanguageEntry("Responses", "Responses")
        AddLanguageEntry("Correct", "Correct")
        ' This call passes an empty string, so Comment holds an empty string rather than the
        ' Nothing the two-argument overload stores.
        AddLanguageEntry("Question", "Question", "")
        AddLanguageEntry("Response", "Response")
        AddLanguageEntry("Incorrect", "Incorrect")

        'DOMINANT-USED CASE: Web Page Table Data
        AddLanguageEntry("No Value", "No Value")

        'DOMINANT-USED CASE: Web Page Table Parameter
        AddLanguageEntry("Participant", "Participant")
        ' {1} may be either a device id or a list position, so one key serves both cases.
        AddLanguageEntry("ParticipantParam", "Participant {1}", "Parameter will either be a device id or a counter-number representing the responder within the participant list")

        'DOMINANT-USED CASE: Web Page Major Section Label
        AddLanguageEntry("Participants", "Participants")

        'DOMINANT-USED CASE: Web Page Minor Section Label
        AddLanguageEntry("Questions", "Questions")

        'DOMINANT-USED CASE: Preference, Session(View) Context Menu
        AddLanguageEntry("CountdownTimer", "Countdown Timer")
        AddLanguageEntry("AnonymousQuest", "Anonymous Question")
        AddLanguageEntry("ResponseGrid", "Response Grid")
        AddLanguageEntry("NonresponseGrid", "Nonresponse Grid")

        'DOMINANT-USED CASE: Button
        AddLanguageEntry("Close", "Close", "Close Form or Window")
        AddLanguageEntry("Submit", "Submit", "Button")
        AddLanguageEntry("Browse", "Browse...")
        AddLanguageEntry("Next", "Next", "Button")
        AddLanguageEntry("Back", "Back", "Button")
        AddLanguageEntry("Finish", "Finish", "Button")
        AddLanguageEntry("Cancel", "Cancel", "Button")
        AddLanguageEntry("Edit", "Edit")
        AddLanguageEntry("Delete", "Delete")
        AddLanguageEntry("Other", "Other")
        AddLanguageEntry("Import", "Import")

        'Context Menu item
        'NOTE: make sure you don't try to add languageEntry for things you have already translated.
        AddLanguageEntry("Cut", "Cut")
        AddLanguageEntry("Copy", "Copy")
        AddLanguageEntry("Paste", "Paste")
        AddLanguageEntry("Clear", "Clear")

        'Title of A Drop-down Menu/Ribbon
        AddLanguageEntry("File", "File")
        AddLanguageEntry("Open", "Open")
        ' "Closed" is a different key from "Close" above. Keys are matched exactly, so a
        ' one-letter slip in a lookup returns another entry or Nothing.
        AddLanguageEntry("Closed", "Closed")
        AddLanguageEntry("Save", "Save")
        AddLanguageEntry("Exit", "Exit")

        AddLanguageEntry("Done", "Done")

        'Label of A MenuItem
        AddLanguageEntry("Update", "Update")

        AddLanguageEntry("Add", "Add")

        'Listview Field Header
        AddLanguageEntry("Score", "Score")

        'Window Key
        AddLanguageEntry("Sessions", "Sessions")
        AddLanguageEntry("ParticipantList", "Participant List")
        AddLanguageEntry("QuestionList", "Question List")
        ' The caller formats the date and time before passing it in as {1}. Nothing here fixes the
        ' format.
        AddLanguageEntry("NewList", "New List {1}", "{1} is the date and time")

        'Button
        AddLanguageEntry("StartPolling", "Start Polling")
        AddLanguageEntry("StopPolling", "Stop Polling")
        AddLanguageEntry("PollingClosed", "Polling Closed")
        ' This and PollingOpen-ShowbarCollapsed are one-word variants of PollingClosed and
        ' PollingOpen. They are separate keys, so replacing one entry does not change its partner.
        AddLanguageEntry("PollingClosed-ShowbarCollapsed", "Closed", "One-word status for Polling")
        AddLanguageEntry("PollingOpen", "Polling Open")
        AddLanguageEntry("PollingOpen-ShowbarCollapsed", "Open", "One-word status for Polling")
        AddLanguageEntry("Repoll", "Repoll Question")

        'Dropbox Label (combo box)
        AddLanguageEntry("QuesType", "Question Type")

        'Custom Question Form Label
        AddLanguageEntry("Custom-Insert", "Insert")
        ' {1} precedes the fixed suffix, so passing a name X gives "X - Insert Custom Question".
        AddLanguageEntry("Custom-CustQues", "{1} - Insert Custom Question", "{1} is a product name")

        'MSGs
        AddLanguageEntry("MustEnterQuesText", "Question text cannot be blank. Please enter valid question text.")
        AddLanguageEntry("MustEnterAnsText", "Answer text cannot be blank. Please enter a valid answer.")
        AddLanguageEntry("AnswersOnNewLine", "Each answer needs to be on its own line.")

        AddLanguageEntry("EntQuesTxt", "Enter Question Text:")
        AddLanguageEntry("EntAnsTxt", "Enter Answer Text:")

        'Dropbox for listing team assignments
        AddLanguageEntry("TeamSpaceNumber", "Team {1}", "{1} is the number of the team.")

        'Question Type
        AddLanguageEntry("FIB", "Fill in the Blank")
        AddLanguageEntry("NumericResponse", "Numeric Response")
        AddLanguageEntry("TeamAssignment", "Team Assignment")

        'Answer Count
        AddLanguageEntry("NumberAnswers", "{1} Answers", "{1} is the number of answers")
        AddLanguageEntry("NumberAnswer", "{1} Answer", "{1} is the number of answers")

        'Tooltips
        AddLanguageEntry("LoadPList", "Load Participant List")
        AddLanguageEntry("ContinueSession", "Continue Prior Session")
        AddLanguageEntry("SaveSession", "Save Session")
        AddLanguageEntry("ResetSession", "Reset Session")
        AddLanguageEntry("Settings", "Settings")
        AddLanguageEntry("Showbar", "Showbar")
        AddLanguageEntry("Feedback", "Feedback")
        AddLanguageEntry("AcceptPresenter", "Accept Presenter")
        AddLanguageEntry("Integrations", "Integrations")
        AddLanguageEntry("About", "About")
        AddLanguageEntry("Help", "Help")

        ' The product name arrives through {1} rather than being fixed in the text, so one entry
        ' serves any product.
        AddLanguageEntry("HelpNotFound", "The {1} help file cannot be found.", "{1} is the name of a product.")

        AddLanguageEntry("Reports", "Reports")
        AddLanguageEntry("ParticipantLists", "Participant Lists")
        AddLanguageEntry("AnswerKeys", "Answer Keys")
        AddLanguageEntry("Tests", "Tests")

        AddLanguageEntry("TextFiles", "Text Files")
        AddLanguageEntry("PartListTemplates", "Participant List Templates")
        AddLanguageEntry("TPQuestionFiles", "Question Files")

        AddLanguageEntry("SelectSession", "Select a session")

        'MessageBox (MsgBox) Message
        AddLanguageEntry("CurrentSession", "Current Session")
        AddLanguageEntry("OtherSession", "Other Session")
        AddLanguageEntry("UnknownError", "Unknown Error", "Error Message")
        AddLanguageEntry("NoSessionData", "There was no session data found.")
        AddLanguageEntry("FileNotFound", "The selected file was not found. It may have been moved, renamed, or deleted")
        AddLanguageEntry("ReadSessionError", "There was an error reading the selected session file.")
        AddLanguageEntry("WriteSessionError", "There was an error writing the selected session file.")
        AddLanguageEntry("XMLLoadError", "An error occurred while attempting to load the XML file.")
        AddLanguageEntry("XMLSaveError", "An error occurred while attempting to save the XML file.")
        AddLanguageEntry("ZipError", "An error occurred while trying to zip or unzip a group of files.")
        AddLanguageEntry("ErrorSaveSession", "There was an error and the selected session could not be saved.")
        AddLanguageEntry("SessionLoadFailed", "The selected session file could not be loaded.")

        'Fields
        AddLanguageEntry("FieldLName", "Last Name")
        AddLanguageEntry("FieldFName", "First Name")
        AddLanguageEntry("FieldName", "Name")
        AddLanguageEntry("FieldDevID", "Device ID")
        AddLanguageEntry("FieldVote", "Voting Weight")
        AddLanguageEntry("FieldAdd1", "Address 1")
        AddLanguageEntry("FieldAdd2", "Address 2")
        AddLanguageEntry("FieldCity", "City")
        AddLanguageEntry("FieldState", "State/Province")
        AddLanguageEntry("FieldPostal", "Zip/Postal Code")
        AddLanguageEntry("FieldFax", "Fax")
        AddLanguageEntry("FieldDept", "Department")
        AddLanguageEntry("FieldEmail", "Email")
        AddLanguageEntry("FieldMobile", "Mobile")
        AddLanguageEntry("FieldCountry", "Country")
        AddLanguageEntry("FieldCompany", "Company")
        AddLanguageEntry("FieldTitle", "Title")
        AddLanguageEntry("FieldPhone", "Phone")
        AddLanguageEntry("FieldStudID", "Student ID")
        AddLanguageEntry("ExtractImages", "Extract Screenshots")

        'Settings
        AddLanguageEntry("CorrectPointValue", "Correct Point Value")
        AddLanguageEntry("IncorrectPointValue", "Incorrect Point Value")
        ' The +/- 10000 range exists only as text here. No check in this module enforces it.
        AddLanguageEntry("CorrectPointValueDes", "This setting determines the default point value for correct answers. +/- 10000")
        AddLanguageEntry("IncorrectPointValueDes", "This setting determines the default point value for incorrect answers. +/- 10000")
        AddLanguageEntry("FieldInitPts", "Initial Points")
        AddLanguageEntry("FieldUserData", "User ID")
        AddLanguageEntry("True", "True")
        AddLanguageEntry("False", "False")


        'Warnings
        AddLanguageEntry("AnonymousWarning", "Anonymous polling can not be selected once response data has been collected.  You must first reset your session, then select anonymous polling.")
        AddLanguageEntry("AnonymousWarning2", "A participant list can not be selected once response data has been collected anonymously. You must first reset your session, then select a participant list.")
        AddLanguageEntry("CopyPListError", "There was an error trying to copy the participant list from the session.  Either the designated save path doesn't exist or there was no participant list to copy.")

        'MsgBox Prompt
        AddLanguageEntry("LoadPListDupError", "DraleZa AnyWhere is unable to load the selected Participant List because duplicate Device IDs were found. Would you like to edit your list now to remove these duplications?")
        ' Doubled quotes are the Visual Basic escape for one quote character, so the stored text
        ' shows "Anonymous" inside quotes.
        AddLanguageEntry("AnonWarning", "By selecting ""Anonymous"", the responses you collect will NOT be tied to individuals or specific devices.")

        'File Filtering
        'NOTE!!!  Leave the (.tpz)|*.tpz at the end of all the below & do not translate it.  This is to be used for file filters.
        AddLanguageEntry("SessionFilter", "Lorvonia Sessions (.tpz)|*.tpz", "Leave the (.tpz)|*.tpz at the end and do not translate it.  This is used for file filters.")

        AddLanguageEntry("NewSession", "New Session")
        AddLanguageEntry("Change", "Change", "Label for altering or changing the Server URL.  Also used for changing the shortcut keys.")
        AddLanguageEntry("OK", "OK", "Used for button text")
        AddLanguageEntry("MainMenu", "Main Menu", "Tooltip for main menu drop-down")
        AddLanguageEntry("PollMenu", "Poll Menu", "Tooltip for polling menu drop-down")
        AddLanguageEntry("Show-Hide", "Show/Hide Information", "Tooltip for the button that expands and collapses the toolbar")
        AddLanguageEntry("Show-HidePresentation", "Show/Hide Presentation", "Button tooltip")
        AddLanguageEntry("Charts", "Charts", "Tooltip for the something")
        AddLanguageEntry("Tools", "Tools", "Menu category")
        AddLanguageEntry("Session", "Session", "Menu category")
        AddLanguageEntry("View", "View", "Menu category")

        ' {1} is a count supplied by the caller. "(s)" lets one string cover both singular and
        ' plural.
        AddLanguageEntry("Parser-MsgSkipped-2", "{1} question(s) will be skipped due to incompatible formats.")

        AddLanguageEntry("NoWorkingDir", "{1} could not find a place to store temporary files. The application cannot continue.", "{1} is the name of a product.")

        AddLanguageEntry("CSVSettingsGroup", "CSV Export Settings")
        AddLanguageEntry("SaveCSVSessionDesc", "This setting, when set to true, automatically saves a csv file of the session data (in addition to the standard tpz file) when a session is saved.")
        AddLanguageEntry("CSVFormat", "CSV Format")
        AddLanguageEntry("CSVFormatDesc", "This setting allows you to specify the default csv format that files will be saved in.")

        AddLanguageEntry("CopyOf", "Copy of")
        AddLanguageEntry("None", "None")
        AddLanguageEntry("MissingLMSID", "At least one student is missing a student id and will not be included in the exported to the CSV file. The student will still be saved to the session.")
        AddLanguageEntry("MissingLMSMultiple", "At least one student is missing one or more of the following: User ID, First Name, Last Name. The students will still be saved to the session.")
        AddLanguageEntry("TTownTitle", "Welcome to the LorriRix User Community")
        AddLanguageEntry("SessionNotSupported", "Session was not loaded due to question types which are not supported in DraleZa AnyWhere.")
        AddLanguageEntry("Yes", "Yes")
        AddLanguageEntry("No", "No")

        AddLanguageEntry("PollStatus", "Polling Status")
        ' Both placeholders need values, and the one-parameter DISPLAYTEXT fills only {1}. For
        ' example, "Keywords" yields "Keywords: {2}" until the caller replaces the rest.
        AddLanguageEntry("ParamColonParam", "{1}: {2}", "The first parameter will normally be replaced with ""Keywords"". The second parameter will be replaced with a list of keywords seperated by semicolons. It will appear similar to ""Keywords: a;b;c;d""")

        'Update Service
        AddLanguageEntry("PreRelease", "Pre-Release")
        AddLanguageEntry("UpdateCheck", "Check for updates")
        AddLanguageEntry("UpdatesAvailable", "Updates Available")
        AddLanguageEntry("AutoUpdateMsg", "Automatically check for updates in the future")
        AddLanguageEntry("AutoUpdate", "Automatically Check for Updates")
        ' FileSize and Release take {1} but carry no usage comment, so their Comment is Nothing.
        AddLanguageEntry("FileSize", "File Size: {1}")
        AddLanguageEntry("Release", "Release: {1}")
        AddLanguageEntry("Notes", "Notes")
        AddLanguageEntry("UpdateServerNotFound", "DraleZa AnyWhere can't establish a connection with the update server. Please try again later")
        AddLanguageEntry("UpdateServerError", "Error communicating with the update server")
        AddLanguageEntry("UpdateServerTimeout", "Communication with the update server timed out")
        AddLanguageEntry("UpdateStatusCurrent", "DraleZa AnyWhere is up to date.")
        AddLanguageEntry("UpdateStatusCurrentMsg", "You are using the latest version of DraleZa AnyWhere.  Please check back later for future updates.")
        AddLanguageEntry("UpdateStatusNotAvailable", "Updates are not available for this program")
        AddLanguageEntry("UpdateStatusAvailable", "Update available")
        AddLanguageEntry("UpdateTimeout", "The connection to the update server timed out before the operation could complete.")
        AddLanguageEntry("UpdatePermissionFailure", "This account does not appear to have sufficent privileges to perform an update.")
        AddLanguageEntry("UpdateWarning", "Updating will force a restart. Please save your session before continuing")
        AddLanguageEntry("ReleaseNotes", "Release Notes")
        AddLanguageEntry("CheckReleaseNotes", "Check release notes for supported languages")

        'DSM Pane3 Info Header
        AddLanguageEntry("QuesTypeColonParam", "Question Type: {1}")
        AddLanguageEntry("PollStatusColonParam", "Polling Status: {1}")
        AddLanguageEntry("ParticipantListColonParam", "Participant List: {1}")
        AddLanguageEntry("ResponsesColonParam", "Responses: {1}")
        AddLanguageEntry("FeedbackColonParam", "Feedback: {1}")

        AddLanguageEntry("URLCouldNotBeOpened", "There was a problem accessing your default web browser to open the URL.")
        AddLanguageEntry("NoPrinters", "You cannot perform this action unless you have a Printer installed.")

    End Sub

    ''' <summary>
    ''' Add an entry to the langauge dictionary
    ''' </summary>
    ''' <param name="key">Key identifying the entry</param>
    ''' <param name="text">English text as a default embedded into the application.</param>
    ''' <param name="comment">Can be safely left null. But an included comment denotes the actual usage within the program.</param>
    Public Sub AddLanguageEntry(ByVal key As String, ByVal text As String)
        ' Shortest overload: it passes no comment and no override, so an existing key keeps its
        ' entry.
        AddLanguageEntry(key, text, Nothing, False)
    End Sub

    ''' <summary>
    ''' Adds an entry with a usage comment. It still uses the non-override path, so a duplicate key
    ''' is ignored.
    ''' </summary>
    Public Sub AddLanguageEntry(ByVal key As String, ByVal text As String, ByVal comment As String)
        AddLanguageEntry(key, text, comment, False)
    End Sub

    ''' <summary>
    ''' Lets a caller replace an existing entry without a comment. With override True the old
    ''' comment is lost, because the whole entry object is replaced.
    ''' </summary>
    Public Sub AddLanguageEntry(ByVal key As String, ByVal text As String, ByVal [override] As Boolean)
        AddLanguageEntry(key, text, Nothing, [override])
    End Sub

    ''' <summary>
    ''' Every overload ends here. A new TPLanguageEntry is built on each call, so no two keys share
    ''' one entry object.
    ''' </summary>
    Public Sub AddLanguageEntry(ByVal key As String, ByVal text As String, ByVal comment As String, ByVal [override] As Boolean)
        Dim sKey As String = ""
        Dim bContained As Boolean = False
        Dim [error] As Exception

        For Each sKey In LanguageDictionary.Keys
            If LanguageDictionary(sKey).Text = text Then
                bContained = True
                Exit For
            End If
        Next

        Dim entry As New TPLanguageEntry
        entry.Text = text
        entry.Comment = comment

        ' The indexer adds a missing key or replaces the value of an existing one, so this path
        ' cannot fail on a duplicate. A Nothing key still throws ArgumentNullException here, and
        ' nothing catches it.
        If [override] Then
            LanguageDictionary(key) = entry
        Else
            ' Dictionary.Add throws ArgumentException for an existing key and
            ' ArgumentNullException for a Nothing key. Both are caught and kept only in a local
            ' variable, so the call returns normally and the first entry registered for a key
            ' wins.
            Try
                LanguageDictionary.Add(key, entry)
            Catch ex As Exception
                [error] = ex
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns the stored text unchanged, or Nothing for an unknown key, so callers that
    ''' concatenate the result or call methods on it must handle Nothing. For example,
    ''' DISPLAYTEXT("Yes") gives "Yes" after ReportLanguage has run and Nothing before.
    ''' </summary>
    Public Function DISPLAYTEXT(ByVal key As String) As String
        If LanguageDictionary.ContainsKey(key) Then
            Return LanguageDictionary(key).Text
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Replaces every "{1}" with Param1 and leaves any "{2}" untouched. The result is typed Object
    ''' but is always a String or Nothing. If Param1 is Nothing, String.Replace removes the
    ''' placeholder, so "Team {1}" becomes "Team ". For example, ("TeamSpaceNumber", "4") gives
    ''' "Team 4".
    ''' </summary>
    Public Function DISPLAYTEXT(ByVal key As String, ByVal Param1 As String) As Object
        If LanguageDictionary.ContainsKey(key) Then
            Return LanguageDictionary(key).Text.Replace("{1}", Param1)
        Else
            Return Nothing
        End If
    End Function

    'NOTE: removes all leading Zeros from the string
    ' Returns Nothing when the passed in String is Nothing
    ' Returns an Upper-case version of the string that only contains the characters from the first Non-Zero character (with no leading Zeros)
    ' Returns the string itself (upper-case) when it is a number made only of Zeros
    ' Central location when the removal of leading zeros need to be handled by any code, needs to exist.
    Public Function LTrimZeros(ByVal CurString As String) As String
        If CurString Is Nothing Then
            Return Nothing
        End If

        'need to make sure that the string is not just zeros
        If IsNumeric(CurString) AndAlso CurString.IndexOf("e", StringComparison.OrdinalIgnoreCase) = -1 AndAlso Replace(CurString, "0", "") = "" Then
            ' An all-zero number such as "000" passes IsNumeric, has no exponent and is empty once
            ' zeros are removed. It therefore comes back as "000" instead of reaching the loop,
            ' which would strip it to nothing.
            Return CurString.ToUpper
        End If

        Dim iCurrIndex As Integer
        ' Scans from the left for the first character that is not "0" and returns the rest
        ' upper-cased. Only zeros are skipped, so a sign, space or decimal point stops the scan:
        ' "00ab" gives "AB", "0.50" gives ".50", and "-007" is returned as "-007". An empty input
        ' skips the loop and returns an empty string.
        For iCurrIndex = 0 To CurString.Length - 1
            If CurString.Substring(iCurrIndex, 1) <> "0" Then
                'this is it, everything after this is good, so lets return
                Return CurString.Substring(iCurrIndex).ToUpper
            End If
        Next

        'if we have gotten here, then there is nothing left after the zeros, so lets just return an empty string
        Return ""
    End Function

    ''' <summary>
    ''' Reads and writes m_sScreenshotDirectory directly, with no validation or normalisation. A
    ''' Nothing or nonexistent path is stored exactly as given.
    ''' </summary>
    Public Property ScreenshotDirectory() As String
        Get
            Return m_sScreenshotDirectory
        End Get
        Set(ByVal value As String)
            m_sScreenshotDirectory = value
        End Set
    End Property

#End Region

End Module
