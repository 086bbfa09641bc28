Namespace My.Resources

    ''' <summary>
    '''  The strings of Main.resx (embedded as FendeTec.Main).
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class Main

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
        End Sub

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("FendeTec.Main", GetType(Main).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property AnswerKeys() As String
            Get
                Return ResourceManager.GetString("AnswerKeys", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property btnCancel() As String
            Get
                Return ResourceManager.GetString("btnCancel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Channels() As String
            Get
                Return ResourceManager.GetString("Channels", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CSVReps() As String
            Get
                Return ResourceManager.GetString("CSVReps", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CtlMod_2RcyclBin() As String
            Get
                Return ResourceManager.GetString("CtlMod_2RcyclBin", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CtlMod_CouldNotFind() As String
            Get
                Return ResourceManager.GetString("CtlMod_CouldNotFind", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CtlMod_VrfyPath() As String
            Get
                Return ResourceManager.GetString("CtlMod_VrfyPath", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property HTMLReps() As String
            Get
                Return ResourceManager.GetString("HTMLReps", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IROnly() As String
            Get
                Return ResourceManager.GetString("IROnly", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoResponseSource() As String
            Get
                Return ResourceManager.GetString("NoResponseSource", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoResponseSourceWarning() As String
            Get
                Return ResourceManager.GetString("NoResponseSourceWarning", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoSessionData() As String
            Get
                Return ResourceManager.GetString("NoSessionData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ParticipantLists() As String
            Get
                Return ResourceManager.GetString("ParticipantLists", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PartListTemplates() As String
            Get
                Return ResourceManager.GetString("PartListTemplates", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PresCardForm_btnClear() As String
            Get
                Return ResourceManager.GetString("PresCardForm_btnClear", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PresCardForm_btnPair() As String
            Get
                Return ResourceManager.GetString("PresCardForm_btnPair", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PresCardForm_CurChanDesc() As String
            Get
                Return ResourceManager.GetString("PresCardForm_CurChanDesc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PresCardForm_DeviceIdDesc() As String
            Get
                Return ResourceManager.GetString("PresCardForm_DeviceIdDesc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PresCardForm_None() As String
            Get
                Return ResourceManager.GetString("PresCardForm_None", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PresCardForm_Title() As String
            Get
                Return ResourceManager.GetString("PresCardForm_Title", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property QTIDocument() As String
            Get
                Return ResourceManager.GetString("QTIDocument", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ResetSessionMsg() As String
            Get
                Return ResourceManager.GetString("ResetSessionMsg", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RWWDisconnectMsg() As String
            Get
                Return ResourceManager.GetString("RWWDisconnectMsg", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SessionID() As String
            Get
                Return ResourceManager.GetString("SessionID", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Sessions() As String
            Get
                Return ResourceManager.GetString("Sessions", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Setup_ErrVPServerConnect() As String
            Get
                Return ResourceManager.GetString("Setup_ErrVPServerConnect", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Simulated() As String
            Get
                Return ResourceManager.GetString("Simulated", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SimulatedWarning() As String
            Get
                Return ResourceManager.GetString("SimulatedWarning", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Standards() As String
            Get
                Return ResourceManager.GetString("Standards", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Tests() As String
            Get
                Return ResourceManager.GetString("Tests", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TextFiles() As String
            Get
                Return ResourceManager.GetString("TextFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TPQuestionFiles() As String
            Get
                Return ResourceManager.GetString("TPQuestionFiles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Unknown() As String
            Get
                Return ResourceManager.GetString("Unknown", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnsavedSessionMsg() As String
            Get
                Return ResourceManager.GetString("UnsavedSessionMsg", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property XMLDocument() As String
            Get
                Return ResourceManager.GetString("XMLDocument", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
