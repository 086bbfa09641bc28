Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")> _
    Friend Class Main

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TorleVia.Main", GetType(Main).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property AllowMessaging() As String
            Get
                Return ResourceManager.GetString("AllowMessaging", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AnonymousDeviceId() As String
            Get
                Return ResourceManager.GetString("AnonymousDeviceId", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AnonymousList() As String
            Get
                Return ResourceManager.GetString("AnonymousList", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AnonymousSessionMsg() As String
            Get
                Return ResourceManager.GetString("AnonymousSessionMsg", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AutoList() As String
            Get
                Return ResourceManager.GetString("AutoList", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AverageAnswered() As String
            Get
                Return ResourceManager.GetString("AverageAnswered", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AverageScore() As String
            Get
                Return ResourceManager.GetString("AverageScore", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AverageScoreNumber() As String
            Get
                Return ResourceManager.GetString("AverageScoreNumber", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AvgNumberAnsQuestionsColon() As String
            Get
                Return ResourceManager.GetString("AvgNumberAnsQuestionsColon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BackupSession() As String
            Get
                Return ResourceManager.GetString("BackupSession", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property btnAdd() As String
            Get
                Return ResourceManager.GetString("btnAdd", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property btnCancel() As String
            Get
                Return ResourceManager.GetString("btnCancel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property btnContinueSession() As String
            Get
                Return ResourceManager.GetString("btnContinueSession", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property btnStartNewSession() As String
            Get
                Return ResourceManager.GetString("btnStartNewSession", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Clear() As String
            Get
                Return ResourceManager.GetString("Clear", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ClearAll() As String
            Get
                Return ResourceManager.GetString("ClearAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ClearHistory() As String
            Get
                Return ResourceManager.GetString("ClearHistory", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Close() As String
            Get
                Return ResourceManager.GetString("Close", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CompletedTestMessageColon() As String
            Get
                Return ResourceManager.GetString("CompletedTestMessageColon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CompletedTests() As String
            Get
                Return ResourceManager.GetString("CompletedTests", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConnectionInfo() As String
            Get
                Return ResourceManager.GetString("ConnectionInfo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ContinuePriorSession() As String
            Get
                Return ResourceManager.GetString("ContinuePriorSession", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Custom() As String
            Get
                Return ResourceManager.GetString("Custom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CustomMessageColon() As String
            Get
                Return ResourceManager.GetString("CustomMessageColon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Delete() As String
            Get
                Return ResourceManager.GetString("Delete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptionColon() As String
            Get
                Return ResourceManager.GetString("DescriptionColon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeselectAll() As String
            Get
                Return ResourceManager.GetString("DeselectAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeviceID_Paren() As String
            Get
                Return ResourceManager.GetString("DeviceID_Paren", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Done() As String
            Get
                Return ResourceManager.GetString("Done", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Duration() As String
            Get
                Return ResourceManager.GetString("Duration", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EndTime() As String
            Get
                Return ResourceManager.GetString("EndTime", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EndTimeColon() As String
            Get
                Return ResourceManager.GetString("EndTimeColon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EntireTest() As String
            Get
                Return ResourceManager.GetString("EntireTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EqualsCorrect() As String
            Get
                Return ResourceManager.GetString("EqualsCorrect", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EqualsIncorrect() As String
            Get
                Return ResourceManager.GetString("EqualsIncorrect", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EqualsNoResponse() As String
            Get
                Return ResourceManager.GetString("EqualsNoResponse", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EqualsNoValue() As String
            Get
                Return ResourceManager.GetString("EqualsNoValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FieldDevID() As String
            Get
                Return ResourceManager.GetString("FieldDevID", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FieldFName() As String
            Get
                Return ResourceManager.GetString("FieldFName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FieldLName() As String
            Get
                Return ResourceManager.GetString("FieldLName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FieldUserData() As String
            Get
                Return ResourceManager.GetString("FieldUserData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GradePercentage() As String
            Get
                Return ResourceManager.GetString("GradePercentage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GradePointTotal() As String
            Get
                Return ResourceManager.GetString("GradePointTotal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GradePointTotalPercentage() As String
            Get
                Return ResourceManager.GetString("GradePointTotalPercentage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Help() As String
            Get
                Return ResourceManager.GetString("Help", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property HelpContents() As String
            Get
                Return ResourceManager.GetString("HelpContents", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property HelpNotFound() As String
            Get
                Return ResourceManager.GetString("HelpNotFound", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Hours() As String
            Get
                Return ResourceManager.GetString("Hours", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IndividualProgress() As String
            Get
                Return ResourceManager.GetString("IndividualProgress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvalidDescriptionMsg() As String
            Get
                Return ResourceManager.GetString("InvalidDescriptionMsg", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvalidSessionMsg() As String
            Get
                Return ResourceManager.GetString("InvalidSessionMsg", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LiveResults() As String
            Get
                Return ResourceManager.GetString("LiveResults", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LiveResultsMonitor() As String
            Get
                Return ResourceManager.GetString("LiveResultsMonitor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Load() As String
            Get
                Return ResourceManager.GetString("Load", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LoadAnswerKeyBeforePoll() As String
            Get
                Return ResourceManager.GetString("LoadAnswerKeyBeforePoll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LoadedTest() As String
            Get
                Return ResourceManager.GetString("LoadedTest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LoginCountColon() As String
            Get
                Return ResourceManager.GetString("LoginCountColon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MessageCountColon() As String
            Get
                Return ResourceManager.GetString("MessageCountColon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MessageLog() As String
            Get
                Return ResourceManager.GetString("MessageLog", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Messages() As String
            Get
                Return ResourceManager.GetString("Messages", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Minutes() As String
            Get
                Return ResourceManager.GetString("Minutes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NewText() As String
            Get
                Return ResourceManager.GetString("NewText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property No() As String
            Get
                Return ResourceManager.GetString("No", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property None() As String
            Get
                Return ResourceManager.GetString("None", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoResponseSource() As String
            Get
                Return ResourceManager.GetString("NoResponseSource", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoTestLoaded() As String
            Get
                Return ResourceManager.GetString("NoTestLoaded", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoTime() As String
            Get
                Return ResourceManager.GetString("NoTime", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoTimer() As String
            Get
                Return ResourceManager.GetString("NoTimer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Off() As String
            Get
                Return ResourceManager.GetString("Off", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OK() As String
            Get
                Return ResourceManager.GetString("OK", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OverallProgress() As String
            Get
                Return ResourceManager.GetString("OverallProgress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ParticipantListColon() As String
            Get
                Return ResourceManager.GetString("ParticipantListColon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ParticipantLoginColon() As String
            Get
                Return ResourceManager.GetString("ParticipantLoginColon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PercentageColon() As String
            Get
                Return ResourceManager.GetString("PercentageColon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PointsColon() As String
            Get
                Return ResourceManager.GetString("PointsColon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PollingSessionOpen() As String
            Get
                Return ResourceManager.GetString("PollingSessionOpen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProductSettings() As String
            Get
                Return ResourceManager.GetString("ProductSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Progress() As String
            Get
                Return ResourceManager.GetString("Progress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PromptBeforeDisplay() As String
            Get
                Return ResourceManager.GetString("PromptBeforeDisplay", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PromptReset() As String
            Get
                Return ResourceManager.GetString("PromptReset", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PromptSaveSession() As String
            Get
                Return ResourceManager.GetString("PromptSaveSession", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Question() As String
            Get
                Return ResourceManager.GetString("Question", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property QuestionListColon() As String
            Get
                Return ResourceManager.GetString("QuestionListColon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property QuestionsColon() As String
            Get
                Return ResourceManager.GetString("QuestionsColon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RecoveredDataMsg() As String
            Get
                Return ResourceManager.GetString("RecoveredDataMsg", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RememberSelections() As String
            Get
                Return ResourceManager.GetString("RememberSelections", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Remove() As String
            Get
                Return ResourceManager.GetString("Remove", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RequiredClearPrevious() As String
            Get
                Return ResourceManager.GetString("RequiredClearPrevious", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RequiredDefaultPrevious() As String
            Get
                Return ResourceManager.GetString("RequiredDefaultPrevious", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ResetKeySession() As String
            Get
                Return ResourceManager.GetString("ResetKeySession", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Response() As String
            Get
                Return ResourceManager.GetString("Response", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Save() As String
            Get
                Return ResourceManager.GetString("Save", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SaveKeySession() As String
            Get
                Return ResourceManager.GetString("SaveKeySession", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Score() As String
            Get
                Return ResourceManager.GetString("Score", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SelectAll() As String
            Get
                Return ResourceManager.GetString("SelectAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Session() As String
            Get
                Return ResourceManager.GetString("Session", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetDuration() As String
            Get
                Return ResourceManager.GetString("SetDuration", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetEndTime() As String
            Get
                Return ResourceManager.GetString("SetEndTime", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetText() As String
            Get
                Return ResourceManager.GetString("SetText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SetTimer() As String
            Get
                Return ResourceManager.GetString("SetTimer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Settings() As String
            Get
                Return ResourceManager.GetString("Settings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StartPolling() As String
            Get
                Return ResourceManager.GetString("StartPolling", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Status() As String
            Get
                Return ResourceManager.GetString("Status", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StopPolling() As String
            Get
                Return ResourceManager.GetString("StopPolling", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TimeLimitColon() As String
            Get
                Return ResourceManager.GetString("TimeLimitColon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TimeRemaining() As String
            Get
                Return ResourceManager.GetString("TimeRemaining", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Tools() As String
            Get
                Return ResourceManager.GetString("Tools", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Version() As String
            Get
                Return ResourceManager.GetString("Version", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VersionColonNumber() As String
            Get
                Return ResourceManager.GetString("VersionColonNumber", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VersionsColon() As String
            Get
                Return ResourceManager.GetString("VersionsColon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VersionSpaceNumber() As String
            Get
                Return ResourceManager.GetString("VersionSpaceNumber", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ViewCompact() As String
            Get
                Return ResourceManager.GetString("ViewCompact", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ViewFull() As String
            Get
                Return ResourceManager.GetString("ViewFull", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Yes() As String
            Get
                Return ResourceManager.GetString("Yes", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
