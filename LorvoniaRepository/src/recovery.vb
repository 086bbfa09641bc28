' Detects a session file left in the active session folder under a fixed name, offers to save it
' through a save dialog, and then removes it. CheckForRecoveryData drives the flow:
' LoadRecoverySession reads the file, PromptSaveRecoveredSession asks the user, and
' DeleteRecoveryFiles removes the file whatever the user chose.
Imports System.IO

Public Module Recovery
    ''' <summary>
    ''' This name is appended to Repository.ActiveSessionPath with no separator, so that path must
    ''' already end with one.
    ''' </summary>
    Private sBackupFile As String = "TTSession.xml"

    Public ReadOnly Property HasRecoveryData As Boolean
        Get
            Return File.Exists(Repository.ActiveSessionPath & sBackupFile)
        End Get
    End Property

    Public Sub CheckForRecoveryData()
        Dim oSession As TTSessionLibrary.TTSession = LoadRecoverySession(Repository.ActiveSessionPath & sBackupFile)
        If oSession IsNot Nothing Then
            PromptSaveRecoveredSession(oSession)
        End If
        ' Runs even when the user declines or cancels, so recovery data is offered only once.
        DeleteRecoveryFiles()
    End Sub

    Private Function LoadRecoverySession(ByVal fileName As String) As TTSessionLibrary.TTSession
        ' Starts as an Unknown session that Load fills from the file. Returns Nothing when the
        ' file is absent.
        Dim oSession As New TTSessionLibrary.TTSession(TTSessionLibrary.TTSessionType.Unknown)
        If File.Exists(fileName) Then
            Using inStream As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                oSession.Load(inStream, Nothing)
                oSession.WorkingDirectory = Repository.ActiveSessionPath
                inStream.Close()
            End Using
            Return oSession
        End If
        Return Nothing
    End Function

    Private Sub PromptSaveRecoveredSession(ByVal oSession As TTSessionLibrary.TTSession)
        If oSession Is Nothing Then Exit Sub
        If CYVIRO.DradaVan.ShowForm("DraleZa has detected unsaved response data. Do you wish to save this session?", MsgBoxStyle.YesNo, "DraleZa", Nothing, "OK") = DialogResult.Yes Then
            Dim oFile As TTCourseInfo = Repository.Auto
            If oSession.WorkingDirectory Is Nothing OrElse oSession.WorkingDirectory = "" Then
                oSession.WorkingDirectory = Repository.ActiveSessionPath
            End If
            Dim dialog As New SaveFileDialog()
            dialog.InitialDirectory = Repository.SessionDirectory
            ' Slashes and colons from the short date and time are replaced with hyphens, because
            ' both are invalid in Windows file names.
            dialog.FileName = "New Session " & Now.ToShortDateString.Replace("/", "-") & " " & Now.ToShortTimeString.Replace(":", "-")
            dialog.Filter = "Session File (*.tpzx)|*.tpzx"
            ' Cancelling leaves the session unsaved. Only a confirmed dialog sets the file name,
            ' derives the session name from it and saves.
            If dialog.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                oSession.FileName = dialog.FileName
                oSession.Name = oSession.PlainFileName
                Repository.SaveSessionFile(oSession, Nothing, oSession.FileName, False)
            End If
        End If
    End Sub

    Public Function BackupSessionData(ByVal oSession As TTSessionLibrary.TTSession) As Boolean
        Return False
    End Function

    Public Sub DeleteRecoveryFiles()
        If File.Exists(Repository.ActiveSessionPath & sBackupFile) Then
            File.Delete(Repository.ActiveSessionPath & sBackupFile)
        End If
    End Sub
End Module
