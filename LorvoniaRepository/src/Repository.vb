' Keeps a catalogue of session files on disk and an in-memory set of courses (participant lists)
' with their sessions, and saves both as XML under the repository data directory. Files are
' indexed three ways: the ordered list oRepositoryFiles, oPathLookup keyed by upper-cased path,
' and oIDLookup keyed by repository GUID, and every add, rename or re-ID must keep the three in
' step. Initialize must run first: Load creates the folders, reads RepositoryFiles.xml and then
' RepositoryList.xml, and Unsort builds the tag-filtered, sorted active set that callers read
' through ActiveCourses. Session, question-list and backup files are zip archives handled by
' Chilkat Zip, with a per-session working directory used as scratch space for packing and
' unpacking. Each catalogue save writes a ".updated" file first and only then swaps it in through
' a ".backup" rename.
Imports Lorvonia.TTSessionLibrary
Imports System.Xml
Imports System.IO
Imports Chilkat
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Public Module Repository
    ''' <summary>
    ''' Passed by reference to the ANSI SHFileOperation, so the field order and types have to match
    ''' what the shell call reads; reordering or retyping a field changes what the call sees.
    ''' </summary>
    Private Structure SHFILEOPSTRUCT
        Public hwnd As Integer
        Public wFunc As Integer
        Public pFrom As String
        Public pTo As String
        Public fFlags As Short
        Public fAnyOperationsAborted As Boolean
        Public hNameMappings As Integer
        Public lpszProgressTitle As String
    End Structure

    Private Declare Function SHFileOperation Lib "shell32.dll" Alias "SHFileOperationA" (ByRef lpFileOp As SHFILEOPSTRUCT) As Integer

    ''' <summary>
    ''' FO_DELETE combined with FOF_ALLOWUNDO makes the shell move the item to the Recycle Bin
    ''' instead of deleting it, and FOF_NOCONFIRMATION stops the shell from prompting the user.
    ''' </summary>
    Private Const FO_DELETE As Short = &H3
    Private Const FOF_ALLOWUNDO As Short = &H40
    Private Const FOF_NOCONFIRMATION As Short = &H10

    ''' <summary>
    ''' ByOrder makes both comparers report every pair as equal, so the sort imposes no order. The
    ''' other three modes compare the name (upper-cased), the creation date or the modification
    ''' date.
    ''' </summary>
    Public Enum RepositorySortType As Integer
        ByOrder = 0
        ByName = 1
        ByDateCreated = 2
        ByDateModified = 3
    End Enum

    ''' <summary>
    ''' The five special courses. LoadData loads or creates each one and adds it to oAllCourses but
    ''' never to oMasterCourseList, so FindCourse and CourseNameExists never see them, and
    ''' RepositoryCourseSort always ranks them after ordinary courses.
    ''' </summary>
    Private oAuto As TTCourseInfo
    Private oAnonymous As TTCourseInfo
    Private oMerged As TTCourseInfo
    Private oSimulated As TTCourseInfo
    Private oAcuity As TTCourseInfo

    ''' <summary>
    ''' These defaults are computed once when the module initializes. SetRelativePaths,
    ''' SetInstallPaths and ChangeSavePath overwrite them later, so other code should read them
    ''' through the properties below. All of them end with a backslash except
    ''' m_oQuestionTipsDirectory, so callers append bare file names.
    ''' </summary>
    Friend m_oRepositoryDataDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TTRepository\"
    Friend m_oRepositoryActiveSessionPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TTRepository\ActiveSession\"
    Friend m_oRepositoryDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DraleZa 5\"
    Friend m_oDEFAULTRepositoryDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DraleZa 5\"
    Friend m_oQuestionListDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DraleZa 5\Content\"
    Friend m_oQuestionListTemplatesDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TTRepository\QuestionListTemplates\"
    Friend m_oRepositoryBackupDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\DraleZa 5\Backup Sessions\"
    Friend m_oRepositoryWorkingSessionPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TTRepository\WorkingSession\"
    Friend m_oRepositoryPresentationsPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TTRepository\Presentations\"
    Friend m_oRepositoryWorkingQuestionListPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TTRepository\WorkingQuestionList\"
    Friend m_oWorkingQuestionListImportPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TTRepository\WorkingQuestionListImport\"
    Friend m_oReportsTempDirectory As String = System.IO.Path.GetTempPath() + "Lorvonia Technologies\Reports\"
    Friend m_oPrintingTempDirectory As String = System.IO.Path.GetTempPath() + "Lorvonia Technologies\Printing\"
    Friend m_oSchemesDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DraleZa 5\Schemes\"
    ''' <summary>
    ''' This is the only path here without a trailing separator, so callers have to add one before
    ''' appending a file name.
    ''' </summary>
    Friend m_oQuestionTipsDirectory As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) + "\Resources\Question Tips"
    ''' <summary>
    ''' Holds every catalogued file in save order. It includes entries with an empty GUID (from
    ''' IgnoreSession) and entries whose path was cleared by ChangePath, and neither kind appears in
    ''' the corresponding lookup.
    ''' </summary>
    Friend oRepositoryFiles As New List(Of TTRepositoryFile)
    ''' <summary>
    ''' Keys are UCase of the path, which makes every lookup case-insensitive. An entry is present
    ''' here only while its file has a non-empty path.
    ''' </summary>
    Friend oPathLookup As New SortedList(Of String, TTRepositoryFile)
    ''' <summary>
    ''' Only non-empty GUIDs are stored here. AddFile and ChangeRepositoryID refuse or replace an ID
    ''' that is already a key, so each ID maps to one file.
    ''' </summary>
    Friend oIDLookup As New SortedList(Of Guid, TTRepositoryFile)
    ''' <summary>
    ''' Holds ordinary courses only. oAllCourses holds these plus the five special courses, and
    ''' oActiveCourses is the filtered view that CreateActiveSet rebuilds.
    ''' </summary>
    Private oMasterCourseList As New List(Of TTCourseInfo)
    Private oAllCourses As New List(Of TTCourseInfo)
    Friend oActiveCourses As New List(Of TTCourseInfo)
    Private oQuestionListTemplates As New List(Of TTQuestionListTemplate)

#Region "Properties"
    Public ReadOnly Property RepositoryDataDirectory() As String
        Get
            Return m_oRepositoryDataDirectory
        End Get
    End Property

    ''' <summary>
    ''' Reports the mode set on _Sort. Unsort is the only shown code that changes it, resetting it
    ''' to ByOrder.
    ''' </summary>
    Public ReadOnly Property SortedBy() As RepositorySortType
        Get
            Return _Sort
        End Get
    End Property

    Public ReadOnly Property Tags() As List(Of String)
        Get
            Return oTags
        End Get
    End Property

    Public ReadOnly Property Auto() As TTCourseInfo
        Get
            Return oAuto
        End Get
    End Property

    Public ReadOnly Property Anonymous() As TTCourseInfo
        Get
            Return oAnonymous
        End Get
    End Property

    Public ReadOnly Property Merged() As TTCourseInfo
        Get
            Return oMerged
        End Get
    End Property

    Public ReadOnly Property Simulated() As TTCourseInfo
        Get
            Return oSimulated
        End Get
    End Property

    Public ReadOnly Property Acuity() As TTCourseInfo
        Get
            Return oAcuity
        End Get
    End Property

    Public ReadOnly Property MasterDirectory() As String
        Get
            Return m_oRepositoryDirectory
        End Get
    End Property

    Public ReadOnly Property DEFAULTMasterDirectory() As String
        Get
            Return m_oDEFAULTRepositoryDirectory
        End Get
    End Property

    ''' <summary>
    ''' Built from m_oRepositoryDirectory on every read, so it follows any change made by
    ''' ChangeSavePath or SetRelativePaths.
    ''' </summary>
    Public ReadOnly Property SessionDirectory() As String
        Get
            Return m_oRepositoryDirectory + "Sessions\"
        End Get
    End Property

    Public ReadOnly Property CustomStandardsDirectory() As String
        Get
            Return m_oRepositoryDirectory + "Standards\"
        End Get
    End Property

    Public ReadOnly Property QuestionListDirectory() As String
        Get
            Return m_oQuestionListDirectory
        End Get
    End Property

    Public ReadOnly Property SchemesDirectory() As Object
        Get
            Return m_oSchemesDirectory
        End Get
    End Property

    Public ReadOnly Property QuestionTipsDirectory() As Object
        Get
            Return m_oQuestionTipsDirectory
        End Get
    End Property

    Public ReadOnly Property QuestionListTemplatesDirectory() As String
        Get
            Return m_oQuestionListTemplatesDirectory
        End Get
    End Property

    Public ReadOnly Property ReportsTempDirectory() As String
        Get
            Return m_oReportsTempDirectory
        End Get
    End Property

    Public ReadOnly Property PrintingTempDirectory() As String
        Get
            Return m_oPrintingTempDirectory
        End Get
    End Property

    Public ReadOnly Property RepositoryBackupDirectory() As String
        Get
            Return m_oRepositoryBackupDirectory
        End Get
    End Property

    Public ReadOnly Property ActiveSessionPath() As String
        Get
            Return m_oRepositoryActiveSessionPath
        End Get
    End Property

    Public ReadOnly Property WorkingSessionPath() As String
        Get
            Return m_oRepositoryWorkingSessionPath
        End Get
    End Property

    Public ReadOnly Property PresentationsPath() As String
        Get
            Return m_oRepositoryPresentationsPath
        End Get
    End Property

    Public ReadOnly Property WorkingQuestionListPath() As String
        Get
            Return m_oRepositoryWorkingQuestionListPath
        End Get
    End Property

    Public ReadOnly Property WorkingQuestionListImportPath() As String
        Get
            Return m_oWorkingQuestionListImportPath
        End Get
    End Property

    Public ReadOnly Property QuestionListTemplates() As List(Of TTQuestionListTemplate)
        Get
            Return oQuestionListTemplates
        End Get
    End Property

    ''' <summary>
    ''' Indexed overload of QuestionListTemplates. An index outside 0 to QuestionListTemplateCount -
    ''' 1 throws from the underlying List.
    ''' </summary>
    Public ReadOnly Property QuestionListTemplates(ByVal Index As Integer) As TTQuestionListTemplate
        Get
            Return oQuestionListTemplates(Index)
        End Get
    End Property

    Public ReadOnly Property QuestionListTemplateCount() As Integer
        Get
            Return oQuestionListTemplates.Count
        End Get
    End Property

    ''' <summary>
    ''' Checks the FIPSAlgorithmPolicy subkey's Enabled value first. The Lsa-level
    ''' FIPSAlgorithmPolicy value is consulted only when that subkey does not exist. A missing value
    ''' converts to 0 and yields False, and any exception (such as registry access denied) is
    ''' swallowed and also yields False.
    ''' </summary>
    Public ReadOnly Property FIPSEnabled() As Boolean
        Get
            Try
                Dim iValue As Integer
                Dim oKey As RegistryKey = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Control\Lsa\FIPSAlgorithmPolicy")
                If oKey IsNot Nothing Then
                    iValue = CInt(oKey.GetValue("Enabled"))
                    If iValue = 1 Then
                        oKey.Close()
                        Return True
                    End If
                    ' When the subkey exists, its Enabled value decides the answer and the
                    ' Lsa-level value is never read.
                    oKey.Close()
                    Return False
                End If
                oKey = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Control\Lsa")
                If oKey IsNot Nothing Then
                    iValue = CInt(oKey.GetValue("FIPSAlgorithmPolicy"))
                    If iValue = 1 Then
                        oKey.Close()
                        Return True
                    End If
                    oKey.Close()
                End If
            Catch ex As Exception
            End Try
            Return False
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Raises LocateFile so a handler can return a new location through the ByRef argument. When no
    ''' handler is attached or none assigns it, the result is the empty string.
    ''' </summary>
    Friend Function RaiseLocateFile(ByVal oFile As TTRepositoryFile) As String
        Dim sNewLocation As String = ""
        RaiseEvent LocateFile(oFile, sNewLocation)
        Return sNewLocation
    End Function

    ''' <summary>
    ''' Registers a session file under an ID and returns its catalogue entry, or Nothing when the
    ''' path is already registered with a non-empty ID. A last-write time more than 100 years old,
    ''' such as the placeholder File.GetLastWriteTime returns for a missing file, is replaced with
    ''' Now.
    ''' </summary>
    Public Function AddFile(ByVal sFile As String, ByVal oID As Guid) As TTRepositoryFile
        Dim DateModified As DateTime = File.GetLastWriteTime(sFile)
        If DateModified < Now.AddYears(-100) Then DateModified = Now
        ' An ID that another entry already owns is swapped for a fresh GUID, which keeps oIDLookup
        ' keys unique. Callers must therefore read the ID back from the returned entry rather than
        ' assume the one they passed was used.
        If Not oID = Guid.Empty AndAlso oIDLookup.ContainsKey(oID) Then oID = Guid.NewGuid

        Dim oFile As TTRepositoryFile
        ' If the path is already known but was recorded with an empty ID (for example by
        ' IgnoreSession), that entry is adopted and given the ID instead of being duplicated. This
        ' branch does not call SaveFileList, so the change reaches disk only at the next catalogue
        ' save.
        If oPathLookup.ContainsKey(UCase(sFile)) Then
            oFile = oPathLookup(UCase(sFile))
            If Not oFile.RepositoryID = Guid.Empty Then
                CYVIRO.DradaVan.ShowForm("Session already exists in repository.", MsgBoxStyle.OkOnly, "DraleZa", Nothing)
                Return Nothing
            End If
            oFile._RepositoryID = oID
            If oFile.RepositoryID <> Guid.Empty Then oIDLookup.Add(oFile.RepositoryID, oFile)
            Return oFile
        End If

        If oID = Guid.Empty Then
            oFile = New TTRepositoryFile(sFile, oID, DateModified)
            oPathLookup.Add(UCase(oFile.Path), oFile)
        Else
            oFile = New TTRepositoryFile(sFile, oID, DateModified)
            oPathLookup.Add(UCase(oFile.Path), oFile)
        End If
        ' A new entry is added to the ordered list and to the path lookup; the ID lookup gets it
        ' only when the ID is non-empty.
        oRepositoryFiles.Add(oFile)
        If oFile.RepositoryID <> Guid.Empty Then oIDLookup.Add(oFile.RepositoryID, oFile)
        ' Each newly added file rewrites RepositoryFiles.xml immediately.
        SaveFileList()
        Return oFile
    End Function

    ''' <summary>
    ''' Records the session's path with an empty ID and does not save the catalogue. The path then
    ''' counts as known to FindRepositoryFileByPath and ProcessUpdates, and a later AddFile for the
    ''' same path adopts this entry.
    ''' </summary>
    Public Sub IgnoreSession(ByVal oSession As TTSession)
        If Not oPathLookup.ContainsKey(UCase(oSession.FileName)) Then
            Dim oFile As TTRepositoryFile = New TTRepositoryFile(oSession.FileName, Guid.Empty, Now)
            oRepositoryFiles.Add(oFile)
            oPathLookup.Add(UCase(oFile.Path), oFile)
        End If
    End Sub

    Public Sub SyncRepositoryDirectory()

    End Sub

    ''' <summary>
    ''' Raised only from the end of SortActiveSet, after both the course order and the session order
    ''' within each course are final.
    ''' </summary>
    Public Event ActiveSetChanged()

#Region "Events"
    Public Event DefaultSaveLocationChanged()
    Public Event SessionChanged(ByVal oCourse As TTCourseInfo, ByVal oSession As TTSessionMetaData)
    Public Event AutoListChanged()
    Public Event MergedListChanged()
    Public Event AnonymousListChanged()
    ''' <summary>
    ''' Handlers return the file's new path through sNewLocation. RaiseLocateFile starts it as "".
    ''' </summary>
    Public Event LocateFile(ByVal oFile As TTRepositoryFile, ByRef sNewLocation As String)
#End Region

    ''' <summary>
    ''' Upper-cases the argument so the lookup matches regardless of case. Returns Nothing for an
    ''' unknown path.
    ''' </summary>
    Public Function FindRepositoryFileByPath(ByVal sPath As String) As TTRepositoryFile
        If oPathLookup.ContainsKey(UCase(sPath)) Then
            Return oPathLookup(UCase(sPath))
        End If
        Return Nothing
    End Function

    Public Function FindRepositoryFileByGUID(ByVal ID As Guid) As TTRepositoryFile
        If oIDLookup.ContainsKey(ID) Then
            Return oIDLookup(ID)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Re-keys a file in oPathLookup. It does nothing when the new path is already a key, including
    ''' when the new path equals the current one. An empty new path removes the file from the path
    ''' lookup but keeps it in oRepositoryFiles; UpdateSession uses this to detach a path from a
    ''' record. Nothing is saved here.
    ''' </summary>
    Public Sub ChangePath(ByVal oRepositoryFile As TTRepositoryFile, ByVal sNewPath As String)
        If oRepositoryFile Is Nothing Then Exit Sub
        If oPathLookup.ContainsKey(UCase(sNewPath)) Then Exit Sub
        If oPathLookup.ContainsKey(UCase(oRepositoryFile._Path)) Then oPathLookup.Remove(UCase(oRepositoryFile._Path))
        If Not sNewPath Is Nothing AndAlso sNewPath.Length > 0 Then
            oPathLookup.Add(UCase(sNewPath), oRepositoryFile)
        End If
        oRepositoryFile._Path = sNewPath
    End Sub

    ''' <summary>
    ''' Re-keys a file in oIDLookup, following the same rules as ChangePath. It refuses an ID
    ''' another entry owns, and Guid.Empty removes the file from the ID lookup. The catalogue is not
    ''' saved.
    ''' </summary>
    Public Sub ChangeRepositoryID(ByVal oRepositoryFile As TTRepositoryFile, ByVal NewID As Guid)
        If oRepositoryFile Is Nothing Then Exit Sub
        If Not NewID = Guid.Empty AndAlso oIDLookup.ContainsKey(NewID) Then Exit Sub
        If oIDLookup.ContainsKey(oRepositoryFile.RepositoryID) Then oIDLookup.Remove(oRepositoryFile.RepositoryID)
        If Not NewID = Guid.Empty Then
            oIDLookup.Add(NewID, oRepositoryFile)
        End If
        oRepositoryFile._RepositoryID = NewID
    End Sub

    Friend Sub SaveFileList()
        Dim oSettings As New XmlWriterSettings
        Dim oDataStream As MemoryStream
        ' The datemodified attribute goes through CStr here and CDate in LoadFileList, both of
        ' which depend on the current culture. SetCultureInfo and RestoreCultureInfo bracket both
        ' methods around that conversion.
        SetCultureInfo()
        oDataStream = New MemoryStream
        oSettings.Indent = True
        oSettings.IndentChars = Space(4)
        oSettings.Encoding = System.Text.Encoding.UTF8
        Dim oWriter As XmlWriter = XmlWriter.Create(oDataStream, oSettings)

        Dim data() As Byte

        oWriter.WriteStartDocument()
        oWriter.WriteStartElement("sessionfiles")

        Dim oRepositoryFile As TTRepositoryFile
        Dim Path As String
        For Each oRepositoryFile In oRepositoryFiles
            oWriter.WriteStartElement("file")
            oWriter.WriteAttributeString("guid", ShowGUID(oRepositoryFile.RepositoryID))
            oWriter.WriteAttributeString("datemodified", CStr(oRepositoryFile.DateModified))

            Path = oRepositoryFile.Path

            If UCase(Path).StartsWith(UCase(DEFAULTMasterDirectory)) Then
                Path = "#" + Path.Substring(DEFAULTMasterDirectory.Length)
                oWriter.WriteString(Path)
            ElseIf UCase(Path).StartsWith(UCase(SettingsBasedSessionsPath)) Then
                Path = "$" + Path.Substring(SettingsBasedSessionsPath.Length)
                oWriter.WriteString(Path)
            Else
                oWriter.WriteString(oRepositoryFile.Path)
            End If
            oWriter.WriteEndElement()
        Next
        oWriter.WriteEndElement()


        oWriter.WriteEndDocument()
        oWriter.Flush()

        ' After Flush, Position equals the number of bytes written. The upper bound Position - 1
        ' sizes the array to exactly that length, and an empty stream gives a zero-length array.
        ReDim data(CInt(oDataStream.Position - 1))
        oDataStream.Position = 0
        oDataStream.Read(data, 0, data.Length)
        ' The new file is written under ".updated", the current file is renamed to ".backup", the
        ' new one is renamed into place, and the backup is deleted. The previous catalogue
        ' therefore stays on disk until the new one is complete. File.Move throws if its target
        ' name is already taken.
        If File.Exists(m_oRepositoryDataDirectory & "\RepositoryFiles.xml.updated") Then
            File.Delete(m_oRepositoryDataDirectory & "\RepositoryFiles.xml.updated")
        End If
        File.WriteAllBytes(m_oRepositoryDataDirectory & "\RepositoryFiles.xml.updated", data)
        If File.Exists(m_oRepositoryDataDirectory & "\RepositoryFiles.xml") Then
            File.Move(m_oRepositoryDataDirectory & "\RepositoryFiles.xml", m_oRepositoryDataDirectory & "\RepositoryFiles.xml.backup")
        End If
        File.Move(m_oRepositoryDataDirectory & "\RepositoryFiles.xml.updated", m_oRepositoryDataDirectory & "\RepositoryFiles.xml")
        File.Delete(m_oRepositoryDataDirectory & "\RepositoryFiles.xml.backup")

        oDataStream.Close()
        RestoreCultureInfo()
    End Sub

    ''' <summary>
    ''' Rebuilds all three file indexes from RepositoryFiles.xml. When the file is missing it
    ''' returns before clearing anything, so the indexes keep their current contents. A duplicate
    ''' path or GUID in the file makes SortedList.Add throw, and this method does not catch it.
    ''' </summary>
    Public Sub LoadFileList()
        Dim oRepositoryFile As TTRepositoryFile
        If Not File.Exists(m_oRepositoryDataDirectory & "RepositoryFiles.xml") Then Exit Sub
        SetCultureInfo()
        Dim oStream As FileStream = File.OpenRead(m_oRepositoryDataDirectory & "RepositoryFiles.xml")
        Dim oReader As XmlReader = XmlReader.Create(oStream)
        oRepositoryFiles.Clear()
        oPathLookup.Clear()
        oIDLookup.Clear()
        ' Skips everything before <sessionfiles>. ReadOuterXml consumes an unrelated element
        ' together with its whole subtree, so nested elements named sessionfiles are not mistaken
        ' for the root.
        While Not oReader.Name = "sessionfiles" AndAlso Not oReader.EOF
            If oReader.NodeType = XmlNodeType.Element Then
                oReader.ReadOuterXml()
            Else
                oReader.Read()
            End If
        End While
        ' An empty <sessionfiles/> element leaves all three indexes empty.
        If Not oReader.EOF AndAlso Not oReader.IsEmptyElement Then
            oReader.Read()
            While oReader.NodeType <> XmlNodeType.EndElement AndAlso oReader.Name <> "sessionfiles"
                Dim Path As String = ""
                Dim ID As Guid = Guid.Empty
                Dim DateModified As DateTime = Now
                Select Case oReader.Name
                    Case "file"
                        If oReader.NodeType = XmlNodeType.Element Then
                            DateModified = CDate(oReader.GetAttribute("datemodified"))
                            Dim sGuid As String = oReader.GetAttribute("guid")
                            ' A missing or blank guid attribute yields Guid.Empty, which keeps the
                            ' entry out of oIDLookup further down.
                            If sGuid Is Nothing OrElse sGuid = "" Then
                                ID = Guid.Empty
                            Else
                                ID = New Guid(sGuid)
                            End If
                            Path = ReadXMLString(oReader)
                            'expand paths to the default repository
                            If Path.StartsWith("$") Then
                                Path = SettingsBasedSessionsPath + Path.Substring(1)
                            ElseIf Path.StartsWith("#") Then
                                Path = DEFAULTMasterDirectory + Path.Substring(1)
                            End If

                            ' Every element becomes an entry, but only a non-empty path is added
                            ' to oPathLookup and only a non-empty ID to oIDLookup, matching what
                            ' ChangePath and ChangeRepositoryID leave behind.
                            oRepositoryFile = New TTRepositoryFile(Path, ID, DateModified)
                            oRepositoryFiles.Add(oRepositoryFile)
                            If Not Path Is Nothing AndAlso Path.Length > 0 Then oPathLookup.Add(UCase(Path), oRepositoryFile)
                            If Not ID = Guid.Empty Then oIDLookup.Add(ID, oRepositoryFile)
                        End If
                        oReader.Read()
                    Case Else
                        ' Unknown children are skipped, which lets a newer catalogue with extra
                        ' elements still load.
                        DestroyUnknownNode(oReader)
                End Select
                EatWhiteSpace(oReader)
            End While
        End If
        oStream.Close()
        RestoreCultureInfo()
    End Sub


    ''' <summary>
    ''' oTags is cleared by LoadData and exposed through Tags. _Filter holds the tag the active set
    ''' is filtered by, and "" means no filter. _Sort holds the session sort mode.
    ''' </summary>
    Private oTags As New List(Of String)
    Private _Filter As String = ""
    Private _Sort As RepositorySortType = RepositorySortType.ByOrder
    Public Event CourseChanged(ByVal oCourse As TTCourseInfo)


    ''' <summary>
    ''' Comparer for sessions within a course. It is driven by _Sort and applied in SortActiveSet.
    ''' </summary>
    Private Class RepositorySessionSort
        Implements IComparer(Of TTSessionInfo)
        Private _Sort As RepositorySortType = RepositorySortType.ByOrder
        Sub New(ByVal SortType As RepositorySortType)
            _Sort = SortType
        End Sub
        Public Function Compare(ByVal x As TTSessionInfo, ByVal y As TTSessionInfo) As Integer Implements System.Collections.Generic.IComparer(Of TTSessionInfo).Compare
            Select Case _Sort
                Case RepositorySortType.ByOrder
                    Return 0
                Case RepositorySortType.ByName
                    Return StrComp(x.Name.ToUpper, y.Name.ToUpper)
                Case RepositorySortType.ByDateCreated
                    If x.DateCreated < y.DateCreated Then Return -1
                    If x.DateCreated > y.DateCreated Then Return 1
                    Return 0
                Case RepositorySortType.ByDateModified
                    If x.DateModified < y.DateModified Then Return -1
                    If x.DateModified > y.DateModified Then Return 1
                    Return 0
            End Select
            Return 0
        End Function
    End Class

    ''' <summary>
    ''' Orders courses so that every ordinary course comes before every special one. The special
    ''' courses always fall in the order Auto, Anonymous, Merged, Simulated, Acuity. Ordinary
    ''' courses are compared by the mode given to the constructor, and every shown caller passes
    ''' ByName.
    ''' </summary>
    Private Class RepositoryCourseSort
        Implements IComparer(Of TTCourseInfo)
        Private _Sort As RepositorySortType = RepositorySortType.ByOrder
        Sub New(ByVal SortType As RepositorySortType)
            _Sort = SortType
        End Sub
        Public Function Compare(ByVal x As TTCourseInfo, ByVal y As TTCourseInfo) As Integer Implements System.Collections.Generic.IComparer(Of TTCourseInfo).Compare
            If x Is y Then Return 0
            ' The special-to-special chain works by elimination. Auto returns -1 on either side,
            ' Acuity returns +1, then Simulated, then Merged, which leaves Anonymous second after
            ' Auto.
            If x.IsSpecialCourse Then
                If y.IsSpecialCourse Then
                    If x Is y Then Return 0
                    If x Is Auto Then Return -1
                    If y Is Auto Then Return 1
                    If x Is Acuity Then Return 1
                    If y Is Acuity Then Return -1
                    If x Is Simulated Then Return 1
                    If y Is Simulated Then Return -1
                    If x Is Merged Then Return 1
                    If y Is Merged Then Return -1
                    If x Is Anonymous Then Return 1
                    Return -1
                Else
                    Return 1
                End If
            ElseIf y.IsSpecialCourse Then
                Return -1
            Else
                Select Case _Sort
                    Case RepositorySortType.ByOrder
                        Return 0
                    Case RepositorySortType.ByName
                        Return StrComp(x.Name.ToUpper, y.Name.ToUpper)
                    Case RepositorySortType.ByDateCreated
                        If x.DateCreated < y.DateCreated Then Return -1
                        If x.DateCreated > y.DateCreated Then Return 1
                        Return 0
                    Case RepositorySortType.ByDateModified
                        If x.DateModified < y.DateModified Then Return -1
                        If x.DateModified > y.DateModified Then Return 1
                        Return 0
                End Select
            End If
            ' Reached only when _Sort holds a value outside the four enum members; in that case
            ' the comparer falls back to comparing names.
            Return StrComp(x.Name.ToUpper, y.Name.ToUpper)
        End Function
    End Class

    ''' <summary>
    ''' Resets sessions to ByOrder and rebuilds the active set. Initialize calls this to produce the
    ''' first active set after loading.
    ''' </summary>
    Public Sub Unsort()
        _Sort = RepositorySortType.ByOrder
        CreateActiveSet()
    End Sub
    ''' <summary>
    ''' Stores the tag and rebuilds the active set. An empty tag keeps every ordinary course visible
    ''' even when it has no matching sessions.
    ''' </summary>
    Public Sub Filter(ByVal sTag As String)
        _Filter = sTag
        CreateActiveSet()
    End Sub

    ''' <summary>
    ''' Linear search of ordinary courses only, so a special course is never returned.
    ''' </summary>
    Public Function FindCourse(ByVal ID As Guid) As TTCourseInfo
        Dim i As Integer
        For i = 0 To oMasterCourseList.Count - 1
            If oMasterCourseList(i).CourseID = ID Then Return oMasterCourseList(i)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Searches ordinary courses, then Auto and Anonymous. Sessions in Merged, Simulated or Acuity
    ''' are not searched here, so their IDs produce Nothing.
    ''' </summary>
    Public Function FindCourseBySession(ByVal ID As Guid) As TTCourseInfo
        Dim i, s As Integer
        For i = 0 To oMasterCourseList.Count - 1
            For s = 0 To oMasterCourseList(i).SessionCount - 1
                If oMasterCourseList(i).Session(s).RepositoryID = ID Then Return oMasterCourseList(i)
            Next
        Next
        For s = 0 To oAuto.SessionCount - 1
            If oAuto.Session(s).RepositoryID = ID Then Return oAuto
        Next
        For s = 0 To oAnonymous.SessionCount - 1
            If oAnonymous.Session(s).RepositoryID = ID Then Return oAnonymous
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Searches ordinary courses first and then all five special courses, returning the first
    ''' match.
    ''' </summary>
    Public Function FindSessionInfoByRepositoryID(ByVal oID As Guid) As TTSessionInfo
        For Each oCourse As TTCourseInfo In oMasterCourseList
            Dim oRet As TTSessionInfo = oCourse.FindSessionInfoByID(oID)
            If Not oRet Is Nothing Then
                Return oRet
            End If
        Next
        Dim oInfo As TTSessionInfo = oAuto.FindSessionInfoByID(oID)
        If Not oInfo Is Nothing Then Return oInfo
        oInfo = oAnonymous.FindSessionInfoByID(oID)
        If Not oInfo Is Nothing Then Return oInfo
        oInfo = oSimulated.FindSessionInfoByID(oID)
        If Not oInfo Is Nothing Then Return oInfo
        oInfo = oAcuity.FindSessionInfoByID(oID)
        If Not oInfo Is Nothing Then Return oInfo
        oInfo = oMerged.FindSessionInfoByID(oID)
        If Not oInfo Is Nothing Then Return oInfo
        Return Nothing
    End Function

    Public Sub Update()
        CreateActiveSet()
    End Sub

    ''' <summary>
    ''' Rebuilds the course's oActive list from the sessions that carry the filter tag and whose
    ''' SessionType is not -1. Any excluded session clears the course's IsSelected flag.
    ''' </summary>
    Private Sub CreateActiveSessions(ByVal oCourse As TTCourseInfo)
        If oCourse Is Nothing Then Exit Sub
        oCourse.oActive.Clear()
        For i As Integer = 0 To oCourse.SessionCount - 1
            If oCourse.Session(i).HasTag(_Filter) AndAlso CInt(oCourse.Session(i).SessionType) <> -1 Then oCourse.oActive.Add(oCourse.Session(i)) Else oCourse.IsSelected = False
        Next
    End Sub

    ''' <summary>
    ''' An ordinary course joins the active set when it has at least one active session or when no
    ''' filter is set; otherwise it is deselected. Auto and Anonymous are always appended. Merged,
    ''' Simulated and Acuity are appended only when they hold sessions at all, whether or not any
    ''' session passes the filter.
    ''' </summary>
    Friend Sub CreateActiveSet()
        Dim i As Integer
        Dim oCourse As TTCourseInfo
        Dim oSort As New RepositorySessionSort(_Sort)
        oActiveCourses.Clear()
        For i = 0 To oMasterCourseList.Count - 1
            oCourse = oMasterCourseList(i)
            CreateActiveSessions(oCourse)
            ' With a filter set, a course whose sessions all fail the tag check drops out of
            ' oActiveCourses and loses its selection.
            If oCourse.ActiveSessionCount > 0 OrElse _Filter = "" Then oActiveCourses.Add(oCourse) Else oCourse.IsSelected = False
        Next

        CreateActiveSessions(oAnonymous)
        CreateActiveSessions(oAuto)
        CreateActiveSessions(oMerged)
        CreateActiveSessions(oSimulated)
        CreateActiveSessions(oAcuity)

        'Re-add auto and anonymous
        oActiveCourses.Add(oAuto)
        oActiveCourses.Add(oAnonymous)
        If oMerged.SessionCount > 0 Then oActiveCourses.Add(oMerged)
        If oSimulated.SessionCount > 0 Then oActiveCourses.Add(oSimulated)
        If oAcuity.SessionCount > 0 Then oActiveCourses.Add(oAcuity)

        SortActiveSet()
    End Sub

    ''' <summary>
    ''' Sorts every active course's session list by _Sort and also sorts each special course's list.
    ''' It then orders the courses ByName regardless of _Sort and raises ActiveSetChanged so
    ''' listeners redraw once the order is final.
    ''' </summary>
    Private Sub SortActiveSet()
        Dim i As Integer
        Dim oSort As New RepositorySessionSort(_Sort)
        For i = 0 To oActiveCourses.Count - 1
            oActiveCourses(i).oActive.Sort(oSort)
        Next
        oAnonymous.oActive.Sort(oSort)
        oAuto.oActive.Sort(oSort)
        ' Merged, Simulated and Acuity are null-checked here because they can be absent from
        ' oActiveCourses when they hold no sessions.
        If Not oMerged Is Nothing Then oMerged.oActive.Sort(oSort)
        If Not oSimulated Is Nothing Then oSimulated.oActive.Sort(oSort)
        If Not oAcuity Is Nothing Then oAcuity.oActive.Sort(oSort)
        oActiveCourses.Sort(New RepositoryCourseSort(RepositorySortType.ByName))
        RaiseEvent ActiveSetChanged()
    End Sub

    ''' <summary>
    ''' Checks ordinary courses only, so a new course may share a name with a special course.
    ''' </summary>
    Public Function CourseNameExists(ByVal sCourseName As String) As Boolean
        Dim i As Integer
        Dim oCourse As TTCourseInfo
        For i = 0 To oMasterCourseList.Count - 1
            oCourse = oMasterCourseList(i)
            If oCourse.Name = sCourseName Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Appends " (n)" starting at 2. Example: if "Biology" and "Biology (2)" both exist, the loop
    ''' tries "Biology (2)" and then returns "Biology (3)".
    ''' </summary>
    Public Function GetUniqueCourseName(ByVal sCourseName As String) As String
        Dim i As Integer = 1
        Dim sUniqueName As String = sCourseName
        While CourseNameExists(sUniqueName)
            i += 1
            sUniqueName = sCourseName & " (" & i & ")"
        End While
        Return sUniqueName
    End Function

    ''' <summary>
    ''' Builds a course from the list returned by oPList.MakeCopy and gives that list a GUID if it
    ''' has none. If an ordinary course already uses the GUID, the user is asked; Yes assigns a new
    ''' GUID and No returns Nothing. The name is made unique and written back to the list before the
    ''' course takes it.
    ''' </summary>
    Public Function CreateCourse(ByVal oPList As TTParticipantList, Optional ByVal MakeEmpty As Boolean = False) As TTCourse
        Dim i As Integer
        oPList = oPList.MakeCopy
        If oPList.GUID = Guid.Empty Then oPList.GUID = Guid.NewGuid
        For i = 0 To oMasterCourseList.Count - 1
            If oMasterCourseList(i).CourseID = oPList.GUID Then
                If CYVIRO.DradaVan.ShowForm("A Participant List with the same identifier already exists. Would you like to create a separate Participant List?", MsgBoxStyle.YesNo, "Pre-Existing Participant List", Nothing) = DialogResult.Yes Then
                    oPList.GUID = Guid.NewGuid
                Else : Return Nothing
                End If
            End If
        Next
        Dim oCourse As New TTCourse

        oPList.Name = GetUniqueCourseName(oPList.Name)
        oCourse._Name = oPList.Name
        oCourse._CourseID = oPList.GUID
        If oCourse._CourseID = Guid.Empty Then
            oCourse._CourseID = Guid.NewGuid
            oPList.GUID = oCourse._CourseID
        End If
        oCourse._DateCreated = Now
        oCourse.oMasterList = oPList
        oCourse.UpdateLMSInfo("", oPList.LMSSource)

        ' Participants with no info, no devices and an empty ID move to the unassigned list; the
        ' others stay and receive a generated ID if theirs is empty. The counter i advances only
        ' for a kept participant, because Remove takes the current one out of oMasterList and the
        ' next participant shifts into index i.
        If Not MakeEmpty Then
            Dim oToAdd As TTParticipant
            Dim oToRemove As TTParticipant
            i = 0
            While i < oCourse.oMasterList.Count
                oToRemove = oCourse.oMasterList.Participants(i)
                If Not oToRemove.HasInfo AndAlso oToRemove.DeviceCount = 0 AndAlso oToRemove.ID = "" Then
                    oToAdd = oCourse.oUnassigned.AddParticipant
                    oToRemove.CopyInfoTo(oToAdd, False)
                    oToRemove.Remove()
                Else
                    If oToRemove.ID = "" Then oToRemove.ID = ShowGUID(Guid.NewGuid)
                    i += 1
                End If
            End While
        Else : oCourse.oMasterList.Clear()
        End If

        Dim oCourseInfo As New TTCourseInfo
        oCourse._CourseInfo = oCourseInfo
        oCourse.UpdateInfo()
        oMasterCourseList.Add(oCourseInfo)
        oAllCourses.Add(oCourseInfo)
        ' The new course joins the active view only when no filter is set. It is re-sorted by name
        ' directly, which raises no ActiveSetChanged event.
        If _Filter = "" Then
            oActiveCourses.Add(oCourseInfo)
            oActiveCourses.Sort(New RepositoryCourseSort(RepositorySortType.ByName))
        End If

        ' Writes the course's own file and then RepositoryList.xml so that the new course survives
        ' a restart.
        oCourse.SaveFile()
        SaveCourses()

        Return oCourse
    End Function

    ''' <summary>
    ''' Special courses are refused. Sessions are taken one at a time from index 0, so the loop ends
    ''' once RemoveSession has dropped them all. bMoveSessions takes priority over bDeleteSessions.
    ''' Sessions with type -1 or with no loadable session object are dropped without being moved or
    ''' recycled.
    ''' </summary>
    Public Sub RemoveCourse(ByVal oCourse As TTCourseInfo, ByVal bMoveSessions As Boolean, ByVal bDeleteSessions As Boolean)
        If oCourse.IsSpecialCourse Then Exit Sub
        While oCourse.SessionCount > 0
            Dim oSessionInfo As TTSessionInfo = oCourse.Session(0)
            Dim oRepositoryFile As TTRepositoryFile = FindRepositoryFileByGUID(oSessionInfo.RepositoryID)
            If Not CInt(oSessionInfo.SessionType) = -1 Then
                Dim oSession As TTSession = oSessionInfo.Session
                If Not oSession Is Nothing Then
                    oCourse.RemoveSession(oSessionInfo)
                    If bMoveSessions Then
                        oAuto.AddSession(oSession)
                    ElseIf bDeleteSessions Then
                        If oRepositoryFile IsNot Nothing Then oRepositoryFile.RecycleFile()
                    End If
                Else
                    oCourse.RemoveSession(oSessionInfo)
                End If
            Else
                oCourse.RemoveSession(oSessionInfo)
            End If
        End While
        oMasterCourseList.Remove(oCourse)
        oAllCourses.Remove(oCourse)
        oActiveCourses.Remove(oCourse)
        ' Removes the course's own XML file, named by its GUID, and then saves both catalogues.
        File.Delete(m_oRepositoryDataDirectory + "\" + ShowGUID(oCourse._CourseID) + ".xml")
        Save()
    End Sub

    ''' <summary>
    ''' Writes RepositoryList.xml as &lt;repository&gt; containing &lt;courses&gt; with the ordinary
    ''' courses, followed by one element per special course. The element names must match the Case
    ''' labels in LoadData. Auto and Anonymous are written unconditionally, so LoadData must have
    ''' created them first. The same .updated/.backup swap as SaveFileList is used.
    ''' </summary>
    Friend Sub SaveCourses()
        Dim oSettings As New XmlWriterSettings
        Dim oDataStream As MemoryStream
        oDataStream = New MemoryStream
        oSettings.Indent = True
        oSettings.IndentChars = Space(4)
        oSettings.Encoding = System.Text.Encoding.UTF8
        Dim oWriter As XmlWriter = XmlWriter.Create(oDataStream, oSettings)

        Dim data() As Byte

        oWriter.WriteStartDocument()
        oWriter.WriteStartElement("repository")

        oWriter.WriteStartElement("courses")
        For Each oCourse As TTCourseInfo In oMasterCourseList
            oCourse.Save(oWriter)
        Next
        oWriter.WriteEndElement()


        oAuto.SaveSpecial(oWriter, "auto")
        oAnonymous.SaveSpecial(oWriter, "anonymous")
        If Not oMerged Is Nothing Then oMerged.SaveSpecial(oWriter, "merged")
        If Not oSimulated Is Nothing Then oSimulated.SaveSpecial(oWriter, "simulated")
        If Not oAcuity Is Nothing Then oAcuity.SaveSpecial(oWriter, "acuity")
        oWriter.WriteEndElement()

        oWriter.WriteEndDocument()
        oWriter.Flush()

        ' Sizes the buffer to the number of bytes written, the same way as in SaveFileList.
        ReDim data(CInt(oDataStream.Position - 1))
        oDataStream.Position = 0
        oDataStream.Read(data, 0, data.Length)
        If File.Exists(m_oRepositoryDataDirectory & "RepositoryList.xml.updated") Then
            File.Delete(m_oRepositoryDataDirectory & "RepositoryList.xml.updated")
        End If
        File.WriteAllBytes(m_oRepositoryDataDirectory & "RepositoryList.xml.updated", data)
        If File.Exists(m_oRepositoryDataDirectory & "RepositoryList.xml") Then
            File.Move(m_oRepositoryDataDirectory & "RepositoryList.xml", m_oRepositoryDataDirectory & "RepositoryList.xml.backup")
        End If
        File.Move(m_oRepositoryDataDirectory & "RepositoryList.xml.updated", m_oRepositoryDataDirectory & "RepositoryList.xml")
        File.Delete(m_oRepositoryDataDirectory & "RepositoryList.xml.backup")

        oDataStream.Close()
    End Sub

    ''' <summary>
    ''' Clears the tags and both course lists, then reads RepositoryList.xml when it exists. Any
    ''' special course the file lacks is created empty, and every special course gets a fixed
    ''' display name and is added to oAllCourses. LoadUpdates runs last so that any queued updates
    ''' are available to ProcessUpdates.
    ''' </summary>
    Public Sub LoadData()
        oTags.Clear()
        oAllCourses.Clear()
        oMasterCourseList.Clear()
        If File.Exists(m_oRepositoryDataDirectory + "RepositoryList.xml") Then
            Dim oStream As FileStream = File.OpenRead(m_oRepositoryDataDirectory + "RepositoryList.xml")
            Dim oReader As XmlReader = XmlReader.Create(oStream)

            ' Skips to the <repository> element the same way LoadFileList finds <sessionfiles>.
            ' The Read on the next line then steps onto its first child.
            While Not oReader.Name = "repository" AndAlso Not oReader.EOF
                If oReader.NodeType = XmlNodeType.Element Then
                    oReader.ReadOuterXml()
                Else
                    oReader.Read()
                End If
            End While
            oReader.Read()

            While Not oReader.EOF AndAlso oReader.NodeType <> XmlNodeType.EndElement AndAlso oReader.Name <> "repository"
                Dim oCourseInfo As TTCourseInfo
                Select Case oReader.Name
                    Case "courses"
                        If Not oReader.IsEmptyElement Then
                            oReader.Read()
                            While oReader.NodeType <> XmlNodeType.EndElement AndAlso oReader.Name <> "courses"
                                Select Case oReader.Name
                                    Case "course"
                                        oCourseInfo = New TTCourseInfo
                                        oCourseInfo.Load(oReader)
                                        oMasterCourseList.Add(oCourseInfo)
                                        oAllCourses.Add(oCourseInfo)
                                    Case Else : DestroyUnknownNode(oReader)
                                End Select
                                EatWhiteSpace(oReader)
                            End While
                        End If
                        ' Moves past </courses>, or past an empty <courses/> element, before the
                        ' outer loop reads the next sibling.
                        oReader.Read()
                    Case "auto"
                        oAuto = New TTCourseInfo
                        oAuto.LoadSpecial(oReader)
                    Case "anonymous"
                        oAnonymous = New TTCourseInfo
                        oAnonymous.LoadSpecial(oReader)
                    Case "merged"
                        oMerged = New TTCourseInfo
                        oMerged.LoadSpecial(oReader)
                    Case "simulated"
                        oSimulated = New TTCourseInfo
                        oSimulated.LoadSpecial(oReader)
                    Case "acuity"
                        oAcuity = New TTCourseInfo
                        oAcuity.LoadSpecial(oReader)
                    Case Else : DestroyUnknownNode(oReader)
                End Select
                EatWhiteSpace(oReader)
            End While

            oStream.Close()
        End If

        ' Special courses are not reset at the start of this method. A repeated call with no file
        ' therefore keeps the previous objects, and these checks only create ones that are still
        ' missing.
        If oAuto Is Nothing Then oAuto = New TTCourseInfo
        oAllCourses.Add(oAuto)
        oAuto._Name = "Auto"

        If oAnonymous Is Nothing Then oAnonymous = New TTCourseInfo
        oAllCourses.Add(oAnonymous)
        oAnonymous._Name = "Anonymous"

        If oMerged Is Nothing Then oMerged = New TTCourseInfo
        oMerged._Name = "Merged"
        oAllCourses.Add(oMerged)

        If oSimulated Is Nothing Then oSimulated = New TTCourseInfo
        oSimulated._Name = "Simulated"
        oAllCourses.Add(oSimulated)

        If oAcuity Is Nothing Then oAcuity = New TTCourseInfo
        oAcuity._Name = "Acuity"
        oAllCourses.Add(oAcuity)
        LoadUpdates()
    End Sub

    ''' <summary>
    ''' Returns the live list. CreateActiveSet and CreateCourse modify it in place, so enumerating
    ''' it while either runs throws.
    ''' </summary>
    Public ReadOnly Property ActiveCourses() As IEnumerable(Of TTCourseInfo)
        Get
            Return oActiveCourses
        End Get
    End Property

    Public ReadOnly Property ActiveCourse(ByVal Index As Integer) As TTCourseInfo
        Get
            Return oActiveCourses(Index)
        End Get
    End Property

    Public ReadOnly Property ActiveCourseCount() As Integer
        Get
            Return oActiveCourses.Count
        End Get
    End Property

    Public ReadOnly Property Courses() As IEnumerable(Of TTCourseInfo)
        Get
            Return oMasterCourseList
        End Get
    End Property

    Public ReadOnly Property AllCourses() As IEnumerable(Of TTCourseInfo)
        Get
            Return oAllCourses
        End Get
    End Property
    Public ReadOnly Property Course(ByVal Index As Integer) As TTCourseInfo
        Get
            Return oMasterCourseList(Index)
        End Get
    End Property

    Public ReadOnly Property CourseCount() As Integer
        Get
            Return oMasterCourseList.Count
        End Get
    End Property

    ''' <summary>
    ''' Deletes session-extension files in the backup folder last written before PreserveDate. The
    ''' extension match is case-sensitive. A file that fails to delete stays in the list and i moves
    ''' past it; a deleted one is removed so the next file slides into index i, and the loop ends
    ''' once every item is deleted or skipped.
    ''' </summary>
    Public Sub DeleteBackupData(ByVal PreserveDate As DateTime)
        Dim oItems As New List(Of FileInfo)
        For Each sBackup As String In Directory.GetFiles(RepositoryBackupDirectory)
            Dim oFile As New FileInfo(sBackup)
            If oFile.LastWriteTime < PreserveDate AndAlso sBackup.EndsWith(kSessionExt) Then oItems.Add(oFile)
        Next

        Dim i As Integer = 0
        While oItems.Count > i
            Try
                oItems(i).Delete()
                oItems.RemoveAt(i)
            Catch
                'Shoot! Can't delete the file. Maybe it's read only or some other permissions issue.
                'Don't do anything about it this time.
                i += 1
            End Try
        End While
    End Sub

#Region "Save/Load Methods"
    ''' <summary>
    ''' The filter strings use the file-dialog "description|pattern" format. The extension constants
    ''' are also used to validate file names before loading and saving.
    ''' </summary>
    Public Const kSessionFilter As String = "Session File (*.tpzx)|*.tpzx"
    Public Const kSessionExt As String = ".tpzx"

    'Participant List Files
    Public Const kPListFilter As String = "Participant List File (*.tplx)|*.tplx"
    Public Const kPListExt As String = ".tplx"

    'Question List Files
    Public Const kQListFilter As String = "Question List File (*.tpqx)|*.tpqx"
    Public Const kQListExt As String = ".tpqx"

    'Participant List Template Files
    Public Const kPListTemplateFilter As String = "Participant List Template File (*.tptx)|*.tptx"
    Public Const kPListTemplateExt As String = ".tptx"

    Public Const kStandardsExt As String = ".tps"

    ''' <summary>
    ''' Writes a timestamped copy of the session into the backup folder. The slashes and colons of
    ''' the short date and time are replaced because they are not allowed in file names. If the name
    ''' is taken, it tries Base_2, then Base_3 and so on. Any exception returns False without a
    ''' message; otherwise the result comes from WriteZipAndClose.
    ''' </summary>
    Public Function SaveBackupSessionFile(ByVal oSession As TTSession, ByVal oMetadata As TTSessionMetaData) As Boolean
        Dim data() As Byte
        Dim oStream As MemoryStream
        Dim oZip As Zip
        Dim bRet As Boolean = False

        Dim sFilename As String
        Dim Dupes As Integer = 1
        sFilename = kSessionExt
        Dim sBaseName As String = RepositoryBackupDirectory + "Backup Session " + Now.ToShortDateString.Replace("/", "-") + " " + Now.ToShortTimeString.Replace(":", "-")

        While File.Exists(sBaseName + sFilename)
            Dupes += 1
            sFilename = "_" + CStr(Dupes) + kSessionExt
        End While

        sFilename = sBaseName + sFilename
        Try
            oStream = oSession.Save
            ' Copies Position bytes from the start of the stream, which relies on Save leaving the
            ' stream positioned at the end of its data.
            ReDim data(CInt(oStream.Position - 1))
            oStream.Position = 0
            oStream.Read(data, 0, data.Length)
            File.WriteAllBytes(oSession.WorkingDirectory + "TTSession.xml", data)
            oStream.Close()

            ' Removes files that older formats or previous saves may have left in the working
            ' folder. This matters because LoadSessionFile reads TTSession.dat as a repository ID
            ' that would override the metadata's ID.
            DeleteIfExists(oSession.WorkingDirectory + "TPSession.xml")
            DeleteIfExists(oSession.WorkingDirectory + "TTSession.dat")
            DeleteIfExists(oSession.WorkingDirectory + "Metadata.xml")
            If Not oMetadata Is Nothing Then oMetadata.SaveFile(oSession.WorkingDirectory + "Metadata.xml")
            oZip = New Zip
            oZip.UnlockComponent("YOUR_CHILKAT_ZIP_UNLOCK_CODE")
            oZip.NewZip(sFilename)
            ' Archives the whole working folder recursively, so anything left in it ends up in the
            ' session file.
            oZip.AppendFiles(oSession.WorkingDirectory + "*.*", True)
            bRet = oZip.WriteZipAndClose
            oSession.Clean()
        Catch ex As Exception
            Return False
        End Try

        Return bRet

    End Function

    ''' <summary>
    ''' Appends the session extension if it is missing, writes TTSession.xml and optional
    ''' Metadata.xml into the working folder, and zips the folder to sFilename. FileName is updated
    ''' and the file is optionally queued for UpdateLater only when no exception occurs. Exceptions
    ''' and zip write failures are both shown to the user, and the method then returns False.
    ''' </summary>
    Public Function SaveSessionFile(ByVal oSession As TTSession, ByVal oMetadata As TTSessionMetaData, ByVal sFilename As String, Optional ByVal AddToUpdate As Boolean = False) As Boolean
        Dim data() As Byte
        Dim oStream As MemoryStream
        Dim oZip As Zip = Nothing
        Dim bRet As Boolean = False
        TTLog.LogMessage("Repository.SaveSessionFile", sFilename)
        Try
            If Not sFilename.EndsWith(kSessionExt, StringComparison.CurrentCultureIgnoreCase) Then sFilename += kSessionExt
            oStream = oSession.Save
            ReDim data(CInt(oStream.Position - 1))
            oStream.Position = 0
            oStream.Read(data, 0, data.Length)
            File.WriteAllBytes(oSession.WorkingDirectory + "TTSession.xml", data)
            oStream.Close()

            DeleteIfExists(oSession.WorkingDirectory + "TPSession.xml")
            DeleteIfExists(oSession.WorkingDirectory + "TTSession.dat")
            DeleteIfExists(oSession.WorkingDirectory + "Metadata.xml")
            If Not oMetadata Is Nothing Then oMetadata.SaveFile(oSession.WorkingDirectory + "Metadata.xml")
            oZip = New Zip
            oZip.UnlockComponent("YOUR_CHILKAT_ZIP_UNLOCK_CODE")
            oZip.NewZip(sFilename)
            oZip.AppendFiles(oSession.WorkingDirectory + "*.*", True)
            bRet = oZip.WriteZipAndClose
            oSession.Clean()
            oSession.FileName = sFilename
            If AddToUpdate Then UpdateLater(oSession.FileName)
        Catch ex As Exception
            CYVIRO.DradaVan.ShowForm(ex.Message, MsgBoxStyle.OkOnly, "Failed to Write Session", Nothing)
            Return False
        End Try
        ' WriteZipAndClose can report failure without throwing. Its LastErrorText is shown in that
        ' case and the method returns False.
        If Not bRet AndAlso Not oZip Is Nothing Then CYVIRO.DradaVan.ShowForm(oZip.LastErrorText, MsgBoxStyle.OkOnly, "Failed to Write Session", Nothing)
        Return bRet
    End Function

    ''' <summary>
    ''' Writes TTQuestionList.xml into the working folder, creating the folder if needed, and zips
    ''' the folder to sFilename without checking the extension. There is no Try, so exceptions reach
    ''' the caller. Otherwise it returns True once the archive step has run.
    ''' </summary>
    Public Function SaveQuestionListFile(ByVal oSession As TTSession, ByVal sFilename As String) As Boolean
        Dim data() As Byte
        Dim oStream As MemoryStream
        Dim oZip As Zip

        If Not Directory.Exists(oSession.WorkingDirectory) Then
            System.IO.Directory.CreateDirectory(oSession.WorkingDirectory)
        End If
        oStream = oSession.SaveQuestionList
        ReDim data(CInt(oStream.Position - 1))
        oStream.Position = 0
        oStream.Read(data, 0, data.Length)
        File.WriteAllBytes(oSession.WorkingDirectory + "TTQuestionList.xml", data)
        oStream.Close()

        DeleteIfExists(oSession.WorkingDirectory + "TPSession.xml")
        DeleteIfExists(oSession.WorkingDirectory + "TTSession.dat")
        DeleteIfExists(oSession.WorkingDirectory + "Metadata.xml")
        oZip = New Zip
        oZip.UnlockComponent("YOUR_CHILKAT_ZIP_UNLOCK_CODE")
        oZip.NewZip(sFilename)
        oZip.AppendFiles(oSession.WorkingDirectory + "*.*", True)
        oZip.WriteZipAndClose()
        oSession.Clean()
        Return True
    End Function


    ''' <summary>
    ''' Accepts .tpzx, .tpqx and .tpq files. The working folder is emptied and recreated before
    ''' extraction, and the archive must contain TTQuestionList.xml. Any exception closes the stream
    ''' and the archive and returns Nothing. A missing name becomes "", and any other name is
    ''' trimmed.
    ''' </summary>
    Public Function LoadQuestionListFile(ByVal sFile As String, ByVal WorkingPath As String, Optional ByVal AllowAnonymousQuestions As Boolean = True) As TTSession
        Dim oStream As FileStream = Nothing
        Dim oZip As Zip = Nothing
        Dim oSession As TTSession

        Try
            If Not sFile.EndsWith(kSessionExt, StringComparison.CurrentCultureIgnoreCase) AndAlso _
                Not sFile.EndsWith(kQListExt, StringComparison.CurrentCultureIgnoreCase) AndAlso Not sFile.EndsWith(".tpq", StringComparison.CurrentCultureIgnoreCase) Then Return Nothing
            DeleteIfExists(WorkingPath)
            Directory.CreateDirectory(WorkingPath)
            oZip = New Zip
            oZip.UnlockComponent("YOUR_CHILKAT_ZIP_UNLOCK_CODE")
            oZip.OpenZip(sFile)
            ' Extraction happens only after every entry is confirmed to land inside WorkingPath.
            If Not ZipEntriesWithin(oZip, WorkingPath) Then
                oZip.CloseZip()
                Return Nothing
            End If
            oZip.Extract(WorkingPath)
            oZip.CloseZip()

            oSession = New TTSession(TTSessionType.QuestionList)
            oStream = New FileStream(WorkingPath + "TTQuestionList.xml", FileMode.Open, FileAccess.Read)
            oSession.LoadQuestionList(oStream, Nothing, AllowAnonymousQuestions)
            oStream.Close()

            oSession.FileName = sFile
            oSession.WorkingDirectory = WorkingPath
            If oSession.Name Is Nothing Then
                oSession.Name = ""
            Else
                oSession.Name = Trim(oSession.Name)
            End If
        Catch ex As Exception
            If Not oStream Is Nothing Then oStream.Close()
            If Not oZip Is Nothing Then oZip.CloseZip()
            Return Nothing
        End Try

        Return oSession
    End Function


    ''' <summary>
    ''' Resolves each entry name against the folder with GetFullPath and requires the result to stay
    ''' under it, ignoring case. Example: with base C:\W\, the entry sub\a.xml gives C:\W\sub\a.xml
    ''' and passes, while ..\a.xml gives C:\a.xml and fails. Appending the separator before
    ''' StartsWith prevents a sibling such as C:\W2\ from matching C:\W\.
    ''' </summary>
    Private Function ZipEntriesWithin(ByVal oZip As Zip, ByVal sFolder As String) As Boolean
        Dim sBase As String = System.IO.Path.GetFullPath(sFolder)
        If Not sBase.EndsWith(System.IO.Path.DirectorySeparatorChar) Then sBase += System.IO.Path.DirectorySeparatorChar
        For i As Integer = 0 To oZip.NumEntries - 1
            Dim oEntry As ZipEntry = oZip.GetEntryByIndex(i)
            If oEntry Is Nothing Then Continue For
            ' Path.Combine returns a rooted entry name unchanged, so an absolute entry name is
            ' tested against the base as well.
            Dim sTarget As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(sBase, oEntry.FileName))
            If Not (sTarget + System.IO.Path.DirectorySeparatorChar).StartsWith(sBase, StringComparison.OrdinalIgnoreCase) Then Return False
        Next
        Return True
    End Function

    Public Function SaveSessionObject(ByVal oSession As TTSession) As Boolean
        Dim oZip As Zip = Nothing
        Try
            ' Only archives with the session extension are rewritten; any other name returns False
            ' without opening the file.
            If Not oSession.FileName.EndsWith(kSessionExt, StringComparison.CurrentCultureIgnoreCase) Then Return False
            oZip = New Zip
            oZip.UnlockComponent("YOUR_CHILKAT_ZIP_UNLOCK_CODE")
            oZip.OpenZip(oSession.FileName)

            ' Only the session and metadata entries are replaced inside the existing archive, and
            ' nothing is extracted to disk. False is returned when an exception is caught.
            Dim oEntry As ZipEntry = oZip.FirstMatchingEntry("ttsession.xml")
            ' If the archive has no ttsession.xml entry, oEntry is Nothing and the resulting
            ' exception makes the method return False.
            oEntry.ReplaceData(oSession.Save.ToArray)

            If Not oSession.MetaData Is Nothing Then
                ' If the archive has no metadata.xml entry, the same exception path applies and
                ' the session data replaced above is not written out.
                oEntry = oZip.FirstMatchingEntry("metadata.xml")
                Dim oTmpStream As New MemoryStream
                Dim oSettings As New XmlWriterSettings
                oSettings.Indent = True
                oSettings.IndentChars = Space(4)
                oSettings.Encoding = System.Text.Encoding.UTF8
                Dim oWriter As XmlWriter = XmlWriter.Create(oTmpStream, oSettings)
                oWriter.WriteStartDocument()
                oSession.MetaData.Save(oWriter)
                oWriter.WriteEndDocument()
                oWriter.Flush()
                oEntry.ReplaceData(oTmpStream.ToArray)
            End If
            oZip.WriteZipAndClose()
        Catch ex As Exception
            If Not oZip Is Nothing Then oZip.CloseZip()
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Reads ttsession.xml straight from the archive into memory without extracting anything, and
    ''' attaches the caller's metadata. FileName and WorkingDirectory are not set. If the archive
    ''' lacks ttsession.xml, the returned session is left unloaded.
    ''' </summary>
    Public Function LoadSessionObject(ByVal sFile As String, ByVal oMetaData As TTSessionMetaData) As TTSession
        Dim oZip As Zip
        Dim oSession As TTSession = Nothing
        Try
            If Not sFile.EndsWith(kSessionExt, StringComparison.CurrentCultureIgnoreCase) Then Return Nothing

            oZip = New Zip
            oZip.UnlockComponent("YOUR_CHILKAT_ZIP_UNLOCK_CODE")
            oZip.OpenZip(sFile)

            oSession = New TTSession(TTSessionType.Unknown)
            Dim oEntry As ZipEntry = oZip.FirstMatchingEntry("ttsession.xml")
            If Not oEntry Is Nothing Then
                Dim data() As Byte = oEntry.Inflate
                oSession.Load(New MemoryStream(data), Nothing)
            End If

            oEntry = oZip.FirstMatchingEntry("metadata.xml")
            oSession.MetaData = oMetaData
            oZip.CloseZip()
        Catch ex As Exception
            Return Nothing
        End Try
        Return oSession
    End Function

    ''' <summary>
    ''' Unpacks the archive into a freshly recreated WorkingPath and loads TTSession.xml from it.
    ''' Metadata comes from the caller when one is passed. Otherwise Metadata.xml is loaded if
    ''' present, and its GUID becomes the session's RepositoryID. A TTSession.dat file, when
    ''' present, overrides that ID. Any exception returns Nothing after closing the stream and
    ''' archive.
    ''' </summary>
    Public Function LoadSessionFile(ByVal sFile As String, ByVal WorkingPath As String, Optional ByVal oMetaData As TTSessionMetaData = Nothing) As TTSession
        Dim oStream As FileStream = Nothing
        Dim oZip As Zip = Nothing
        Dim oSession As TTSession = Nothing

        Try
            If Not sFile.EndsWith(kSessionExt, StringComparison.CurrentCultureIgnoreCase) Then Return Nothing
            DeleteIfExists(WorkingPath)
            Directory.CreateDirectory(WorkingPath)
            oZip = New Zip
            oZip.UnlockComponent("YOUR_CHILKAT_ZIP_UNLOCK_CODE")
            oZip.OpenZip(sFile)
            If Not ZipEntriesWithin(oZip, WorkingPath) Then
                oZip.CloseZip()
                Return Nothing
            End If
            oZip.Extract(WorkingPath)
            oZip.CloseZip()

            oSession = New TTSession(TTSessionType.Unknown)
            oStream = New FileStream(WorkingPath + "TTSession.xml", FileMode.Open, FileAccess.Read)
            oSession.Load(oStream, Nothing)
            oStream.Close()

            If oMetaData Is Nothing AndAlso File.Exists(WorkingPath & "Metadata.xml") Then
                oMetaData = New TTSessionMetaData
                oStream = New FileStream(WorkingPath + "Metadata.xml", FileMode.Open, FileAccess.Read)
                oMetaData.LoadFile(oStream)
                oSession.RepositoryID = oMetaData.RepositoryGUID
                oSession.MetaData = oMetaData
                oStream.Close()
            Else
                oSession.MetaData = oMetaData
            End If

            ' TTSession.dat holds a GUID as ASCII text. Text that is not a valid GUID makes New
            ' Guid throw, and the method then returns Nothing.
            If File.Exists(WorkingPath + "TTSession.dat") Then oSession.RepositoryID = New Guid(System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(WorkingPath + "TTSession.dat")))

            oSession.FileName = sFile
            oSession.WorkingDirectory = WorkingPath
            ' A session without a stored name falls back to PlainFileName; any other name is
            ' trimmed.
            If oSession.Name Is Nothing OrElse oSession.Name.Length = 0 Then
                oSession.Name = oSession.PlainFileName
            Else
                oSession.Name = Trim(oSession.Name)
            End If
        Catch ex As Exception
            If Not oStream Is Nothing Then oStream.Close()
            If Not oZip Is Nothing Then oZip.CloseZip()
            Return Nothing
        End Try

        Return oSession
    End Function

    ''' <summary>
    ''' Rebuilds the template list from QuestionListTemplates.xml, using the same skip-to-root loop
    ''' as the catalogue loaders. A failure part-way through shows a message box and leaves the
    ''' templates loaded so far in the list.
    ''' </summary>
    Public Sub LoadQuestionListTemplates()
        oQuestionListTemplates.Clear()
        Try
            If File.Exists(QuestionListTemplatesDirectory + "QuestionListTemplates.xml") Then
                Dim oReader As XmlReader = XmlReader.Create(QuestionListTemplatesDirectory + "QuestionListTemplates.xml")
                While Not oReader.Name = "questionlisttemplates" AndAlso Not oReader.EOF
                    If oReader.NodeType = XmlNodeType.Element Then
                        oReader.ReadOuterXml()
                    Else
                        oReader.Read()
                    End If
                End While
                oReader.Read()
                While Not oReader.EOF AndAlso Not oReader.NodeType = XmlNodeType.EndElement AndAlso Not oReader.Name = "questionlisttemplates"
                    Dim oTemplate As TTQuestionListTemplate
                    Select Case oReader.Name
                        Case "questionlisttemplate"
                            oTemplate = New TTQuestionListTemplate
                            oTemplate.Load(oReader)
                            oQuestionListTemplates.Add(oTemplate)
                        Case Else
                            DestroyUnknownNode(oReader)
                    End Select
                    EatWhiteSpace(oReader)
                End While
                oReader.Close()
            End If
        Catch ex As Exception
            MsgBox("Failed to load templates: " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' An empty list deletes the templates file rather than writing an empty root. Otherwise it
    ''' creates the folder if needed and writes through the same .updated/.backup swap. Any failure
    ''' is reported in a message box and not rethrown.
    ''' </summary>
    Public Sub SaveQuestionListTemplates()
        Try
            If oQuestionListTemplates.Count < 1 Then
                If File.Exists(QuestionListTemplatesDirectory & "\QuestionListTemplates.xml") Then
                    File.Delete(QuestionListTemplatesDirectory & "\QuestionListTemplates.xml")
                End If
                Exit Sub
            End If
            Dim oSettings As New XmlWriterSettings
            Dim data() As Byte
            Dim oDataStream As New MemoryStream
            oSettings.Indent = True
            oSettings.IndentChars = Space(4)
            oSettings.Encoding = System.Text.Encoding.UTF8

            Dim oWriter As XmlWriter = XmlWriter.Create(oDataStream, oSettings)

            ' The document is marked standalone. No WriteEndDocument call follows; WriteEndElement
            ' closes the only open element before Flush.
            oWriter.WriteStartDocument(True)
            oWriter.WriteStartElement("questionlisttemplates")


            For Each oTemplate As TTQuestionListTemplate In oQuestionListTemplates
                oTemplate.Save(oWriter, True)
            Next
            oWriter.WriteEndElement()

            oWriter.Flush()

            ReDim data(CInt(oDataStream.Position - 1))
            oDataStream.Position = 0
            oDataStream.Read(data, 0, data.Length)
            If Not Directory.Exists(m_oQuestionListTemplatesDirectory) Then Directory.CreateDirectory(m_oQuestionListTemplatesDirectory)
            If File.Exists(m_oQuestionListTemplatesDirectory & "\QuestionListTemplates.xml" & ".updated") Then
                File.Delete(m_oQuestionListTemplatesDirectory & "\QuestionListTemplates.xml" & ".updated")
            End If
            File.WriteAllBytes(m_oQuestionListTemplatesDirectory & "\QuestionListTemplates.xml" & ".updated", data)
            If File.Exists(m_oQuestionListTemplatesDirectory & "\QuestionListTemplates.xml") Then
                File.Move(m_oQuestionListTemplatesDirectory & "\QuestionListTemplates.xml", m_oQuestionListTemplatesDirectory & "\QuestionListTemplates.xml" & ".backup")
            End If
            File.Move(m_oQuestionListTemplatesDirectory & "\QuestionListTemplates.xml" & ".updated", m_oQuestionListTemplatesDirectory & "\QuestionListTemplates.xml")
            File.Delete(m_oQuestionListTemplatesDirectory & "\QuestionListTemplates.xml" & ".backup")

            oDataStream.Close()
        Catch ex As Exception
            MsgBox("Failed to save templates: " & ex.Message)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Set by MakeDirty and cleared by Save and Load. Terminate writes the catalogues only when
    ''' this flag is set.
    ''' </summary>
    Private _IsDirty As Boolean = False
    Public Sub MakeDirty()
        _IsDirty = True
    End Sub
    Private Sub Clean()
        _IsDirty = False
    End Sub

    Public Sub ForceSave()
        Save()
    End Sub
    ''' <summary>
    ''' Creates the data folder and marks it hidden, then writes RepositoryFiles.xml followed by
    ''' RepositoryList.xml.
    ''' </summary>
    Private Sub Save()
        If Not Directory.Exists(m_oRepositoryDataDirectory) Then Directory.CreateDirectory(m_oRepositoryDataDirectory)
        Dim DirInfo As New DirectoryInfo(m_oRepositoryDataDirectory)
        DirInfo.Attributes = DirInfo.Attributes Or FileAttributes.Hidden


        SaveFileList()
        SaveCourses()
        Clean()
    End Sub

    ''' <summary>
    ''' Creates every folder the module writes into before reading anything. LoadFileList runs
    ''' before LoadData so that the file indexes exist when courses and updates are loaded.
    ''' </summary>
    Private Sub Load()
        If Not Directory.Exists(m_oRepositoryDataDirectory) Then Directory.CreateDirectory(m_oRepositoryDataDirectory)
        If Not Directory.Exists(m_oRepositoryDirectory) Then Directory.CreateDirectory(m_oRepositoryDirectory)
        If Not Directory.Exists(SessionDirectory) Then Directory.CreateDirectory(SessionDirectory)
        If Not Directory.Exists(m_oQuestionListDirectory) Then Directory.CreateDirectory(m_oQuestionListDirectory)
        If Not Directory.Exists(m_oRepositoryBackupDirectory) Then Directory.CreateDirectory(m_oRepositoryBackupDirectory)
        If Not Directory.Exists(m_oRepositoryWorkingSessionPath) Then Directory.CreateDirectory(m_oRepositoryWorkingSessionPath)
        If Not Directory.Exists(m_oRepositoryActiveSessionPath) Then Directory.CreateDirectory(m_oRepositoryActiveSessionPath)
        If Not Directory.Exists(m_oRepositoryWorkingQuestionListPath) Then Directory.CreateDirectory(m_oRepositoryWorkingQuestionListPath)
        If Not Directory.Exists(m_oSchemesDirectory) Then Directory.CreateDirectory(m_oSchemesDirectory)

        LoadFileList()
        LoadData()
        Clean()
    End Sub
    ''' <summary>
    ''' Must run before any active-set access. Unsort builds the first active set, and that relies
    ''' on LoadData having guaranteed all five special courses exist.
    ''' </summary>
    Public Sub Initialize()
        Load()
        Unsort()
    End Sub

    ''' <summary>
    ''' Saves only when something called MakeDirty since the last save or load, then removes the
    ''' reports temp folder.
    ''' </summary>
    Public Sub Terminate()
        If _IsDirty Then Save()
        DeleteIfExists(m_oReportsTempDirectory)
    End Sub

    ''' <summary>
    ''' Pushes the name held in oSessionInfo to the metadata of ordinary-course sessions and to the
    ''' loaded session object, then rewrites that session's archive. If the loaded session has
    ''' metadata of its own, that is renamed instead. A re-sort happens only for modes that the name
    ''' or modification date can affect, and the repository is marked dirty so Terminate saves it.
    ''' </summary>
    Friend Sub PropogateSessionInfo(ByVal oSessionInfo As TTSessionInfo)
        Dim oCourse As TTCourseInfo = Nothing
        Dim oMetadata As TTSessionMetaData = Nothing
        Dim oSession As TTSession = Nothing
        oCourse = oSessionInfo.Course
        If Not oSessionInfo.Course.IsSpecialCourse Then
            oMetadata = oSessionInfo.Metadata
            If Not oMetadata Is Nothing Then oMetadata.Name = oSessionInfo.Name
        End If
        oSession = oSessionInfo.Session
        If Not oSession Is Nothing Then
            oSession.Name = oSessionInfo.Name
            If oMetadata Is Nothing Then
                oMetadata = oSession.MetaData
                If Not oMetadata Is Nothing Then oMetadata.Name = oSessionInfo.Name
            End If
            SaveSessionFile(oSession, Nothing, oSession.FileName)
        End If

        If _Sort = RepositorySortType.ByName OrElse _Sort = RepositorySortType.ByDateModified Then SortActiveSet()
        MakeDirty()
    End Sub

    ''' <summary>
    ''' Re-roots the repository at the executable's grandparent folder. Example: C:\App\bin\app.exe
    ''' gives C:\App, so sessions land in C:\App\Sessions\. The working, active-session,
    ''' presentation, question-list and template folders stay under ApplicationData.
    ''' </summary>
    Public Sub SetRelativePaths()
        Dim oDirectory As String = Application.ExecutablePath
        oDirectory = oDirectory.Substring(0, oDirectory.LastIndexOf("\"))
        oDirectory = oDirectory.Substring(0, oDirectory.LastIndexOf("\"))

        m_oRepositoryDataDirectory = oDirectory + "\TTRepository\"
        m_oRepositoryDirectory = oDirectory + "\"
        m_oDEFAULTRepositoryDirectory = oDirectory + "\"
        m_oQuestionListDirectory = oDirectory + "\Content\"
        m_oRepositoryBackupDirectory = oDirectory + "\Backup Sessions\"
        m_oSchemesDirectory = oDirectory + "\Schemes\"
        Dim oDataDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TTRepository"
        Directory.CreateDirectory(oDataDirectory)
        m_oRepositoryActiveSessionPath = oDataDirectory + "\ActiveSession\"
        m_oRepositoryWorkingSessionPath = oDataDirectory + "\WorkingSession\"
        m_oRepositoryPresentationsPath = oDataDirectory + "\Presentations\"
        m_oRepositoryWorkingQuestionListPath = oDataDirectory + "\WorkingQuestionList\"
        m_oWorkingQuestionListImportPath = oDataDirectory + "\WorkingQuestionListImport\"
        m_oQuestionListTemplatesDirectory = oDataDirectory + "\QuestionListTemplates\"

        ' Keeps the "$" prefix used by SaveFileList and LoadFileList in step with the new default
        ' folder.
        SettingsBasedSessionsPath = m_oDEFAULTRepositoryDirectory + "Sessions\"

    End Sub

    ''' <summary>
    ''' Restores the per-user locations under MyDocuments and ApplicationData and resets the
    ''' Sessions prefix used for "$" paths.
    ''' </summary>
    Public Sub SetInstallPaths()
        m_oRepositoryDataDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TTRepository\"
        m_oRepositoryActiveSessionPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TTRepository\ActiveSession\"
        m_oRepositoryDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DraleZa 5\"
        m_oDEFAULTRepositoryDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DraleZa 5\"
        m_oQuestionListDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DraleZa 5\Question Lists\"
        m_oQuestionListTemplatesDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TTRepository\QuestionListTemplates\"
        m_oRepositoryBackupDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DraleZa 5\Backup Sessions\"
        m_oRepositoryWorkingSessionPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TTRepository\WorkingSession\"
        m_oRepositoryPresentationsPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TTRepository\Presentations\"
        m_oRepositoryWorkingQuestionListPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TTRepository\WorkingQuestionList\"
        m_oWorkingQuestionListImportPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TTRepository\WorkingQuestionListImport\"
        m_oSchemesDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DraleZa 5\Schemes\"

        SettingsBasedSessionsPath = m_oDEFAULTRepositoryDirectory + "Sessions\"


    End Sub


    ''' <summary>
    ''' Holds the Sessions folder behind the "$" prefix in the file catalogue. It stays "" until
    ''' SetRelativePaths, SetInstallPaths, IsSettingsPathValid or ChangeSavePath assigns it, so it
    ''' should be set before LoadFileList or SaveFileList runs.
    ''' </summary>
    Private SettingsBasedSessionsPath As String = ""
    ''' <summary>
    ''' Sets SettingsBasedSessionsPath from the argument before testing it, so the prefix changes
    ''' even when the method returns False. Writability is tested by writing and deleting a file
    ''' with a GUID name, which cannot collide with a user file.
    ''' </summary>
    Public Function IsSettingsPathValid(ByVal Path As String) As Boolean
        Dim sTestFile As String = ShowGUID(Guid.NewGuid) + ".tst"
        Dim sDirectory As String = Path
        If Not sDirectory.EndsWith("\") Then sDirectory = sDirectory + "\"

        SettingsBasedSessionsPath = sDirectory + "Sessions\"

        If Directory.Exists(sDirectory) Then
            Try
                If File.Exists(sDirectory + sTestFile) Then File.Delete(sDirectory + sTestFile)
                File.WriteAllText(sDirectory + sTestFile, "test")
                File.Delete(sDirectory + sTestFile)
            Catch ex As Exception
                Return False
            End Try
        Else : Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' A path equal to the current one (compared after adding a trailing backslash) changes nothing
    ''' and raises no event. Any other path moves the sessions, content, backup and schemes folders
    ''' beneath it, creates them, and raises DefaultSaveLocationChanged.
    ''' </summary>
    Public Sub ChangeSavePath(ByVal Path As String)
        Dim sDirectory As String = Path
        If Not sDirectory.EndsWith("\") Then sDirectory = sDirectory + "\"
        If sDirectory = m_oRepositoryDirectory Then
            m_oRepositoryDirectory = sDirectory
            Exit Sub
        End If

        m_oRepositoryDirectory = sDirectory
        SettingsBasedSessionsPath = sDirectory + "Sessions\"
        m_oQuestionListDirectory = m_oRepositoryDirectory + "Content\"
        m_oRepositoryBackupDirectory = m_oRepositoryDirectory + "Backup Sessions\"
        m_oSchemesDirectory = m_oRepositoryDirectory + "Schemes\"

        If Not Directory.Exists(m_oRepositoryDirectory) Then Directory.CreateDirectory(m_oRepositoryDirectory)
        If Not Directory.Exists(m_oRepositoryDirectory + "Sessions\") Then Directory.CreateDirectory(m_oRepositoryDirectory + "Sessions\")
        If Not Directory.Exists(m_oQuestionListDirectory) Then Directory.CreateDirectory(m_oQuestionListDirectory)
        If Not Directory.Exists(m_oRepositoryBackupDirectory) Then Directory.CreateDirectory(m_oRepositoryBackupDirectory)
        If Not Directory.Exists(m_oSchemesDirectory) Then Directory.CreateDirectory(m_oSchemesDirectory)

        RaiseEvent DefaultSaveLocationChanged()
    End Sub

    ''' <summary>
    ''' Returns the first failing check, either existence or then read-only status, or PathOK when
    ''' both pass.
    ''' </summary>
    Public Function VerifyFile(ByVal sFile As String) As PathMsg
        Dim ret As PathMsg
        ret = CheckFileExists(sFile)
        If Not ret = PathMsg.PathOK Then Return ret
        ret = CheckFileReadOnly(sFile)
        If Not ret = PathMsg.PathOK Then Return ret
        Return PathMsg.PathOK

    End Function
    ''' <summary>
    ''' A missing folder is created, and the read-only check alone then decides the result. The
    ''' existence result is overwritten.
    ''' </summary>
    Public Function VerifyFolder(ByVal sPath As String) As PathMsg
        Dim ret As PathMsg
        ret = CheckFolderExists(sPath)
        If ret = PathMsg.DirectoryNotFound Then If Not Directory.Exists(sPath) Then Directory.CreateDirectory(sPath)
        ret = CheckFolderReadOnly(sPath)
        If Not ret = PathMsg.PathOK Then Return ret
        Return PathMsg.PathOK

    End Function
    ''' <summary>
    ''' True when the string contains any character that Path reports as invalid in a path;
    ''' FilenameHasInvalidChars applies the stricter file-name set.
    ''' </summary>
    Public Function PathHasInvalidChars(ByVal CurString As String) As Boolean
        If CurString.IndexOfAny(System.IO.Path.GetInvalidPathChars) = -1 Then
            Return False
        Else : Return True
        End If
    End Function
    Public Function FilenameHasInvalidChars(ByVal CurString As String) As Boolean
        If CurString.IndexOfAny(System.IO.Path.GetInvalidFileNameChars) = -1 Then
            Return False
        Else : Return True
        End If
    End Function

    ''' <summary>
    ''' Holds paths of session files waiting to be re-read into the repository. It is mirrored to
    ''' updates.txt in the repository folder so the queue survives a restart, and ProcessUpdates
    ''' empties it.
    ''' </summary>
    Private oUpdateList As New List(Of String)
    ''' <summary>
    ''' Rewrites updates.txt with one path per line, and deletes the file when the queue is empty.
    ''' </summary>
    Private Sub SaveUpdates()
        Dim sUpdates As String = ""
        For Each sPath As String In oUpdateList
            sUpdates += sPath + vbCrLf
        Next
        DeleteIfExists(m_oRepositoryDirectory + "updates.txt")
        If Not sUpdates = "" Then
            File.WriteAllText(m_oRepositoryDirectory + "updates.txt", sUpdates)
        End If
    End Sub
    ''' <summary>
    ''' Lines of zero or one character are skipped, which drops blank lines. Entries are appended to
    ''' whatever the queue already holds.
    ''' </summary>
    Private Sub LoadUpdates()
        Dim sUpdates() As String = Nothing
        If File.Exists(m_oRepositoryDirectory + "updates.txt") Then
            sUpdates = File.ReadAllLines(m_oRepositoryDirectory + "updates.txt")
            For Each sPath As String In sUpdates
                If sPath.Length > 1 Then oUpdateList.Add(sPath)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Queues only names ending in the session extension, matched case-sensitively. Re-queuing a
    ''' path moves it to the end, and the file is rewritten on every call.
    ''' </summary>
    Public Sub UpdateLater(ByVal sFilename As String)
        If sFilename.EndsWith(kSessionExt) Then
            If oUpdateList.Contains(sFilename) Then oUpdateList.Remove(sFilename)
            oUpdateList.Add(sFilename)
        End If
        SaveUpdates()
    End Sub
    ''' <summary>
    ''' Loads the file into the shared working folder and reconciles it at once. It returns Nothing
    ''' if the file cannot be loaded.
    ''' </summary>
    Public Function UpdateNow(ByVal sFilename As String) As TTSessionInfo
        Dim oSession As TTSession = LoadSessionFile(sFilename, WorkingSessionPath)
        If Not oSession Is Nothing Then Return UpdateSession(oSession)
        Return Nothing
    End Function
    ''' <summary>
    ''' Reloads each queued file that exists on disk and is either already catalogued or under
    ''' SessionDirectory (a case-sensitive prefix match). It returns the info of the last file that
    ''' reconciled successfully. The queue and updates.txt are cleared even for files that were
    ''' skipped.
    ''' </summary>
    Public Function ProcessUpdates() As TTSessionInfo
        Dim ProgID As Integer

        Dim ret As TTSessionInfo = Nothing
        Dim Selected As TTSessionInfo = Nothing
        Dim frm As CYVIRO.frmProgress = CYVIRO.frmProgress.GetForm()
        ProgID = frm.StartProgress("Loading Session(s)...", True)
        For Each sFile As String In oUpdateList
            If Not FindRepositoryFileByPath(sFile) Is Nothing OrElse sFile.StartsWith(SessionDirectory) Then
                If File.Exists(sFile) Then
                    Dim oSession As TTSession = LoadSessionFile(sFile, WorkingSessionPath)
                    If Not oSession Is Nothing Then
                        ret = UpdateSession(oSession)
                        If Not ret Is Nothing Then Selected = ret
                    End If
                End If
            End If
        Next
        oUpdateList.Clear()
        frm.StopProgress(ProgID)
        DeleteIfExists(m_oRepositoryDirectory + "updates.txt")
        ' Drops the returned info's reference to its loaded session object.
        If Not Selected Is Nothing Then Selected._Session = Nothing
        Return Selected
    End Function
    ''' <summary>
    ''' Reconciles a loaded session against the catalogue by its ID and by its path. Neither known
    ''' means a new file. ID known with a new path means a moved file, unless the ID's original file
    ''' still exists, which makes it a copy that gets a fresh ID. Path known with a new or different
    ''' ID frees or removes the old record and adds the session. Both matching the same record means
    ''' an in-place update.
    ''' </summary>
    Public Function UpdateSession(ByVal oSession As TTSession, Optional ByVal _Course As TTCourse = Nothing) As TTSessionInfo
        Dim oRepositoryFileByID As TTRepositoryFile
        Dim oRepositoryFileByPath As TTRepositoryFile
        Dim oCourseInfo As TTCourseInfo
        Dim oSessionInfo As TTSessionInfo = Nothing
        Dim MustAdd As Boolean = False

        oRepositoryFileByID = FindRepositoryFileByGUID(oSession.RepositoryID)
        oRepositoryFileByPath = FindRepositoryFileByPath(oSession.FileName)

        If oRepositoryFileByID Is Nothing AndAlso oRepositoryFileByPath Is Nothing Then
            MustAdd = True
        ElseIf oRepositoryFileByPath Is Nothing Then
            If File.Exists(oRepositoryFileByID.Path) Then
                'We've got a copy scenario. This file doesn't match it's repository file path, and it's
                'some other session's file that we've got
                oSession.RepositoryID = Guid.NewGuid
                MustAdd = True
            Else : ChangePath(oRepositoryFileByID, oSession.FileName)
            End If
        ElseIf oRepositoryFileByID Is Nothing Then
            ' If the record at this path still backs a session, only its path is detached so that
            ' session keeps its entry. Otherwise the stale record is removed before the new
            ' session is added.
            oSessionInfo = FindSessionInfoByRepositoryID(oRepositoryFileByPath.RepositoryID)
            If Not oSessionInfo Is Nothing Then
                ChangePath(oRepositoryFileByPath, "")
                MustAdd = True
            Else : oRepositoryFileByPath.Remove()
                MustAdd = True
            End If
        ElseIf Not oRepositoryFileByID Is oRepositoryFileByPath Then
            'Second "it's a copy" scenario -- it's another file we've
            'already got (in our repository), but we manually copied it
            'with someother file's repo id
            oSession.RepositoryID = Guid.NewGuid
            oSessionInfo = FindSessionInfoByRepositoryID(oRepositoryFileByPath.RepositoryID)
            If Not oSessionInfo Is Nothing Then
                ChangePath(oRepositoryFileByPath, "")
                MustAdd = True
            Else
                oRepositoryFileByPath.Remove()
                MustAdd = True
            End If
        Else
            MustAdd = False
        End If

        ' The target course is chosen in this order: Acuity source, Merged, Simulated, Anonymous,
        ' Auto list, then the participant list's course. An unknown list GUID creates an empty
        ' course, and CreateCourse keeps that non-empty, unused GUID so FindCourse finds the new
        ' course. A list with no GUID goes to Auto.
        If MustAdd Then
            If oSession.QuestionListSource("lmsname") = "Acuity" Then
                oCourseInfo = Acuity
            ElseIf oSession.Merged Then
                oCourseInfo = Merged
            ElseIf oSession.Simulated Then
                oCourseInfo = Simulated
            ElseIf oSession.IsAnonymous Then
                oCourseInfo = Anonymous
            ElseIf oSession.IsAutoList Then
                oCourseInfo = Auto
            ElseIf Not oSession.ParticipantList.GUID = Guid.Empty Then
                oCourseInfo = FindCourse(oSession.ParticipantList.GUID)
                If oCourseInfo Is Nothing Then
                    CreateCourse(oSession.ParticipantList, True)
                    oCourseInfo = FindCourse(oSession.ParticipantList.GUID)
                End If
            Else
                oCourseInfo = Auto
            End If

            Return oCourseInfo.AddSession(oSession)
        Else
            ' Without a course from the caller, the owning course is opened from the session's
            ' info. The session is applied through that course when there is one, and otherwise
            ' written straight onto the info.
            If _Course Is Nothing Then
                oSessionInfo = FindSessionInfoByRepositoryID(oSession.RepositoryID)
                If Not oSessionInfo Is Nothing Then _Course = oSessionInfo.Course.OpenCourse
            End If
            If Not _Course Is Nothing Then
                _Course.UpdateSession(oSession)
            ElseIf Not oSessionInfo Is Nothing Then
                oSessionInfo.UpdateFromSession(oSession, oSession.RepositoryID)
            End If
        End If

        Return oSessionInfo
    End Function

    ''' <summary>
    ''' Shows the same fixed message whatever the argument; the session info is not read.
    ''' </summary>
    Public Sub DisplayCorruptedSessionMessage(ByVal oSessionInfo As TTSessionInfo)
        CYVIRO.DradaVan.ShowForm("The selected file contains data that is not compatible with DraleZa and cannot be loaded.", MsgBoxStyle.OkOnly, "DraleZa", Nothing)

    End Sub
    Public Sub DisplayCorruptedFileMessage(ByVal sFile As String)
        CYVIRO.DradaVan.ShowForm("The selected file contains data that is not compatible with DraleZa and cannot be loaded.", MsgBoxStyle.OkOnly, "DraleZa", Nothing)
    End Sub

    ''' <summary>
    ''' Does nothing for a missing file; otherwise the file goes to the Recycle Bin through Recycle.
    ''' </summary>
    Public Sub RecycleFile(ByVal filePath As String)
        If Not File.Exists(filePath) Then Return
        Recycle(filePath)
    End Sub
    ''' <summary>
    ''' Does nothing for a missing folder; otherwise the folder goes to the Recycle Bin through
    ''' Recycle.
    ''' </summary>
    Public Sub RecycleDirectory(ByVal directoryPath As String)
        If Not Directory.Exists(directoryPath) Then Return
        Recycle(directoryPath)
    End Sub
    ''' <summary>
    ''' Sends a file or folder to the Recycle Bin through the shell. The shell's result code is
    ''' discarded and any exception is swallowed, so callers get no sign of failure.
    ''' </summary>
    Private Sub Recycle(ByVal path As String)
        Dim sfo As New SHFILEOPSTRUCT
        sfo.wFunc = FO_DELETE
        ' pFrom must end in two null characters. The marshalled string supplies one, and the
        ' appended vbNullChar supplies the second.
        sfo.pFrom = path & vbNullChar
        sfo.pTo = vbNullChar
        sfo.fFlags = FOF_ALLOWUNDO Or FOF_NOCONFIRMATION
        sfo.lpszProgressTitle = "Sending " + path + " to the Recycle Bin"
        Try
            SHFileOperation(sfo)
        Catch ex As Exception
        End Try
    End Sub

End Module
