' Shared helpers for the application, all working on module-level state. These include string
' formatting and cleanup, session load and save through file dialogs, choosing a monitor, showing
' message boxes, and mirroring forms for right-to-left languages. The session routines read and
' replace m_oSession and m_CourseInfo, and they store files through Repository. m_bRightToLeft is
' the single switch that the message box and all RTL routines consult. RTLAlignForm and
' RTLAlignContainer are the entry points, and both walk the control tree through
' RTLAlignContainer_Internal.
Imports Lorvonia.Repository
Imports CYVIRO
Module Common

#Region "Global Variables for Common Routines"
    ''' <summary>
    ''' One OpenFileDialog instance is reused by every LoadSessionPrompt call, so its last folder
    ''' and file name carry over between calls.
    ''' </summary>
    Dim oFDSession As FileDialog = New OpenFileDialog
    Public m_bRightToLeft As Boolean = False
#End Region

#Region "Repository Specific Common Routines"
    ''' <summary>
    ''' Strips leading zeros and upper-cases the rest, so "00a1" becomes "A1". An all-zero number
    ''' such as "000" is kept whole rather than becoming empty. The "e" test stops "0e5" from being
    ''' kept whole; it goes through the loop and becomes "E5". An empty string returns "".
    ''' </summary>
    Public Function LTrimZeros(ByVal CurString As String) As String

        If CurString Is Nothing Then Return Nothing

        If IsNumeric(CurString) AndAlso
            CurString.IndexOf("e", StringComparison.OrdinalIgnoreCase) = -1 AndAlso
            (Replace(CurString, "0", "") = "") Then Return CurString.ToUpper

        For i As Integer = 0 To CurString.Length - 1
            If CurString.Substring(i, 1) <> "0" Then
                Return CurString.Substring(i).ToUpper
            End If
        Next
        Return ""
    End Function

    Public Function ShowGUID(ByVal oGUID As Guid) As String
        ' Produces the 32 hex digits in upper case with no hyphens.
        Return oGUID.ToString.Replace("-", "").ToUpper
    End Function

    Public Function LoadSessionPrompt() As Lorvonia.TTSessionLibrary.TTSession
        oFDSession.Filter = "Session Files (*.tpzx)|*.tpzx"
        oFDSession.InitialDirectory = Repository.SessionDirectory
        ' On cancel nothing changes, and the current m_oSession is returned as it was.
        If oFDSession.ShowDialog(frmTPActivity.Instance) = System.Windows.Forms.DialogResult.OK Then
            ' m_oSession is replaced with whatever the load returns, including Nothing.
            m_oSession = Repository.LoadSessionFile(oFDSession.FileName, m_WorkingSessionPath, Nothing)
            If Not m_oSession Is Nothing Then
                Dim oTestCourse As TTCourseInfo = Repository.FindCourseBySession(m_oSession.RepositoryID)
                ' A session whose repository id matches no course is attached to the current
                ' course and saved at once. Otherwise m_CourseInfo becomes the course found, which
                ' is Nothing when there is no current course either.
                If oTestCourse Is Nothing AndAlso Not m_CourseInfo Is Nothing Then
                    m_CourseInfo.AddSession(m_oSession)
                    Repository.ForceSave()
                Else
                    m_CourseInfo = oTestCourse
                End If
            End If
        End If

        Return m_oSession
    End Function

    ''' <summary>
    ''' Returns True when there is nothing to save: a message is shown and no file is written.
    ''' Exceptions are caught here, and the method then returns False.
    ''' </summary>
    Public Function SaveSession(Optional SaveAs As Boolean = False) As Boolean
        TTLog.LogMessage("TPShowbar.Common.SaveSession", Join(m_oPresentations, vbNewLine))
        Try
            If m_oSession Is Nothing Then Return False
            If m_oSession.QuestionCount <= 0 Then
                DradaVan.ShowForm("No Session data exists.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
                Return True
            End If
            ' The presentation list is written next to the session, and each listed file that
            ' still exists is copied in by file name, replacing an earlier copy. WorkingDirectory
            ' is joined to the name directly, so it must already end with a path separator.
            If g_oSettings.IncludePPPresentation AndAlso Not m_oPresentations Is Nothing AndAlso m_oPresentations.Length > 0 Then
                System.IO.File.WriteAllLines(m_oSession.WorkingDirectory & "Presentations.txt", m_oPresentations)
                For Each PPLS In m_oPresentations
                    If System.IO.File.Exists(PPLS) Then
                        Dim LocalFN As String = PPLS.Substring(PPLS.LastIndexOf("\") + 1)
                        LocalFN = m_oSession.WorkingDirectory & LocalFN
                        TTDirectory.DeleteIfExists(LocalFN)
                        System.IO.File.Copy(PPLS, LocalFN)
                    End If
                Next
            End If
            ' A session that has never been saved, or an explicit SaveAs, goes through the save
            ' prompt; otherwise it is written back to its current file.
            If m_oSession.FileName = "" Or SaveAs Then
                If SaveSessionPrompt() Then Return True
                Return False
            Else
                If Repository.SaveSessionFile(m_oSession, Nothing, m_oSession.FileName, True) Then Return True
                Return False
            End If
        Catch oex As Exception
            ' Any failure in the steps above ends here, and the method returns False.
            Application.DoEvents()
        End Try
        Return False
    End Function
    Public Function SaveSessionPrompt() As Boolean
        If m_oSession Is Nothing Then Return False
        If m_oSession.QuestionCount <= 0 Then
            DradaVan.ShowForm(My.Resources.Main.NoSessionData, MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            Return True
        End If
        TTLog.LogMessage("TPShowbar.Common.SaveSessionPrompt", Nothing)
        Dim oSavePrompt As New SaveFileDialog
        oSavePrompt.Filter = "Session Files (*.tpzx)|*.tpzx"
        If m_oSession.FileName = "" Then
            oSavePrompt.InitialDirectory = Repository.SessionDirectory
            ' Slashes and colons from the date and time are replaced with hyphens because those
            ' characters are not allowed in file names.
            oSavePrompt.FileName = "New Session " & Now.ToShortDateString.Replace("/", "-") & " " & Now.ToShortTimeString.Replace(":", "-")
        Else
            oSavePrompt.InitialDirectory = m_oSession.Path
            oSavePrompt.FileName = m_oSession.PlainFileName
        End If
        ' Any result other than Cancel counts as confirmation.
        If oSavePrompt.ShowDialog(frmTPActivity.Instance) <> Windows.Forms.DialogResult.Cancel Then
            m_oSession.FileName = oSavePrompt.FileName
            m_oSession.Name = m_oSession.PlainFileName
            ' The repository id and metadata are cleared before writing under the new name.
            m_oSession.RepositoryID = Guid.Empty
            m_oSession.MetaData = Nothing
            Return Repository.SaveSessionFile(m_oSession, Nothing, oSavePrompt.FileName, True)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Get the screen based on the user's preference for monitor settings
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetScreen() As Screen
        ' When the setting is on and more than one screen exists, the second entry of AllScreens
        ' is used; otherwise the primary screen is used.
        If g_oSettings.UseSecondaryMonitor Then
            If Screen.AllScreens.Length > 1 Then
                Return Screen.AllScreens(1)
            Else
                Return Screen.PrimaryScreen
            End If
        Else
            Return Screen.PrimaryScreen
        End If
    End Function

#End Region

#Region "General Common Routines"
    Public Function DisplayString(ByVal Message As String,
                                   ByVal Param1 As String) As String
        ' Placeholders are numbered from 1 and replaced as literal text, unlike String.Format.
        Return Message.Replace("{1}", Param1)
    End Function
    Public Function DisplayString(ByVal Message As String,
                                   ByVal Param1 As String,
                                   Param2 As String) As String
        ' The replacements run in sequence, so text inserted for {1} is also searched for {2}.
        Return Message.Replace("{1}", Param1).Replace("{2}", Param2)
    End Function
    Public Function DisplayString(ByVal Message As String,
                                   ByVal Param1 As String,
                                   Param2 As String,
                                   Param3 As String) As String
        Return Message.Replace("{1}", Param1).Replace("{2}", Param2).Replace("{3}", Param3)
    End Function

    Public Function ReplaceSpecialChars(ByVal SpecialCharString As String) As String
        ' Nothing and an empty string both compare equal here, so either returns "".
        If SpecialCharString = Nothing Then Return ""

        Dim newText As New System.Text.StringBuilder()
        For i As Integer = 0 To SpecialCharString.Length - 1
            ' Each control character becomes exactly one space, so the length is unchanged: "a" &
            ' vbTab & "b" gives "a b".
            If Not Char.IsControl(SpecialCharString(i)) Then
                newText.Append(SpecialCharString(i).ToString())
            Else
                newText.Append(" ")
            End If
        Next
        Return newText.ToString()
    End Function

    Public Function TrimAnswerValZeros(ByVal AnswerVal As String) As String
        ' The string is compared to a number and parsed with CDbl using the current culture, so a
        ' non-numeric value throws. Example: "2.50" gives "2.5", and "0.00" gives "0".
        If AnswerVal <> 0 Then
            Return CDbl(AnswerVal).ToString
        Else
            Return "0"
        End If
    End Function

    Friend Function SplitToolTip(ByVal sOrig As String) As String
        Dim sSeparator As String = " "
        Dim sLineBreak As String = vbNewLine
        Dim sLine As String = ""
        Dim sResult As String = ""
        ' Words are collected with a trailing space, and a line is flushed with a line break as
        ' soon as it passes 70 characters, so a line can end up longer than 70.
        Dim arrWords() As String = sOrig.Split(sSeparator)
        Dim sWord As String

        For Each sWord In arrWords
            sLine = sLine & sWord & sSeparator
            If Len(sLine) > 70 Then
                sResult = sResult & sLine & sLineBreak
                sLine = ""
            End If
        Next sWord
        ' vbNewLine is two characters, so removing the last two joins a short remaining tail onto
        ' the previous line.
        If Len(sLine) < 8 AndAlso sResult.Length >= 2 Then
            'Get rid of extra newline if remainder is < 8 chars.  'Seems to be a hack but simpler than the alternative.
            sResult = sResult.Substring(0, sResult.Length - 2)
        End If
        Return sResult & sLine
    End Function
    Public Function TPMessageBox(ByVal text As String, Optional ByVal caption As String = "DraleZa",
                 Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK,
                 Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.Information,
                 Optional ByVal defaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1,
                 Optional ByVal oParent As System.Windows.Forms.IWin32Window = Nothing) As DialogResult

        ' The main form is the default owner. Any owner, including one passed in, is used only
        ' while the main form exists and is not disposed.
        If oParent Is Nothing Then oParent = m_ofrmMain
        Dim oResult As System.Windows.Forms.DialogResult
        If m_bRightToLeft Then
            If Not (m_ofrmMain Is Nothing) AndAlso Not m_ofrmMain.IsDisposed Then
                oResult = System.Windows.Forms.MessageBox.Show(oParent, text, caption, buttons, icon, defaultButton, System.Windows.Forms.MessageBoxOptions.RtlReading)
            Else
                oResult = System.Windows.Forms.MessageBox.Show(text, caption, buttons, icon, defaultButton, System.Windows.Forms.MessageBoxOptions.RtlReading, False)
            End If
        Else
            If Not (m_ofrmMain Is Nothing) AndAlso Not m_ofrmMain.IsDisposed Then
                ' Passing 0 as the options shows the box with no extra options. The RTL branches
                ' pass RtlReading instead.
                oResult = System.Windows.Forms.MessageBox.Show(oParent, text, caption, buttons, icon, defaultButton, 0)
            Else
                oResult = System.Windows.Forms.MessageBox.Show(text, caption, buttons, icon, defaultButton, 0, False)
            End If
        End If

        ' Brings the main form back in front after the box closes.
        If Not (m_ofrmMain Is Nothing) AndAlso Not m_ofrmMain.IsDisposed Then m_ofrmMain.BringToFront()

        Return oResult
    End Function

    Public Function ValidateFilePathLength(ByVal SavePath As String) As Boolean
        ' A path exactly MAX_FILEPATH_LENGTH long is still accepted.
        If SavePath.Length > MAX_FILEPATH_LENGTH Then
            Return False
        End If
        Return True
    End Function

    Public Function FlipImage(ByRef oSource As Image) As Image
        ' Mirrors the image in place and returns the same object, so flipping twice restores it.
        oSource.RotateFlip(RotateFlipType.RotateNoneFlipX)
        Return oSource
    End Function

#End Region

#Region "RTL Language support"
    Public Sub RTLAlignForm(ByVal oForm As Form)
        ' Returns early only when RTL is off and the form is not mirrored, so the method also runs
        ' to undo an earlier mirroring.
        If Not m_bRightToLeft And Not oForm.RightToLeftLayout Then Exit Sub
        Dim bVisible As Boolean = oForm.Visible
        ' The form is hidden and layout suspended during the changes, then its earlier visibility
        ' is restored.
        oForm.Visible = False
        oForm.SuspendLayout()
        oForm.RightToLeftLayout = m_bRightToLeft
        If m_bRightToLeft Then
            oForm.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Else
            oForm.RightToLeft = System.Windows.Forms.RightToLeft.No
        End If

        For Each oControl As Control In oForm.Controls
            Try
                If Not TypeOf oControl Is System.Windows.Forms.WebBrowser Then
                    If m_bRightToLeft Then
                        oControl.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                    Else
                        oControl.RightToLeft = System.Windows.Forms.RightToLeft.No
                    End If
                    RTLAlignContainer_Internal(oControl)
                End If
            Catch oex As Exception
                Application.DoEvents()
            End Try
        Next
        oForm.ResumeLayout()
        oForm.Visible = bVisible
    End Sub

    Public Sub RTLAlignContainer(ByVal oContainer As Control)
        ' These two checks skip a container whose RightToLeft already matches m_bRightToLeft.
        If Not m_bRightToLeft And oContainer.RightToLeft = RightToLeft.No Then Exit Sub
        If m_bRightToLeft And oContainer.RightToLeft = RightToLeft.Yes Then Exit Sub
        RTLAlignContainer_Internal(oContainer)
    End Sub

    ''' <summary>
    ''' ListView, TreeView and TabControl get RightToLeftLayout and then fall through to process
    ''' their children. A SplitContainer is not mirrored itself; only its two panels are processed.
    ''' </summary>
    Private Sub RTLAlignContainer_Internal(ByVal oContainer As Control)
        If TypeOf oContainer Is System.Windows.Forms.ListView Then
            Dim oParent As ListView = oContainer
            oParent.RightToLeftLayout = m_bRightToLeft
        ElseIf TypeOf oContainer Is System.Windows.Forms.TreeView Then
            Dim oParent As TreeView = oContainer
            oParent.RightToLeftLayout = m_bRightToLeft
        ElseIf TypeOf oContainer Is System.Windows.Forms.TabControl Then
            Dim oParent As TabControl = oContainer
            oParent.RightToLeftLayout = m_bRightToLeft
        ElseIf TypeOf oContainer Is System.Windows.Forms.SplitContainer Then
            Dim oParent As SplitContainer = oContainer
            If m_bRightToLeft Then 'do not mirror container
                RTLAlignContainer_Internal(oParent.Panel1)
                RTLAlignContainer_Internal(oParent.Panel2)
            Else
                RTLAlignContainer_Internal(oParent.Panel1)
                RTLAlignContainer_Internal(oParent.Panel2)
            End If
            Exit Sub
        End If
        If Not oContainer.HasChildren Then Exit Sub

        For Each WinControl As Control In oContainer.Controls
            If Not TypeOf WinControl Is System.Windows.Forms.WebBrowser Then
                If m_bRightToLeft Then
                    WinControl.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                Else
                    WinControl.RightToLeft = System.Windows.Forms.RightToLeft.No
                End If
            End If
            'flip the image of the button
            If TypeOf WinControl Is CYVIRO.TTButton Then
                With CType(WinControl, CYVIRO.TTButton)
                    If .Image IsNot Nothing Then .Image = FlipImage(.Image)
                End With
            End If
            ' Only controls docked Fill, Top or Bottom keep their position. For the rest, an
            ' anchor on one side is moved to the other side, and an anchor on both sides stays as
            ' it is.
            If Not (WinControl.Dock = DockStyle.Fill Or WinControl.Dock = DockStyle.Top Or WinControl.Dock = DockStyle.Bottom) Then
                If WinControl.Anchor And AnchorStyles.Left Then
                    If Not WinControl.Anchor And AnchorStyles.Right Then
                        WinControl.Anchor = (WinControl.Anchor Or AnchorStyles.Right) And (Not AnchorStyles.Left)
                    End If
                ElseIf WinControl.Anchor And AnchorStyles.Right Then
                    WinControl.Anchor = (WinControl.Anchor Or AnchorStyles.Left) And (Not AnchorStyles.Right)
                End If
                ' Mirrors the position: in a 500-wide container, a child at Left 20 with Width 100
                ' moves to 500 - 20 - 100 = 380. This acts as a toggle, so running it again moves
                ' the child back.
                WinControl.Left = oContainer.Width - WinControl.Left - WinControl.Width
                If WinControl.Dock = DockStyle.Left Then
                    WinControl.Dock = DockStyle.Right
                ElseIf WinControl.Dock = DockStyle.Right Then
                    WinControl.Dock = DockStyle.Left
                End If
            End If
            ' Recurses so nested containers are mirrored at every depth.
            RTLAlignContainer_Internal(WinControl)
        Next
    End Sub

    Public Function RTLAlignHTML(ByVal sHTML As String) As String
        If m_bRightToLeft Then
            Dim sRTL As String
            ' Temporary tokens let left and right swap places without the second replacement
            ' undoing the first. Example: "text-align: left;" becomes "text-align: r;" and then
            ' "text-align: right;". Only these exact spellings are matched.
            sRTL = sHTML.Replace("text-align: right;", "text-align: l;")
            sRTL = sRTL.Replace("text-align: left;", "text-align: r;")
            sRTL = sRTL.Replace("text-align: r;", "text-align: right;").Replace("text-align: l;", "text-align: left;")
            sRTL = sRTL.Replace("border-left:", "border-r:")
            sRTL = sRTL.Replace("border-right:", "border-l:")
            sRTL = sRTL.Replace("border-r:", "border-right:").Replace("border-l:", "border-left:")
            Return sRTL
        Else
            Return sHTML
        End If
    End Function
#End Region

End Module
