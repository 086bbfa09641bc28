Namespace My.Resources

    ''' <summary>
    '''  The strings of Main.resx (embedded as SyraTix.Main). A module, so a file that imports
    '''  SyraTix.My.Resources names them alone.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Module Main

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("SyraTix.Main", GetType(Main).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AllDevices() As String
            Get
                Return ResourceManager.GetString("AllDevices", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Blank() As String
            Get
                Return ResourceManager.GetString("Blank", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property btnCancel() As String
            Get
                Return ResourceManager.GetString("btnCancel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Channels() As String
            Get
                Return ResourceManager.GetString("Channels", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ChartShowHide() As String
            Get
                Return ResourceManager.GetString("ChartShowHide", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ClearHist() As String
            Get
                Return ResourceManager.GetString("ClearHist", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ClickToggle() As String
            Get
                Return ResourceManager.GetString("ClickToggle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CompareText() As String
            Get
                Return ResourceManager.GetString("CompareText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConnectionInformationShowHide() As String
            Get
                Return ResourceManager.GetString("ConnectionInformationShowHide", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CountdownShowHide() As String
            Get
                Return ResourceManager.GetString("CountdownShowHide", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CountdownTimer() As String
            Get
                Return ResourceManager.GetString("CountdownTimer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DefAnswerText() As String
            Get
                Return ResourceManager.GetString("DefAnswerText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DefQuestText() As String
            Get
                Return ResourceManager.GetString("DefQuestText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DevHasQues() As String
            Get
                Return ResourceManager.GetString("DevHasQues", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DevIDSays() As String
            Get
                Return ResourceManager.GetString("DevIDSays", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Essay() As String
            Get
                Return ResourceManager.GetString("Essay", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EssayQuestionLabel() As String
            Get
                Return ResourceManager.GetString("EssayQuestionLabel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FastestResponder() As String
            Get
                Return ResourceManager.GetString("FastestResponder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FeedbackColonParam() As String
            Get
                Return ResourceManager.GetString("FeedbackColonParam", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FieldDevID() As String
            Get
                Return ResourceManager.GetString("FieldDevID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FieldUserData() As String
            Get
                Return ResourceManager.GetString("FieldUserData", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FieldUserName() As String
            Get
                Return ResourceManager.GetString("FieldUserName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GroupSpaceNumber() As String
            Get
                Return ResourceManager.GetString("GroupSpaceNumber", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IROnly() As String
            Get
                Return ResourceManager.GetString("IROnly", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KeywordsColon() As String
            Get
                Return ResourceManager.GetString("KeywordsColon", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListColon() As String
            Get
                Return ResourceManager.GetString("ListColon", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MarkCorrect() As String
            Get
                Return ResourceManager.GetString("MarkCorrect", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MarkCorrectAnswer() As String
            Get
                Return ResourceManager.GetString("MarkCorrectAnswer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MarkIncorrect() As String
            Get
                Return ResourceManager.GetString("MarkIncorrect", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MarkQuestionAnonymous() As String
            Get
                Return ResourceManager.GetString("MarkQuestionAnonymous", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MatchedColon() As String
            Get
                Return ResourceManager.GetString("MatchedColon", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Messaging() As String
            Get
                Return ResourceManager.GetString("Messaging", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property None() As String
            Get
                Return ResourceManager.GetString("None", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoneParen() As String
            Get
                Return ResourceManager.GetString("NoneParen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoneSquareBrackets() As String
            Get
                Return ResourceManager.GetString("NoneSquareBrackets", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoResponseSource() As String
            Get
                Return ResourceManager.GetString("NoResponseSource", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoResponseSourceWarning() As String
            Get
                Return ResourceManager.GetString("NoResponseSourceWarning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoSessionData() As String
            Get
                Return ResourceManager.GetString("NoSessionData", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NumberAnswer() As String
            Get
                Return ResourceManager.GetString("NumberAnswer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NumberAnswers() As String
            Get
                Return ResourceManager.GetString("NumberAnswers", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NumericResponse() As String
            Get
                Return ResourceManager.GetString("NumericResponse", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParticipantInfoColon() As String
            Get
                Return ResourceManager.GetString("ParticipantInfoColon", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParticipantLeaderboard() As String
            Get
                Return ResourceManager.GetString("ParticipantLeaderboard", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParticipantListColonParam() As String
            Get
                Return ResourceManager.GetString("ParticipantListColonParam", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ParticipantParam() As String
            Get
                Return ResourceManager.GetString("ParticipantParam", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PerNoDec() As String
            Get
                Return ResourceManager.GetString("PerNoDec", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PerOneDec() As String
            Get
                Return ResourceManager.GetString("PerOneDec", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PerTwoDec() As String
            Get
                Return ResourceManager.GetString("PerTwoDec", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PleaseSelectGroup() As String
            Get
                Return ResourceManager.GetString("PleaseSelectGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PleaseSelectTeam() As String
            Get
                Return ResourceManager.GetString("PleaseSelectTeam", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property plwiz_Anon() As String
            Get
                Return ResourceManager.GetString("plwiz_Anon", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property plwiz_Auto() As String
            Get
                Return ResourceManager.GetString("plwiz_Auto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PollingClosed() As String
            Get
                Return ResourceManager.GetString("PollingClosed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PollingClosed_ShowbarCollapsed() As String
            Get
                Return ResourceManager.GetString("PollingClosed_ShowbarCollapsed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PollingOpen() As String
            Get
                Return ResourceManager.GetString("PollingOpen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PollingOpen_ShowbarCollapsed() As String
            Get
                Return ResourceManager.GetString("PollingOpen_ShowbarCollapsed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PollStatusColonParam() As String
            Get
                Return ResourceManager.GetString("PollStatusColonParam", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PresCardForm_btnClear() As String
            Get
                Return ResourceManager.GetString("PresCardForm_btnClear", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PresCardForm_btnPair() As String
            Get
                Return ResourceManager.GetString("PresCardForm_btnPair", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PresCardForm_CurChanDesc() As String
            Get
                Return ResourceManager.GetString("PresCardForm_CurChanDesc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PresCardForm_DeviceIdDesc() As String
            Get
                Return ResourceManager.GetString("PresCardForm_DeviceIdDesc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PresCardForm_None() As String
            Get
                Return ResourceManager.GetString("PresCardForm_None", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PresCardForm_Title() As String
            Get
                Return ResourceManager.GetString("PresCardForm_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Presentation() As String
            Get
                Return ResourceManager.GetString("Presentation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuesTypeColonParam() As String
            Get
                Return ResourceManager.GetString("QuesTypeColonParam", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ResponsesColonParam() As String
            Get
                Return ResourceManager.GetString("ResponsesColonParam", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ResultsFor() As String
            Get
                Return ResourceManager.GetString("ResultsFor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RWWDisconnectMsg() As String
            Get
                Return ResourceManager.GetString("RWWDisconnectMsg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SelfPacedSessionError() As String
            Get
                Return ResourceManager.GetString("SelfPacedSessionError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SendMsg() As String
            Get
                Return ResourceManager.GetString("SendMsg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SendMsgTo() As String
            Get
                Return ResourceManager.GetString("SendMsgTo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SessionID() As String
            Get
                Return ResourceManager.GetString("SessionID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Setup_ErrVPServerConnect() As String
            Get
                Return ResourceManager.GetString("Setup_ErrVPServerConnect", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShortAnswer() As String
            Get
                Return ResourceManager.GetString("ShortAnswer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Show_HidePresentation() As String
            Get
                Return ResourceManager.GetString("Show_HidePresentation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Simulated() As String
            Get
                Return ResourceManager.GetString("Simulated", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SimulatedWarning() As String
            Get
                Return ResourceManager.GetString("SimulatedWarning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SpecificDev() As String
            Get
                Return ResourceManager.GetString("SpecificDev", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeamLeaderboard() As String
            Get
                Return ResourceManager.GetString("TeamLeaderboard", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeamSpaceNumber() As String
            Get
                Return ResourceManager.GetString("TeamSpaceNumber", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ToggleResponseGrid() As String
            Get
                Return ResourceManager.GetString("ToggleResponseGrid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Unknown() As String
            Get
                Return ResourceManager.GetString("Unknown", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UserIDHasQues() As String
            Get
                Return ResourceManager.GetString("UserIDHasQues", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UserIDSays() As String
            Get
                Return ResourceManager.GetString("UserIDSays", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UserNameHasQues() As String
            Get
                Return ResourceManager.GetString("UserNameHasQues", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UserNameSays() As String
            Get
                Return ResourceManager.GetString("UserNameSays", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ValueColon() As String
            Get
                Return ResourceManager.GetString("ValueColon", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property YouSaidAllDevs() As String
            Get
                Return ResourceManager.GetString("YouSaidAllDevs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property YouSaidSpecDev() As String
            Get
                Return ResourceManager.GetString("YouSaidSpecDev", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property YouSaidSpecUserID() As String
            Get
                Return ResourceManager.GetString("YouSaidSpecUserID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property YouSaidSpecUserName() As String
            Get
                Return ResourceManager.GetString("YouSaidSpecUserName", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
