' Offers path checks and file helpers. TPFileCheck's functions probe folders and files and report
' through PathMsg, while its subs copy, remove or bulk-delete files, swallowing most exceptions.
' TPFile is an abstract base holding a save-error state and a cancellation flag, and it supplies
' dialog filters and a default start folder.
Namespace TPFileHandler
Public Module TPFileCheck
    Public Enum PathMsg
        PathOK = 0
        DirectoryNotFound = 1
        DirectoryReadOnly = 2
        FileNotFound = 3
        FileReadOnly = 4
        DriveOK = 5
        DriveNotFound = 6
        DriveReadOnly = 7
    End Enum

    ''' <summary>
    ''' Tests writability by creating, writing and deleting testwrite.txt in the folder, so an
    ''' existing file of that name is overwritten and removed. Success gives PathOK; any failure,
    ''' whether the folder is missing or unwritable, gives -1, which matches no PathMsg member.
    ''' </summary>
    Public Function CheckFolderReadOnly(ByVal sFolder As String) As PathMsg
        Try
            Dim oSW As New System.IO.StreamWriter(sFolder & "\testwrite.txt")
            oSW.WriteLine("test")
            oSW.Close()
            System.IO.File.Delete(sFolder & "\testwrite.txt")
            Return PathMsg.PathOK
        Catch ex As System.Exception
            Return CType(-1, PathMsg)
        End Try
    End Function

    Public Function CheckFolderExists(ByVal sFolder As String) As PathMsg
        If System.IO.Directory.Exists(sFolder) Then
            Return PathMsg.PathOK
        Else
            Return PathMsg.DirectoryNotFound
        End If
    End Function

    ''' <summary>
    ''' Any exception from GetAttributes, not only a missing file, is reported as FileNotFound. Only
    ''' the ReadOnly flag is tested: ReadOnly plus Archive is 1 + 32 = 33, and 33 And 1 = 1, so the
    ''' result is FileReadOnly.
    ''' </summary>
    Public Function CheckFileReadOnly(ByVal sFile As String) As PathMsg
        Try
            Dim Attributes As IO.FileAttributes = IO.File.GetAttributes(sFile)

            If (Attributes And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then
                Return PathMsg.FileReadOnly
            Else
                Return PathMsg.PathOK
            End If
        Catch ex As System.Exception
            Return PathMsg.FileNotFound
        End Try
    End Function

    Public Function CheckFileExists(ByVal sFile As String) As PathMsg
        If IO.File.Exists(sFile) Then
            Return PathMsg.PathOK
        Else
            Return PathMsg.FileNotFound
        End If
    End Function

    ''' <summary>
    ''' Missing files are ignored; failures deleting an existing file propagate to the caller.
    ''' </summary>
    Public Sub RemoveFile(ByVal sFilePath As String)
        If System.IO.File.Exists(sFilePath) Then
            System.IO.File.Delete(sFilePath)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing if Source is missing, or if Destination exists and Overwrite is False.
    ''' Otherwise an existing Destination is deleted first, because File.Copy without an overwrite
    ''' flag throws on an existing target.
    ''' </summary>
    Public Sub CopyFile(ByVal Source As String, ByVal Destination As String, ByVal Overwrite As Boolean)
        If System.IO.File.Exists(Source) Then
            If System.IO.File.Exists(Destination) Then
                If Not Overwrite Then Exit Sub
                System.IO.File.Delete(Destination)
            End If
            System.IO.File.Copy(Source, Destination)
        End If
    End Sub

    ''' <summary>
    ''' Extension matching is a case-insensitive suffix test, so ".tmp" matches "a.TMP", and an
    ''' empty extension matches every file. Single delete failures are skipped. Returns True only
    ''' when the directory exists and bRecursive is set.
    ''' </summary>
    Public Function DeleteFiles(ByVal sDirectory As String, Optional ByVal sFileExtension As String = "", Optional ByVal bRecursive As Boolean = False, Optional ByVal IncludeDirectories As Boolean = False) As Boolean
        If System.IO.Directory.Exists(sDirectory) Then
            Dim sFiles() As String
            sFiles = System.IO.Directory.GetFiles(sDirectory)
            Dim iCounter As Integer = 0
            While iCounter < sFiles.Length
                If sFileExtension = "" OrElse sFiles(iCounter).ToUpper.EndsWith(sFileExtension.ToUpper) _
                    Then
                    Try
                        System.IO.File.Delete(sFiles(iCounter))
                    Catch ex As Exception
                    End Try
                End If
                iCounter = iCounter + 1
            End While
            If bRecursive Then
                iCounter = 0
                ' Each subdirectory is emptied recursively before its own removal is tried.
                ' IncludeDirectories only matters with bRecursive, and sDirectory itself is never
                ' removed.
                Dim sDirectorys() As String = System.IO.Directory.GetDirectories(sDirectory)
                While iCounter < sDirectorys.Length
                    DeleteFiles(sDirectorys(iCounter), sFileExtension, bRecursive, IncludeDirectories)
                    If IncludeDirectories Then
                        Try
                            Lorvonia.Repository.TTDirectory.DeleteIfExists(sDirectorys(iCounter))
                        Catch
                        End Try
                    End If
                    iCounter = iCounter + 1
                End While
                Return True
            End If
            Return False
        End If
        Return False
    End Function
End Module

''' <summary>
''' bUserCancelled is Friend, so only code in this assembly sets it, and callers read it through
''' UserCancelled.
''' </summary>
Public MustInherit Class TPFile
    Public eSaveError As SaveError = SaveError.PathOK
    Friend bUserCancelled As Boolean = False

    Public Enum SaveError
        PathOK = 0
        DirectoryNotFound = 1
        DirectoryReadOnly = 2
        FileNotFound = 3
        FileReadOnly = 4
        DriveOK = 5
        DriveNotFound = 6
        DriveReadOnly = 7
    End Enum

    Public Enum FileType
        Session = 0
        ParticipantList = 1
        Test = 2
        AnswerKey = 3
        FlatFile = 4
        PListTemplate = 5
        TPQuestions = 6
        HTMLFile = 7
        CSVFile = 8
        SessionAndQuestionList = 9
        QuestionPoint = 10
        QTIZipFile = 11
        Standards = 12
        XMLFile = 13
    End Enum

    Public ReadOnly Property UserCancelled() As Boolean
        Get
            Return bUserCancelled
        End Get
    End Property

    ''' <summary>
    ''' Returns a dialog filter as description|pattern, with descriptions from the localized
    ''' resources except one fixed label. A value outside the listed members yields an empty string.
    ''' </summary>
    Public Shared Function GetDialogFilter(ByVal eFileType As FileType) As String
        Dim Filter As String = ""

        Select Case eFileType
            Case FileType.Session
                Filter = My.Resources.Main.Sessions & " (*.tpz)|*.tpz"
            Case FileType.ParticipantList
                Filter = My.Resources.Main.ParticipantLists & " (*.tpl;*tpp)|*.tpl;*.tpp"
            Case FileType.Test
                Filter = My.Resources.Main.Tests & " (*.txlt)|*.txlt"
            Case FileType.AnswerKey
                Filter = My.Resources.Main.AnswerKeys & " (*.tpa;*.txt)|*.tpa;*.txt"
            Case FileType.FlatFile
                Filter = My.Resources.Main.TextFiles & " (*.csv;*.txt)|*.csv;*.txt"
            Case FileType.PListTemplate
                Filter = My.Resources.Main.PartListTemplates & " (*.tpc)|*.tpc"
            Case FileType.TPQuestions
                Filter = My.Resources.Main.TPQuestionFiles & " (*.tpq)|*.tpq"
            Case FileType.HTMLFile
                Filter = My.Resources.Main.HTMLReps & " (*.html)|*.html"
            Case FileType.CSVFile
                Filter = My.Resources.Main.CSVReps & " (*.csv)|*.csv"
            Case FileType.SessionAndQuestionList
                Filter = My.Resources.Main.TPQuestionFiles & " (*.tpq;*tpz)|*.tpq;*.tpz"
            Case FileType.QuestionPoint
                Filter = "QuestionPoint (*.tqz)|*.tqz"
            Case FileType.QTIZipFile
                Filter = My.Resources.Main.QTIDocument & " (*.zip)|*.zip"
            Case FileType.Standards
                Filter = My.Resources.Main.Standards & " (*.tps)|*.tps"
            Case FileType.XMLFile
                Filter = My.Resources.Main.XMLDocument & " (*.xml)|*.xml"
        End Select

        Return Filter
    End Function

    ''' <summary>
    ''' An empty or Nothing argument (VB treats Nothing as equal to "") becomes EXECPATH when that
    ''' folder exists, and is otherwise returned unchanged. A non-empty argument is returned without
    ''' checking that it exists.
    ''' </summary>
    Public Function GetInitialDirectory(ByVal InitialDirectory As String) As String
        ' if a directory is not passed then try the default directory for this 
        ' application, i.e. where it is installed
        If InitialDirectory = "" Then
            If System.IO.Directory.Exists(ControlModule.g_oSettings.EXECPATH) Then
                InitialDirectory = ControlModule.g_oSettings.EXECPATH
            End If
        End If

        Return InitialDirectory
    End Function
End Class

End Namespace
