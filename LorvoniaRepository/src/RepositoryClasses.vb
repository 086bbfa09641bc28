' Keeps the repository's record of a course and its sessions, a helper that lines up a manual
' session's grade entries with a course roster, and a record of one file tracked by the
' repository. TTCourseInfo holds two lists: every session in the course, and the ones shown as
' active. It reads and writes itself as a course element, or as a named special element, with a
' nested columns element, and loads the full TTCourse only on demand through OpenCourse. Changes
' made through it call Repository.MakeDirty, while removing a TTRepositoryFile takes it out of the
' shared file list and lookups and saves the file list at once.
Imports System.ComponentModel
Imports Lorvonia.TTSessionLibrary
Imports System.Xml
' TTCourseInfo is held internally by Repository
' It provides the list of courses and sessions within a course
Public Class TTCourseInfo
    Implements INotifyPropertyChanged

#Region "Declarations and Properties"
    Friend _CourseID As Guid
    Friend _Name As String
    Friend _DateCreated As Date
    Friend _DateModified As Date
    Friend _ParticipantCount As Integer = 0
    Friend _Description As String = ""

    Public ReadOnly Property CourseID() As Guid
        Get
            Return _CourseID
        End Get
    End Property
    Public ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property
    Public ReadOnly Property Description() As String
        Get
            Return _Description
        End Get
    End Property
    Public ReadOnly Property DateCreated() As Date
        Get
            Return _DateCreated
        End Get
    End Property
    Public ReadOnly Property Icon() As String
        Get
            ' The icon depends on how many active sessions the course shows, not on
            ' _ParticipantCount; a course with no active sessions gets the no-participants image.
            If ActiveSessionCount = 0 Then
                Return "/DraleZa;component/Resources/NoParticipantsIcon.png"
            Else
                Return "/DraleZa;component/Resources/ParticipantsIcon.png"
            End If
        End Get
    End Property
    Public ReadOnly Property DateCreatedShort() As String
        Get
            ' Special courses show an empty string here rather than a date; regular courses show
            ' the short date form of _DateCreated, and DateModifiedShort follows the same rule.
            If IsSpecialCourse Then
                Return ""
            Else
                Return _DateCreated.ToShortDateString
            End If
        End Get
    End Property
    Public ReadOnly Property DateModified() As Date
        Get
            Return _DateModified
        End Get
    End Property
    Public ReadOnly Property DateModifiedShort() As String
        Get
            If Me.IsSpecialCourse Then
                Return ""
            Else
                Return _DateModified.ToShortDateString
            End If
        End Get
    End Property

    Public ReadOnly Property IsSpecialCourse() As Boolean
        Get
            ' Identity comparison against five shared course objects: a course counts as special
            ' only if it is one of those exact instances, so a regular course with the same name
            ' is still not special.
            If Me Is Auto OrElse Me Is Anonymous OrElse Me Is Merged OrElse Me Is Simulated OrElse Me Is Acuity Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

#End Region
    Public ReadOnly Property ActiveSessionCount() As Integer
        Get
            Return oActive.Count
        End Get
    End Property
    Default Public ReadOnly Property ActiveSession(ByVal Index As Integer) As TTSessionInfo
        Get
            ' Out-of-range indexes return Nothing instead of throwing; with three active sessions,
            ' index 3 or -1 gives Nothing.
            If Index < 0 OrElse Index >= oActive.Count Then Return Nothing
            Return oActive(Index)
        End Get
    End Property
    ' ActiveSessions provides a collection of all of the sessions that are shown in the colleciton
    ' view - the list of sessions NOT marked as inactive. This includes merged sessions and the
    ' special courses such as Auto, Anonymous, Simulated, etc.
    Public ReadOnly Property ActiveSessions() As IEnumerable(Of TTSessionInfo)
        Get
            Return oActive
        End Get
    End Property

    ' ManualSessionCount is the count of manual sessions created in a special course
    ' or a special session of a manual session merged into a course
    ' Note that the manual sessions are NEVER actually in the repository as sessions but are
    ' always merged into another session. The SessionInfo object
    '  representing a manual session exists only as metadata in the session.
    Public ReadOnly Property ManualSessionCount() As Integer
        Get
            Dim iRet As Integer = 0
            ' Counts sessions of type Manual across all sessions, including ones that oActive
            ' hides behind a merged object.
            For Each oSession As TTSessionInfo In oSessions
                If oSession.SessionType = TTSessionType.Manual Then
                    iRet += 1
                End If
            Next
            Return iRet
        End Get

    End Property

    ' SessionCount and Sessions provide the total number of sessions in a course and the sessions themselves
    ' This is useful in a merged course in order to determine which sessions are getting merged
    Public ReadOnly Property SessionCount() As Integer
        Get
            Return oSessions.Count
        End Get
    End Property
    Public ReadOnly Property Session(ByVal Index As Integer) As TTSessionInfo
        Get
            If Index < 0 OrElse Index >= oSessions.Count Then Return Nothing
            Return oSessions(Index)
        End Get
    End Property
    ''' <summary>
    ''' Linear search by repository ID that returns the first match or Nothing; FindSessionInfoByID
    ''' does the same search for Friend callers.
    ''' </summary>
    Public ReadOnly Property Session(ByVal ID As Guid) As TTSessionInfo
        Get
            For i As Integer = 0 To oSessions.Count - 1
                If oSessions(i).RepositoryID = ID Then Return oSessions(i)
            Next
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Sessions() As IEnumerable(Of TTSessionInfo)
        Get
            Return oSessions
        End Get
    End Property

    ''' <summary>
    ''' LoadSessions and AddSpecialSession add to this list only, and RemoveSession removes from
    ''' both lists.
    ''' </summary>
    Friend oSessions As New List(Of TTSessionInfo) ' All sessions in the course
    ' oActive contains the same sessions except where two or more sessions are mereged. In that
    ' case it is the merged object that is included in oActive
    Friend oActive As New List(Of TTSessionInfo) ' Sessions that are active
    ''' <summary>
    ''' Cache of the full course, filled lazily by OpenCourse or FindMetadataByID.
    ''' </summary>
    Friend _Course As TTCourse

#Region "Selection and Expansions for TreeView"
    Private _IsExpanded As Boolean = False
    Private _IsSelected As Boolean = False
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    Private Sub NotifyPropertyChanged(ByVal info As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
    End Sub
    Public Property IsSelected() As Boolean
        Get
            Return _IsSelected
        End Get
        Set(ByVal value As Boolean)
            ' PropertyChanged is raised only on a real change, so repeated assignments of the same
            ' value send a bound tree view no notification.
            If _IsSelected <> value Then
                _IsSelected = value
                NotifyPropertyChanged("IsSelected")
            End If
        End Set
    End Property
    Public Property IsExpanded() As Boolean
        Get
            Return _IsExpanded
        End Get
        Set(ByVal value As Boolean)
            If _IsExpanded <> value Then
                _IsExpanded = value
                NotifyPropertyChanged("IsExpanded")
            End If
        End Set
    End Property
#End Region
    Friend Function FindSessionInfoByID(ByVal ID As Guid) As TTSessionInfo
        For i As Integer = 0 To oSessions.Count - 1
            If oSessions(i).RepositoryID = ID Then
                Return oSessions(i)
            End If
        Next
        Return Nothing
    End Function
    Friend Function FindMetadataByID(ByVal ID As Guid) As TTSessionMetaData
        ' Loads the course on first use; OpenCourse yields Nothing when _CourseID is empty, so the
        ' second check returns Nothing rather than failing on _Course.
        If _Course Is Nothing Then _Course = Me.OpenCourse
        If _Course Is Nothing Then Return Nothing
        ' Returns the first metadata entry whose RepositoryGUID equals ID, or Nothing if none
        ' does.
        For i As Integer = 0 To _Course.SessionCount - 1
            If _Course(i).RepositoryGUID = ID Then Return _Course(i)
        Next
        Return Nothing
    End Function

    Public ReadOnly Property OpenCourse() As TTCourse
        Get
            ' Loads once and caches the result, and setting _CourseInfo back to this object links
            ' the loaded course to its info record; with an empty _CourseID nothing is loaded and
            ' Nothing is returned.
            If _Course Is Nothing AndAlso _CourseID <> Guid.Empty Then
                _Course = New TTCourse
                _Course.Load(_CourseID)
                _Course._CourseInfo = Me
            End If

            Return _Course
        End Get
    End Property
    ' Used by Repository for saving special courses
    Friend Sub SaveSpecial(ByVal xWriter As XmlWriter, ByVal sNode As String)
        ' SetCultureInfo and RestoreCultureInfo bracket every read and write in this class; any
        ' new path that writes or parses values here should keep the pair together.
        SetCultureInfo()
        xWriter.WriteStartElement(sNode)
        SaveSessions(xWriter)
        xWriter.WriteEndElement()
        RestoreCultureInfo()
    End Sub

    ' Used when saving session information 
    Friend Sub SaveSessions(ByVal xWriter As XmlWriter)
        ' Save special sessions
        If oSessions.Count > 0 Then
            xWriter.WriteStartElement("columns")
            For Each oSession As TTSessionInfo In oSessions
                oSession.SaveSessionInfo(xWriter)
            Next
            xWriter.WriteEndElement()
        End If
    End Sub

    ' Used by Repository to save course information, including sessions within a course
    Friend Sub Save(ByRef xWriter As XmlWriter)
        SetCultureInfo()
        xWriter.WriteStartElement("course")
        ' Dates and the count are written with CStr and read back with CDate and CInt in Load, so
        ' their text form depends on whatever culture is in effect between SetCultureInfo and
        ' RestoreCultureInfo.
        WriteAttribute(xWriter, "guid", ShowGUID(_CourseID))
        WriteAttribute(xWriter, "datecreated", CStr(_DateCreated))
        WriteAttribute(xWriter, "datemodified", CStr(_DateModified))
        WriteAttribute(xWriter, "participantcount", CStr(_ParticipantCount))
        SimpleNode(xWriter, "name", _Name)
        ConditionalNode(xWriter, "description", _Description)
        SaveSessions(xWriter)
        xWriter.WriteEndElement()
        RestoreCultureInfo()
    End Sub

    ' Used by Repository to load course information, the inverse of Save. The reader starts on the
    ' course element and ends past its end tag.
    Friend Sub Load(ByVal srData As XmlReader)
        SetCultureInfo()
        Dim s As String = srData.GetAttribute("guid")
        ' Each attribute is optional; a missing or empty value leaves the field as it was, so for
        ' example _ParticipantCount stays 0.
        If s <> "" Then _CourseID = New Guid(s)
        s = srData.GetAttribute("datecreated")
        If s <> "" Then _DateCreated = CDate(s)
        s = srData.GetAttribute("datemodified")
        If s <> "" Then _DateModified = CDate(s)
        s = srData.GetAttribute("participantcount")
        If s <> "" Then _ParticipantCount = CInt(s)
        ' An empty course element has no children, so one Read moves past it and name and
        ' description keep their previous values.
        If srData.IsEmptyElement Then
            srData.Read()
        Else
            srData.Read()
            EatWhiteSpace(srData)
            ' Dispatches on each child element until the closing course tag, and
            ' DestroyUnknownNode skips unrecognised elements so they do not stop the load; the
            ' final Read steps past the end tag.
            While Not (srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "course")
                Select Case srData.Name
                    Case "name"
                        _Name = ReadXMLString(srData)
                    Case "description"
                        _Description = ReadXMLString(srData)
                    Case "columns"
                        LoadSessions(srData)
                    Case Else
                        DestroyUnknownNode(srData)
                End Select
                EatWhiteSpace(srData)
            End While
            srData.Read()
        End If
        RestoreCultureInfo()
    End Sub

    ' Adds a manual session to a course
    Public Function AddManual(ByVal sName As String, ByVal sDescription As String, ByVal dMaxPoints As Double, ByVal dAttendance As Double, ByVal dDate As Date) As TTSessionInfo
        ' TTCourse.AddManual creates the entry, then the caller's attendance, max points, date and
        ' description are written to its metadata and pushed back with Update.
        If Not Me.IsSpecialCourse Then
            Dim oRet As TTSessionInfo = Me.OpenCourse.AddManual(sName)
            Dim oMeta As TTSessionMetaData = oRet.Metadata
            oMeta.AttendancePoints = dAttendance
            oMeta.OverrideMaxPoints(dMaxPoints)
            oMeta.DateCreated = dDate
            oMeta.Description = sDescription
            oRet.Update(oMeta, False)
            Repository.MakeDirty()
            Return oRet
        Else ' Manual sessions are only allowed in courses, not Auto, Simulated or Anonymous
            Return Nothing
        End If
    End Function
    Public Function AddSession(ByVal oSession As TTSession) As TTSessionInfo
        Dim oRet As TTSessionInfo
        ' Regular courses delegate to TTCourse, while special courses register the file themselves
        ' in AddSpecialSession, which returns Nothing for a file already in the repository;
        ' MakeDirty is called in either case.
        If Not Me.IsSpecialCourse Then
            oRet = Me.OpenCourse.AddSession(oSession)
        Else
            oRet = AddSpecialSession(oSession)
        End If
        Repository.MakeDirty()
        Return oRet
    End Function

    ' Updates the session info object when new information is received from the session (used in join session currently)
    ' Does not update the file in the repository - the session calls Repository.SaveSession to do that.
    Public Function UpdateSessionInfo(ByVal oSession As TTSession) As TTSessionInfo
        Dim oRet As TTSessionInfo = Nothing
        ' Only the first session with a matching repository ID is refreshed; if none matches,
        ' MakeDirty is not called and Nothing is returned.
        For i As Integer = 0 To oSessions.Count - 1
            If oSessions(i).RepositoryID = oSession.RepositoryID Then
                oSessions(i).UpdateFromSession(oSession, oSession.RepositoryID, False)
                oRet = oSessions(i)
                Repository.MakeDirty()
                Exit For
            End If
        Next
        Return oRet
    End Function

    Public Function CompareParticipantLists(ByVal oSession As TTSession) As TTCourse.ParticipantListCompareResults
        ' For special courses no comparison is made and Nothing is returned.
        If Not Me.IsSpecialCourse Then
            Return Me.OpenCourse.CompareParticipantLists(oSession)
        End If
        Return Nothing
    End Function

    ' Removes a session from a course. It also removes the Repository ID.
    Public Function RemoveSession(ByVal oSessionInfo As TTSessionInfo) As TTSession
        Dim oRet As TTSession = oSessionInfo.Session
        ' The session is removed from the active list first, then from the full list, and from the
        ' loaded course's metadata only when the course has a non-empty ID.
        If oActive.Contains(oSessionInfo) Then oActive.Remove(oSessionInfo)

        If oSessions.Contains(oSessionInfo) Then
            oSessions.Remove(oSessionInfo)
            If _CourseID <> Guid.Empty Then
                Me.OpenCourse.RemoveSession(oSessionInfo.Metadata)
            End If
        End If
        ' The file's repository ID is cleared even when the session was in neither of this
        ' course's lists.
        Repository.ChangeRepositoryID(Repository.FindRepositoryFileByGUID(oSessionInfo.RepositoryID), Guid.Empty)
        ' Merged, Simulated and Acuity courses are dropped from oActiveCourses once they are
        ' empty; Auto, Anonymous and regular courses stay even with no sessions.
        If oSessions.Count = 0 AndAlso (Me Is Merged OrElse Me Is Simulated OrElse Me Is Acuity) Then
            oActiveCourses.Remove(Me)
        End If
        Return oRet
    End Function
    ' Used to add a session that is not in a course.
    Private Function AddSpecialSession(ByVal oSession As TTSession) As TTSessionInfo
        Dim oFile As TTRepositoryFile = Repository.FindRepositoryFileByPath(oSession.FileName)
        ' A file that already has a non-empty repository ID is refused with a message and Nothing
        ' is returned; a listed file without an ID goes on to AddFile.
        If oFile IsNot Nothing AndAlso oFile.RepositoryID <> System.Guid.Empty Then
            CYVIRO.DradaVan.ShowForm("File already exists in Repository.", _
                                   MsgBoxStyle.OkOnly, "File Exists", _
                                   Nothing, "OK")
            Return Nothing
        End If
        oFile = Repository.AddFile(oSession.FileName, oSession.RepositoryID)
        Dim oRet As New TTSessionInfo(Me)
        ' The repository ID returned by AddFile becomes both the RepositoryID and the SessionID of
        ' the session.
        oSession.RepositoryID = oFile.RepositoryID
        oSession.SessionID = oFile.RepositoryID
        oSession.SessionType = oSession.SessionType
        If oSession.Name = "" Then oSession.Name = oSession.PlainFileName
        ' Auto turns the session into an auto list and Anonymous makes it anonymous if it is not
        ' already; other special courses leave it as it is.
        If (Me Is Repository.Auto) AndAlso Not oSession.IsAutoList Then
            oSession.MakeAutoList()
        ElseIf (Me Is Repository.Anonymous) AndAlso Not oSession.IsAnonymous Then
            oSession.MakeAnonymous()
        End If
        oRet.UpdateFromSession(oSession, oFile.RepositoryID, True)
        oSessions.Add(oRet)
        ' After the info record is built, the participant list GUID and name and the metadata are
        ' cleared on the session, and only then is it saved to its file.
        oSession.ParticipantList.GUID = System.Guid.Empty
        oSession.ParticipantList.Name = ""
        oSession.MetaData = Nothing
        Repository.SaveSessionFile(oSession, Nothing, oSession.FileName, False)
        Return oRet
    End Function

    ' Loads a special course (all courses except "regular" courses)
    Public Sub LoadSpecial(ByVal srData As XmlReader)
        ' The element name comes from the reader because SaveSpecial writes whatever node name it
        ' is given; the loop stops at the matching end tag.
        Dim sTagName As String = srData.Name
        If srData.IsEmptyElement Then
            srData.Read()
            Exit Sub
        End If

        ' The ID is reset to empty, so OpenCourse returns Nothing and RemoveSession does not touch
        ' a TTCourse for this course.
        _CourseID = Guid.Empty
        _ParticipantCount = 0

        srData.Read()
        While Not (srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = sTagName)
            Select Case srData.Name
                Case "columns"
                    LoadSessions(srData)
                Case Else
                    DestroyUnknownNode(srData)
            End Select
            EatWhiteSpace(srData)
        End While

        srData.Read()
    End Sub
    ''' <summary>
    ''' Reads each session child of columns into a new TTSessionInfo owned by this course and
    ''' appends it to oSessions; oActive is not touched.
    ''' </summary>
    Private Sub LoadSessions(ByVal srData As XmlReader)
        If srData.IsEmptyElement Then
            srData.Read()
            Exit Sub
        End If
        srData.Read()
        While Not (srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "columns")
            Select Case srData.Name
                Case "session"
                    Dim oSessionInfo As New TTSessionInfo(Me)
                    oSessionInfo.Load(srData)
                    oSessions.Add(oSessionInfo)
                Case Else
                    DestroyUnknownNode(srData)
            End Select
        End While
        srData.Read()
    End Sub
    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class

''' <summary>
''' Session metadata marked as manual from construction on, with Update to match its grade entries
''' to a course roster.
''' </summary>
Public Class TTManualMetadata
    Inherits TTSessionMetaData

    Public Sub New()
        MyBase.New()
        _IsManual = True
    End Sub
    ''' <summary>
    ''' IDs from both the master and removed lists go into a SortedList, whose Add throws if an ID
    ''' appears twice, for example in both lists. Participants without an entry get a new one with
    ''' zero points and zero attendance, and entries whose ID is in neither list are removed
    ''' together with their oIDLookup key.
    ''' </summary>
    Public Sub Update(ByVal oCourse As TTCourse)
        Dim oList As New SortedList(Of String, TTParticipant)
        For Each oPart As TTParticipant In oCourse.oMasterList.Participants
            oList.Add(oPart.ID, oPart)
            If Not Me.oIDLookup.ContainsKey(oPart.ID) Then
                Dim oEntry As New TTGradeEntry(Me)
                Me.oGradeEntries.Add(oEntry)
                oEntry.ParticipantID = oPart.ID
                oEntry.SetPointOverride(0)
                oEntry.OverrideAttendancePoints(0)
            End If
        Next
        For Each oPart As TTParticipant In oCourse.oRemovedList.Participants
            oList.Add(oPart.ID, oPart)
            If Not Me.oIDLookup.ContainsKey(oPart.ID) Then
                Dim oEntry As New TTGradeEntry(Me)
                Me.oGradeEntries.Add(oEntry)
                oEntry.ParticipantID = oPart.ID
                oEntry.SetPointOverride(0)
                oEntry.OverrideAttendancePoints(0)
            End If
        Next
        ' The index advances only when nothing is removed: with entries A, B, C and B gone from
        ' the roster, i stays 1 after B is removed, so C, now at index 1, is still checked.
        Dim i As Integer = 0
        While i < Me.oGradeEntries.Count
            Dim oEntry As TTGradeEntry = Me.oGradeEntries(i)
            If Not oList.ContainsKey(oEntry.ParticipantID) Then
                If Me.oIDLookup.ContainsKey(oEntry.ParticipantID) Then Me.oIDLookup.Remove(oEntry.ParticipantID)
                Me.oGradeEntries.RemoveAt(i)
            Else
                i += 1
            End If
        End While
    End Sub
End Class

''' <summary>
''' Record of one repository file: its path, its repository ID and its last known modification time.
''' </summary>
Public Class TTRepositoryFile
    Friend _Path As String
    Friend _RepositoryID As Guid
    Friend _DateModified As Date

    Public ReadOnly Property Path() As String
        Get
            Return _Path
        End Get
    End Property
    Public ReadOnly Property RepositoryID() As Guid
        Get
            Return _RepositoryID
        End Get
    End Property
    Public ReadOnly Property DateModified() As Date
        Get
            Try
                ' Reads the file's current write time on each call and stores it; if FileInfo
                ' throws, for example on an invalid path, the previously stored date is returned.
                Dim oInfo As New System.IO.FileInfo(_Path)
                If oInfo IsNot Nothing Then _DateModified = oInfo.LastWriteTime
            Catch
            End Try
            Return _DateModified
        End Get
    End Property
    Public Sub Remove()
        oRepositoryFiles.Remove(Me)
        ' Path keys are stored upper-cased, so lookup and removal use UCase to match whatever the
        ' case of the path.
        If Me.Path IsNot Nothing AndAlso oPathLookup.ContainsKey(UCase(Me.Path)) Then
            oPathLookup.Remove(UCase(Me.Path))
        End If
        If oIDLookup.ContainsKey(Me.RepositoryID) Then oIDLookup.Remove(Me.RepositoryID)
        ' The file list is saved on every removal, including those made by DeleteFile and
        ' RecycleFile.
        Repository.SaveFileList()
    End Sub
    Public Sub DeleteFile()
        ' The file on disk is deleted only if it exists; the repository entry is removed either
        ' way.
        If System.IO.File.Exists(Me.Path) Then System.IO.File.Delete(Me.Path)
        Me.Remove()
    End Sub
    Public Sub RecycleFile()
        Repository.RecycleFile(Me.Path)
        Me.Remove()
    End Sub
    Friend Sub New(ByVal Path As String, ByVal RepositoryID As Guid, ByVal DateModified As Date)
        MyBase.New()
        _Path = Path
        _RepositoryID = RepositoryID
        _DateModified = DateModified
    End Sub
End Class
