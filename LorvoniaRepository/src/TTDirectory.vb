''' <summary>
''' Wraps System.IO checks and bulk operations on folders and files behind a small status enum. Each
''' Check function returns a PathMsg instead of throwing. The existence checks come straight from
''' Directory.Exists and File.Exists. The read-only checks work either by reading the file's
''' attributes or by an actual test write. ClearFolder, CopyFolder and DeleteIfExists act on whole
''' trees, and CopyFolder recurses once per subfolder level.
''' </summary>
Public Module TTDirectory

    ''' <summary>
    ''' Status codes for the Check functions. Only PathOK, DirectoryNotFound, FileNotFound and
    ''' FileReadOnly are produced by this module.
    ''' </summary>
    Public Enum PathMsg
        PathOK
        DirectoryNotFound
        DirectoryReadOnly
        FileNotFound
        FileReadOnly
        DriveOK
        DriveNotFound
        DriveReadOnly
    End Enum

    ''' <summary>
    ''' Tests writability by creating, writing and then deleting testwrite.txt inside the folder. An
    ''' exception in any of these steps, including a missing folder, yields -1, which matches no
    ''' named PathMsg member.
    ''' </summary>
    Public Function CheckFolderReadOnly(ByVal sFolder As String) As PathMsg
        Dim tw As System.IO.StreamWriter
        Try
            tw = New System.IO.StreamWriter(sFolder & "\testwrite.txt")
            tw.WriteLine("test")
            tw.Close()
            System.IO.File.Delete(sFolder & "\testwrite.txt")
            CheckFolderReadOnly = PathMsg.PathOK
        Catch ex As Exception
            CheckFolderReadOnly = CType(-1, PathMsg)
        End Try
    End Function

    Public Function CheckFolderExists(ByVal sFolder As String) As PathMsg
        If System.IO.Directory.Exists(sFolder) Then
            CheckFolderExists = PathMsg.PathOK
        Else
            CheckFolderExists = PathMsg.DirectoryNotFound
        End If
    End Function

    ''' <summary>
    ''' Any exception from GetAttributes is reported as FileNotFound, not only a missing file.
    ''' </summary>
    Public Function CheckFileReadOnly(ByVal sFile As String) As PathMsg
        Try
            If (System.IO.File.GetAttributes(sFile) And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly Then
                CheckFileReadOnly = PathMsg.FileReadOnly
            Else
                CheckFileReadOnly = PathMsg.PathOK
            End If
        Catch ex As Exception
            CheckFileReadOnly = PathMsg.FileNotFound
        End Try
    End Function

    Public Function CheckFileExists(ByVal sFile As String) As PathMsg
        If System.IO.File.Exists(sFile) Then
            CheckFileExists = PathMsg.PathOK
        Else
            CheckFileExists = PathMsg.FileNotFound
        End If
    End Function

    ''' <summary>
    ''' Empties the folder but keeps the folder itself: files are deleted first, then each subfolder
    ''' with all its contents. A missing folder is a no-op, while a locked file throws to the
    ''' caller.
    ''' </summary>
    Public Sub ClearFolder(ByVal sFolder As String)
        Dim sFile As String
        Dim sDirectory As String
        If System.IO.Directory.Exists(sFolder) Then
            For Each sFile In System.IO.Directory.GetFiles(sFolder)
                System.IO.File.Delete(sFile)
            Next
            For Each sDirectory In System.IO.Directory.GetDirectories(sFolder)
                System.IO.Directory.Delete(sDirectory, True)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Merges source into destination: files already present at the destination are kept, not
    ''' overwritten, and each subfolder is copied by recursion. The destination folder is created
    ''' even when the source does not exist.
    ''' </summary>
    Public Sub CopyFolder(ByVal oSource As String, ByVal oDestination As String)
        Dim ssource As String
        Dim sDestfile As String
        Dim sSourceDir As String
        If Not System.IO.Directory.Exists(oDestination) Then System.IO.Directory.CreateDirectory(oDestination)
        If System.IO.Directory.Exists(oSource) Then
            For Each ssource In System.IO.Directory.GetFiles(oSource)
                sDestfile = System.IO.Path.Combine(oDestination, System.IO.Path.GetFileName(ssource))
                If Not System.IO.File.Exists(sDestfile) Then System.IO.File.Copy(ssource, sDestfile)
            Next
            'Recursive to copy sub-folders
            For Each sSourceDir In System.IO.Directory.GetDirectories(oSource)
                sDestfile = System.IO.Path.Combine(oDestination, System.IO.Path.GetFileName(sSourceDir))
                CopyFolder(sSourceDir, sDestfile)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Accepts either a file path or a folder path, and folders are deleted recursively. Any
    ''' exception is dropped, so the caller gets no error and the path may remain.
    ''' </summary>
    Public Sub DeleteIfExists(ByVal sFile As String)
        Try
            If System.IO.File.Exists(sFile) Then
                System.IO.File.Delete(sFile)
            ElseIf System.IO.Directory.Exists(sFile) Then
                System.IO.Directory.Delete(sFile, True)
            End If
        Catch ex As Exception

        End Try

    End Sub
End Module
