Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTResponseSources
Imports Lorvonia.VelmeNix

Module Common

    Private oFDSession As FileDialog = New OpenFileDialog()
    Public m_bRightToLeft As Boolean = False

    ''' <summary>
    ''' Strips leading zeros and upper-cases the rest. Nothing returns Nothing, and an empty string
    ''' returns "". A numeric string of only zeros is returned whole, so "000" stays "000", while
    ''' "007a" becomes "7A".
    ''' </summary>
    Public Function LTrimZeros(ByVal CurString As String) As String
        If CurString Is Nothing Then
            Return Nothing
        ElseIf IsNumeric(CurString) AndAlso CurString.IndexOf("e", StringComparison.OrdinalIgnoreCase) = -1 AndAlso Replace(CurString, "0", "") = "" Then
            'this is a workaround to prevent LTRIm from choking on numbers larger than LongMax
            Return CurString.ToUpper
        Else
            For i As Integer = 0 To CurString.Length - 1
                If Not CurString.Substring(i, 1) = "0" Then
                    Return CurString.Substring(i).ToUpper
                End If
            Next
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Gives 32 upper-case hex digits without dashes.
    ''' </summary>
    Public Function ShowGUID(ByVal oGUID As Guid) As String
        'only for display purpose only Do Not Use this GUID to do compare!!!
        Return oGUID.ToString.Replace("-", "").ToUpper
    End Function

    Public Function LoadSessionPrompt() As TTSession
        ' Nothing is returned here as well, the same as a cancelled load.
        If Not ControlModule.m_ofrmMain.CheckForUnsavedData() Then
            Return Nothing
        End If

        Dim answer As DialogResult = DialogResult.Yes

        If answer <> Windows.Forms.DialogResult.Cancel Then
            ' The dialog is a shared module-level instance, so the last chosen name is cleared
            ' before each use.
            oFDSession.FileName = ""
            oFDSession.Filter = "Session Files (*.tpzx)|*.tpzx"
            oFDSession.InitialDirectory = Lorvonia.Repository.Repository.SessionDirectory()

            If oFDSession.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The backup is set before loading, so it happens even if the file then fails to
                ' load.
                ControlModule.SetBackupFile()
                'It is possible that we should not be looking at the LoadSessionFile that has a testlength parameter on it. 
                'There is a method that has a single parameter, the file name, but its results have not been checked 
                'other than noting that it does not have the same test session length issues as the other method.
                Dim oLoadedSession As TTSession = Lorvonia.Repository.Repository.LoadSessionFile(oFDSession.FileName, ControlModule.m_WorkingSessionPath, Nothing)

                If oLoadedSession Is Nothing Then
                    'there was some problems loading
                    Lorvonia.Repository.Repository.DisplayCorruptedFileMessage(oFDSession.FileName)
                ElseIf oLoadedSession.SessionType = TTSessionType.TorleVia Then
                    'confirm that there's no self paced session type loaded, which will cause any of polling from OH to fail validation
                    'display an warning current this instance of TP won't support those types of session
                    'the user may recall this missing functionality later
                    CYVIRO.DradaVan.ShowForm(My.Resources.Main.SelfPacedSessionError, MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
                Else
                    ControlModule.m_oSession = oLoadedSession

                    ControlModule.m_ofrmMain.bShowLastPolled = False

                    'handle the situation such that user select a question
                    'then reload session. This will clear the question selected
                    'which could cause the application to have no question
                    'so display the blank question
                    If ControlModule.m_oTest IsNot Nothing Then
                        ' Resets the question selection, which needs at least one entry in the
                        ' list.
                        ControlModule.m_ofrmMain.cmbQuestionList.SelectedIndex = 0
                    Else
                        ControlModule.m_ofrmMain.SetBlankQuestion()
                    End If

                    ControlModule.m_oSession.ProductName = "DraleZa"

                    'set the acronym here
                    If ControlModule.m_oSession IsNot Nothing Then
                        Call MessagingForm.MessagingForm.UpdateParticipantInfo()
                    End If

                    ' Copy the loaded session's list and flags into the module state that the
                    ' menus below and the rest of the window read.
                    ControlModule.m_ParticipantList = ControlModule.m_oSession.ParticipantList
                    ControlModule.m_Anonymous = ControlModule.m_oSession.IsAnonymous
                    ControlModule.m_Auto = ControlModule.m_oSession.IsAutoList()
                    ControlModule.m_ofrmMain.mnuAnonymousQuestion.Enabled = Not ControlModule.m_oSession.IsAnonymous

                    If Not ControlModule.m_oSession.IsAnonymous AndAlso Not ControlModule.m_oSession.IsAutoList AndAlso ControlModule.m_ParticipantList.Name <> "" Then
                        ControlModule.m_ofrmMain.mnuSelectedPList.Text = My.Resources.Main.ListColon & " " & ControlModule.m_ParticipantList.Name
                        ControlModule.m_ofrmMain.mnuRegistrationTool.Enabled = ControlModule.m_ofrmMain.ValidRegistrationParticipants(ControlModule.m_ParticipantList)
                    Else
                        ControlModule.m_ofrmMain.mnuRegistrationTool.Enabled = False
                        If ControlModule.m_oSession.IsAnonymous Then
                            ControlModule.m_ofrmMain.mnuSelectedPList.Text = My.Resources.Main.ListColon & " " & My.Resources.Main.plwiz_Anon
                        ElseIf ControlModule.m_oSession.IsAutoList Or ControlModule.m_ParticipantList.Name = "" Then
                            ControlModule.m_ofrmMain.mnuSelectedPList.Text = My.Resources.Main.ListColon & " " & My.Resources.Main.plwiz_Auto
                        End If
                    End If
                End If
            End If
            'close the presentation view server if one is running
            If ControlModule.m_ofrmPresentation IsNot Nothing Then
                Call ControlModule.m_ofrmPresentation.Close()
            End If

            If Not ControlModule.oResultsForm Is Nothing Then
                If ControlModule.oResultsForm.Visible Then
                    ControlModule.oResultsForm.UpdateData(ControlModule.m_oSession.CurrentQuestion, Nothing, True)
                End If
            End If

            ' Also reached after a cancelled dialog, a failed load or a rejected self-paced file.
            ' In those cases the session already loaded before this call is returned unchanged.
            Return ControlModule.m_oSession
        End If
        Return Nothing
    End Function

    Public Function SaveSession() As Boolean
        If ControlModule.m_oSession Is Nothing Then
            Return False
        ElseIf ControlModule.m_oSession.QuestionCount <= 0 Then
            'nothing is there, no need to do a save
            CYVIRO.DradaVan.ShowForm(My.Resources.Main.NoSessionData, MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            ' An empty session counts as handled, so callers go on without treating it as a failed
            ' save.
            Return True
        Else
            If ControlModule.m_oSession.FileName = "" Then
                'no previous session name, ask
                Return SaveSessionPrompt()
            Else
                'the session shares the same name as it's meta name
                'it's a bit counter intuitive, and is only done in TP application (not TW application)
                'anyway stay at the old name
                ControlModule.m_oSession.Name = ControlModule.m_oSession.PlainFileName
                Return Lorvonia.Repository.Repository.SaveSessionFile(ControlModule.m_oSession, Nothing, ControlModule.m_oSession.FileName, True)
            End If
        End If
    End Function
    Public Function SaveSessionPrompt() As Boolean
        Try
            If ControlModule.m_oSession Is Nothing Then
                Return False
            ElseIf ControlModule.m_oSession.QuestionCount <= 0 Then
                'nothing is there, no need to do a save
                CYVIRO.DradaVan.ShowForm(My.Resources.Main.NoSessionData, MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
                Return True
            Else
                Dim SaveFile As New SaveFileDialog
                SaveFile.Filter = "Session Files (*.tpzx)|*.tpzx"

                SaveFile.InitialDirectory = Lorvonia.Repository.Repository.SessionDirectory()

                'note, this is very important; in design time, DraleZa uses polling list name, while DraleZa Anywhere use session filename
                'be careful if this two features are going to be merged as they are implementation detail but important to end users...
                If ControlModule.m_oTest IsNot Nothing Then
                    ' "/" and ":" from the culture's short date and time are replaced because
                    ' Windows file names cannot contain them.
                    SaveFile.FileName = ControlModule.m_QuestionListName & " " & Now.ToShortDateString.Replace("/", "-") & " " & Now.ToShortTimeString.Replace(":", "-")
                Else
                    SaveFile.FileName = "New Session " & Now.ToShortDateString.Replace("/", "-") & " " & Now.ToShortTimeString.Replace(":", "-")
                End If

                If SaveFile.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                    ControlModule.m_oSession.FileName = SaveFile.FileName
                    ControlModule.m_oSession.Name = ControlModule.m_oSession.PlainFileName
                    ControlModule.m_oSession.RepositoryID = Nothing 'detach from the repository side.
                    ControlModule.m_oSession.MetaData = Nothing

                    ' The result of the save is returned once the dialog is confirmed. Exceptions
                    ' are caught below.
                    Return Lorvonia.Repository.Repository.SaveSessionFile(ControlModule.m_oSession, Nothing, SaveFile.FileName, True)
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            CYVIRO.TTExceptionForm.Display(ex, "Failed to save session file. Do to:" & vbCrLf & ex.Message)
            Return False
        End Try
    End Function

    Public Function DisplayString(ByVal Message As String, ByVal Param1 As String) As String
        ' Replacements run in order, so a Param1 that contains "{2}" is itself replaced by Param2.
        Return Message.Replace("{1}", Param1)
    End Function
    Public Function DisplayString(ByVal Message As String, ByVal Param1 As String, ByVal Param2 As String) As String
        Return Message.Replace("{1}", Param1).Replace("{2}", Param2)
    End Function
    Public Function DisplayString(ByVal Message As String, ByVal Param1 As String, ByVal Param2 As String, ByVal Param3 As String) As String
        Return Message.Replace("{1}", Param1).Replace("{2}", Param2).Replace("{3}", Param3)
    End Function

    ''' <summary>
    ''' Flips the given image itself and returns that same instance rather than a copy.
    ''' </summary>
    Public Function FlipImage(ByRef oSource As Image) As Image
        oSource.RotateFlip(RotateFlipType.RotateNoneFlipX)
        Return oSource
    End Function

    Public Sub RTLAlignForm(ByVal oForm As Form)
        'm_bRightToLeft is true if the system is Arabic/Hebrew. 
        'If m_bRightToLeft is false, but RightToLeftLayout is true, the form is still aligned. 
        If m_bRightToLeft = False And oForm.RightToLeftLayout = False Then Exit Sub
        Dim bVisible As Boolean = oForm.Visible
        ' Hidden and suspended while changing layout so the controls are not repainted one by one.
        ' Visibility is restored afterwards.
        oForm.Visible = False
        oForm.SuspendLayout()
        oForm.RightToLeftLayout = m_bRightToLeft
        If m_bRightToLeft Then
            oForm.RightToLeft = RightToLeft.Yes
        Else
            oForm.RightToLeft = RightToLeft.No
        End If

        For Each item As Control In oForm.Controls
            Try
                'the webbrowser can't use RTL, the web content won't be shown at all. 
                If Not TypeOf item Is WebBrowser Then
                    If m_bRightToLeft Then
                        item.RightToLeft = RightToLeft.Yes
                    Else
                        item.RightToLeft = RightToLeft.No
                    End If
                    RTLAlignContainer_Internal(item)
                End If
            Catch ex As Exception
                Call Application.DoEvents()
            End Try
        Next
        oForm.ResumeLayout()
        oForm.Visible = bVisible
    End Sub
    Public Sub RTLAlignContainer(ByVal oContainer As Control)
        ' Nothing to undo when the language is left-to-right and the control is already
        ' left-to-right.
        If m_bRightToLeft = False And oContainer.RightToLeft = RightToLeft.No Then Exit Sub
        If m_bRightToLeft And oContainer.RightToLeft = RightToLeft.Yes Then Exit Sub
        RTLAlignContainer_Internal(oContainer)
    End Sub
    Private Sub RTLAlignContainer_Internal(ByVal oContainer As Control)
        ' ListView, TreeView and TabControl fall through to the child loop below after their
        ' layout flag is set.
        If TypeOf oContainer Is ListView Then
            Dim oList As ListView = CType(oContainer, ListView)
            oList.RightToLeftLayout = m_bRightToLeft
        ElseIf TypeOf oContainer Is TreeView Then
            Dim oTree As TreeView = CType(oContainer, TreeView)
            oTree.RightToLeftLayout = m_bRightToLeft
        ElseIf TypeOf oContainer Is TabControl Then
            Dim oTab As TabControl = CType(oContainer, TabControl)
            oTab.RightToLeftLayout = m_bRightToLeft
        ElseIf TypeOf oContainer Is SplitContainer Then
            Dim oSC As SplitContainer = CType(oContainer, SplitContainer)
            If m_bRightToLeft Then
                RTLAlignContainer_Internal(oSC.Panel1)
                RTLAlignContainer_Internal(oSC.Panel2)
            Else
                RTLAlignContainer_Internal(oSC.Panel1)
                RTLAlignContainer_Internal(oSC.Panel2)
            End If
            ' The panels are handled by the recursive calls above, so the SplitContainer's own
            ' child loop below is skipped.
            Exit Sub
        End If
        If Not oContainer.HasChildren Then Exit Sub
        For Each item As Control In oContainer.Controls
            If Not TypeOf item Is WebBrowser Then
                If m_bRightToLeft Then
                    item.RightToLeft = RightToLeft.Yes
                Else
                    item.RightToLeft = RightToLeft.No
                End If
            End If
            If TypeOf item Is CYVIRO.TTButton Then
                'this condition is for arabic as it doesn't handle images in the toolbar well.
                '      It cant handle the RTL triditonal for flips, so we have to
                '      swap the images manually here
                Dim oButton = DirectCast(item, CYVIRO.TTButton)
                ' The image is flipped in place on every pass. Aligning the same container twice
                ' flips the button images back.
                If oButton.Image IsNot Nothing Then oButton.Image = FlipImage(oButton.Image)
            End If
            ' Controls docked Fill, Top or Bottom span the full width, so only the remaining
            ' controls are moved and re-anchored.
            If Not (item.Dock = DockStyle.Fill Or item.Dock = DockStyle.Top Or item.Dock = DockStyle.Bottom) Then
                If (item.Anchor And AnchorStyles.Left) = AnchorStyles.Left Then
                    'Since Arabic is an RTL language, ensure the control is actually anchored to the right. If you change the anchoring of the
                    'control programmatically, it does NOT change it's location on the screen... but the control still handles the mouse clicks properly.
                    If (item.Anchor And AnchorStyles.Right) <> AnchorStyles.Right Then
                        ' A control anchored only Left becomes anchored only Right. A control
                        ' anchored both Left and Right keeps stretching and is left as is.
                        item.Anchor = (item.Anchor Or AnchorStyles.Right) And Not AnchorStyles.Left
                    End If
                ElseIf (item.Anchor And AnchorStyles.Right) = AnchorStyles.Right Then
                    ' Reached only when Left is not set, so a Right-only anchor becomes Left-only.
                    item.Anchor = (item.Anchor Or AnchorStyles.Left) And Not AnchorStyles.Right
                End If
                ' Mirror the horizontal position inside the parent: new Left = container width -
                ' Left - Width. A 100-wide control at Left 50 in a 400-wide container moves to
                ' Left 250. Running this twice restores the original position.
                item.Left = oContainer.Width - item.Left - item.Width
                If item.Dock = DockStyle.Left Then
                    item.Dock = DockStyle.Right
                ElseIf item.Dock = DockStyle.Right Then
                    item.Dock = DockStyle.Left
                End If
            End If
            RTLAlignContainer_Internal(item)
        Next
    End Sub
    Public Function RTLAlignHTML(ByVal sHTML As String) As String
        If m_bRightToLeft Then
            Dim content As String
            ' Swap left and right through the temporary tokens "l" and "r" so the second replace
            ' does not turn the first one's output back. Only the exact form "text-align: right;"
            ' with one space is matched.
            content = sHTML.Replace("text-align: right;", "text-align: l;")
            content = content.Replace("text-align: left;", "text-align: r;")
            content = content.Replace("text-align: r;", "text-align: right;").Replace("text-align: l;", "text-align: left;")
            ' Only "border-left:" and "border-right:" followed directly by a colon are swapped, so
            ' longhand forms such as "border-left-width:" stay unchanged.
            content = content.Replace("border-left:", "border-r:")
            content = content.Replace("border-right:", "border-l:")
            content = content.Replace("border-r:", "border-right:").Replace("border-l:", "border-left:")
            Return content
        Else
            Return sHTML
        End If
    End Function

End Module
