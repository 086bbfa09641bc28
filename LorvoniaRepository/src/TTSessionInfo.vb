' Holds the summary of one stored session (name, type, dates, tags, statistics and question-list
' source) for UI binding through INotifyPropertyChanged. Its fields are filled from a loaded
' TTSession by UpdateFromSession, from course metadata by Update or InitialPopulation, or from the
' courses XML by Load, and SaveSessionInfo writes them back. User edits to the name and tags raise
' PropertyChanged and then call Repository.PropogateSessionInfo. The full session is loaded lazily
' through the Session property, via the repository file whose GUID matches RepositoryID. A shared
' field ensures only one instance holds a loaded session at a time.
Imports Lorvonia.TTSessionLibrary
Imports System.ComponentModel
Imports System.Xml

Public Class TTSessionInfo
    Implements INotifyPropertyChanged

    Private _RepositoryGUID As Guid
    Friend _Name As String = ""
    Friend _DateCreated As DateTime = Now
    Friend _SessionType As TTSessionType = -1
    Friend _Description As String = ""
    Friend _QuestionCount As Integer = 0
    Friend _ResponderCount As Integer = 0
    Friend _AverageScore As Double = 0
    Friend _MaxPoints As Double = 0
    Friend oTags As New List(Of String)
    ''' <summary>
    ''' Repository file entry for this session. It is looked up by GUID on first use by DateModified
    ''' or FilePath and kept after that.
    ''' </summary>
    Friend oFile As TTRepositoryFile = Nothing
    Friend _Course As TTCourseInfo

    Public Sub New(ByVal Course As TTCourseInfo)
        _Course = Course
    End Sub

    Public ReadOnly Property Course As TTCourseInfo
        Get
            Return _Course
        End Get
    End Property

    Public ReadOnly Property RepositoryID As Guid
        Get
            Return _RepositoryGUID
        End Get
    End Property

    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            If value <> _Name Then
                _Name = value
                NotifyPropertyChanged("Name")
                Repository.PropogateSessionInfo(Me) 'This will save the courses file
            End If
        End Set
    End Property

    Public ReadOnly Property Description As String
        Get
            Return _Description
        End Get
    End Property

    Public ReadOnly Property DateModified As DateTime
        Get
            ' When no repository file has this GUID, the getter falls back to the creation date.
            If oFile Is Nothing Then oFile = Repository.FindRepositoryFileByGUID(RepositoryID)
            If oFile Is Nothing Then Return _DateCreated
            Return oFile.DateModified
        End Get
    End Property

    Public ReadOnly Property DateModifiedShort As String
        Get
            Return DateModified.ToShortDateString
        End Get
    End Property

    Public ReadOnly Property DateCreated As DateTime
        Get
            Return _DateCreated
        End Get
    End Property

    Public ReadOnly Property DateCreatedShort As String
        Get
            Return _DateCreated.ToShortDateString
        End Get
    End Property

    Public ReadOnly Property FilePath As String
        Get
            If oFile Is Nothing Then oFile = Repository.FindRepositoryFileByGUID(RepositoryID)
            If oFile Is Nothing Then Return ""
            Return oFile.Path
        End Get
    End Property

    Public ReadOnly Property SessionType As TTSessionType
        Get
            Return _SessionType
        End Get
    End Property

    Public ReadOnly Property QuestionCount As Integer
        Get
            Return _QuestionCount
        End Get
    End Property

    Public ReadOnly Property ResponderCount As Integer
        Get
            Return _ResponderCount
        End Get
    End Property

    Public ReadOnly Property AverageScore As Double
        Get
            Return _AverageScore
        End Get
    End Property

    Public ReadOnly Property MaxPoints As Double
        Get
            Return _MaxPoints
        End Get
    End Property

    Public ReadOnly Property HasTag(ByVal Filter As String) As Boolean
        Get
            ' Any other filter must match a tag exactly, and List.Contains on strings is
            ' case-sensitive.
            If Filter = "" Then Return True 'No filter, everyone gets in
            Return oTags.Contains(Filter)
        End Get
    End Property

    Public ReadOnly Property AllTags(Optional ByVal Delimiter As String = ", ") As String
        Get
            Return Join(oTags.ToArray, Delimiter)
        End Get
    End Property

    ''' <summary>
    ''' Replaces the whole tag list. Entries are trimmed and duplicates dropped, keeping first-seen
    ''' order. For example, "a, b,,a" splits into "a", " b", "", "a" and becomes a, b and one empty
    ''' tag, because empty entries are not removed.
    ''' </summary>
    Public Sub SetTags(ByVal sNewTags As String, Optional ByVal sDelimiter As String = ",")
        Dim items As String() = Split(sNewTags, sDelimiter)
        Dim s As String
        oTags.Clear()
        For Each s In items
            s = Trim(s)
            If Not oTags.Contains(s) Then oTags.Add(s)
        Next
        NotifyPropertyChanged("Tags")
        Repository.PropogateSessionInfo(Me) 'This will immediately save the courses file.
    End Sub

    Public Sub ClearTags()
        oTags.Clear()
        NotifyPropertyChanged("Tags")
        Repository.PropogateSessionInfo(Me) 'This will immediately save the courses file.
    End Sub

    ''' <summary>
    ''' AddTag and RemoveTag do nothing, and raise no event, when the tag is already present or
    ''' already absent.
    ''' </summary>
    Public Sub AddTag(ByVal sTag As String)
        If Not oTags.Contains(sTag) Then
            oTags.Add(sTag)
            NotifyPropertyChanged("Tags")
            Repository.PropogateSessionInfo(Me) 'This will immediately save the courses file.
        End If
    End Sub

    Public Sub RemoveTag(ByVal sTag As String)
        If oTags.Contains(sTag) Then
            oTags.Remove(sTag)
            NotifyPropertyChanged("Tags")
            Repository.PropogateSessionInfo(Me) 'This will immediately save the courses file.
        End If
    End Sub

    ''' <summary>
    ''' Exposes the internal list itself, so an enumeration reflects tag changes made later.
    ''' </summary>
    Public ReadOnly Property Tags As System.Collections.Generic.IEnumerable(Of String)
        Get
            Return oTags
        End Get
    End Property

    Public ReadOnly Property Tag(ByVal Index As Integer) As String
        Get
            ' An out-of-range index returns Nothing instead of throwing.
            If Index >= 0 AndAlso Index < oTags.Count Then
                Return oTags.Item(Index)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Property IsReadOnly As Boolean = False

    ''' <summary>
    ''' Copies state from a loaded session and records it under the given repository GUID. Only a
    ''' name change is propagated to the repository. A changed creation date only raises
    ''' PropertyChanged, and with bSupressNotifications neither happens. The question-list source is
    ''' replaced by the session's copy.
    ''' </summary>
    Friend Sub UpdateFromSession(ByVal oSession As TTSessionLibrary.TTSession, ByVal oID As Guid, Optional ByVal bSupressNotifications As Boolean = False)
        _RepositoryGUID = oID
        _SessionType = oSession.SessionType
        _AverageScore = oSession.AverageScore
        _Session = oSession
        If _Name <> oSession.Name Then
            _Name = oSession.Name
            If bSupressNotifications = False Then
                NotifyPropertyChanged("Name")
                Repository.PropogateSessionInfo(Me)
            End If
        End If
        If _DateCreated <> oSession.CreationDate Then
            _DateCreated = oSession.CreationDate
            If bSupressNotifications = False Then
                NotifyPropertyChanged("DateCreated")
            End If
        End If
        _QuestionListSource = oSession.CopyQuestionListSource
        IsReadOnly = oSession.IsReadOnly
        _Description = oSession.Description
        _MaxPoints = oSession.CalculatedPoints
        _QuestionCount = oSession.QuestionCount
        _ResponderCount = oSession.ActiveParticipantsCount
    End Sub

    Public Sub Update(ByVal oSession As TTSessionMetaData, Optional ByVal bSupressEvents As Boolean = False)
        ' An empty GUID marks a session that is still being added, so all events are forced off.
        ' Unlike UpdateFromSession, a name change here only raises PropertyChanged, and the
        ' repository is told only when the creation date changes.
        If _RepositoryGUID = Guid.Empty Then bSupressEvents = True 'Don't propagate events while adding a session
        _Metadata = oSession
        _RepositoryGUID = oSession.RepositoryGUID
        If _Name <> oSession.Name Then
            _Name = oSession.Name
            If bSupressEvents = False Then NotifyPropertyChanged("Name")
        End If
        _SessionType = oSession.SessionType
        _QuestionListSource = oSession.CopyQuestionListSource
        IsReadOnly = oSession.IsReadOnly
        _AverageScore = oSession.AverageScore
        _Description = oSession.Description
        _MaxPoints = oSession.Points
        _QuestionCount = oSession.QuestionCount
        _ResponderCount = oSession.ActiveParticipantsCount
        If _DateCreated <> oSession.DateCreated Then
            _DateCreated = oSession.DateCreated
            If bSupressEvents = False Then
                NotifyPropertyChanged("DateCreated")
                Repository.PropogateSessionInfo(Me) 'This will immediately save the courses file.
            End If
        End If
    End Sub

    ''' <summary>
    ''' Silent counterpart of Update for the first fill: it sets the same fields but raises no
    ''' events and makes no repository calls. It writes the IsReadOnly auto-property's backing field
    ''' directly.
    ''' </summary>
    Friend Sub InitialPopulation(ByVal oSession As TTSessionMetaData)
        _Metadata = oSession
        _RepositoryGUID = oSession.RepositoryGUID
        If _Name <> oSession.Name Then _Name = oSession.Name
        _SessionType = oSession.SessionType
        _Description = oSession.Description
        _IsReadOnly = oSession.IsReadOnly
        _AverageScore = oSession.AverageScore
        _MaxPoints = oSession.Points
        _QuestionCount = oSession.QuestionCount
        _ResponderCount = oSession.ActiveParticipantsCount
        If _DateCreated <> oSession.DateCreated Then _DateCreated = oSession.DateCreated
        _QuestionListSource = oSession.CopyQuestionListSource
    End Sub

    Friend _Metadata As TTSessionMetaData
    Public ReadOnly Property Metadata As TTSessionMetaData
        Get
            ' A Nothing result is not cached, so the course lookup repeats on the next read.
            If _Metadata Is Nothing Then
                _Metadata = _Course.FindMetadataByID(RepositoryID)
            End If
            Return _Metadata
        End Get
    End Property

    ''' <summary>
    ''' Courses are saved before the file list.
    ''' </summary>
    Public Sub Save()
        Repository.SaveCourses()
        Repository.SaveFileList()
    End Sub

    ''' <summary>
    ''' Writes one session element with guid and datecreated as attributes, followed by child
    ''' elements. A questionlistsource group holds one child per key, named by that key, in sorted
    ''' key order. Tags and stats groups follow. Empty question-list and tag groups are left out.
    ''' Load and LoadList read back these same element names.
    ''' </summary>
    Friend Sub SaveSessionInfo(ByRef xWriter As XmlWriter)
        xWriter.WriteStartElement("session")
        WriteAttribute(xWriter, "guid", ShowGUID(RepositoryID))
        WriteAttribute(xWriter, "datecreated", _DateCreated)
        SimpleNode(xWriter, "name", _Name)
        ConditionalNode(xWriter, "description", _Description)
        ConditionalNode(xWriter, "readonly", IsReadOnly)
        SimpleNode(xWriter, "sessiontype", CInt(_SessionType))
        Dim s As String
        If _QuestionListSource.Count > 0 Then
            xWriter.WriteStartElement("questionlistsource")
            For Each s In _QuestionListSource.Keys
                SimpleNode(xWriter, s, _QuestionListSource.Item(s))
            Next
            xWriter.WriteEndElement()
        End If
        If oTags.Count > 0 Then
            xWriter.WriteStartElement("tags")
            For Each s In oTags
                ConditionalNode(xWriter, "tag", s)
            Next
            xWriter.WriteEndElement()
        End If
        xWriter.WriteStartElement("stats")
        SimpleNode(xWriter, "questioncount", _QuestionCount)
        SimpleNode(xWriter, "respondercount", _ResponderCount)
        SimpleNode(xWriter, "averagescore", _AverageScore)
        SimpleNode(xWriter, "maxpoints", _MaxPoints)
        xWriter.WriteEndElement()
        xWriter.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Reads what SaveSessionInfo writes, under the same culture. The reader starts on the session
    ''' element and ends past its end tag.
    ''' </summary>
    Friend Sub Load(ByVal srData As XmlReader)
        ' SetCultureInfo is paired with RestoreCultureInfo at the end, so dates and numbers parse
        ' the same way SaveSessionInfo wrote them.
        SetCultureInfo()
        Dim s As String = srData.GetAttribute("guid")
        ' Missing attributes keep the current values; for a new instance, that means the creation
        ' time set at construction.
        If s <> "" Then _RepositoryGUID = New Guid(s)
        s = srData.GetAttribute("datecreated")
        If s <> "" Then _DateCreated = CDate(s)
        ' A self-closing session element has no end tag, so a single Read moves past it.
        If srData.IsEmptyElement Then
            srData.Read()
        Else
            srData.Read()
            EatWhiteSpace(srData)
            ' Each case consumes its whole child element. The loop therefore stops on the session
            ' end tag, and the Read after the loop skips that tag.
            While Not (srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "session")
                Select Case srData.Name
                    Case "name"
                        _Name = ReadXMLString(srData)
                    Case "description"
                        _Description = ReadXMLString(srData)
                    Case "readonly"
                        _IsReadOnly = ReadXMLBoolean(srData)
                    Case "sessiontype"
                        _SessionType = CType(ReadXMLInteger(srData), TTSessionType)
                    Case "questionlistsource", "tags", "stats"
                        ' Tags read here are added to any already in the list rather than
                        ' replacing them.
                        LoadList(srData)
                    Case Else
                        DestroyUnknownNode(srData)
                End Select
                EatWhiteSpace(srData)
            End While
            srData.Read()
        End If
        RestoreCultureInfo()
    End Sub

    ''' <summary>
    ''' Reads the children of questionlistsource (one element per key), tags or stats.
    ''' </summary>
    Private Sub LoadList(ByVal srData As XmlReader)
        ' The group name is captured before reading, because moving into the children changes
        ' srData.Name.
        Dim sList As String = srData.Name
        If srData.IsEmptyElement Then
            srData.Read()
            Exit Sub
        End If
        srData.Read()
        EatWhiteSpace(srData)
        ' Every element child is fully consumed by its branch, so the first end tag reached is the
        ' group's own.
        While srData.NodeType <> XmlNodeType.EndElement
            If srData.NodeType <> XmlNodeType.Element Then
                DestroyUnknownNode(srData)
            ElseIf sList = "questionlistsource" Then
                Dim sKey As String = srData.Name
                ' An existing key is overwritten, so a repeated key keeps its last value.
                _QuestionListSource(sKey) = ReadXMLString(srData)
            ElseIf sList = "tags" AndAlso srData.Name = "tag" Then
                Dim sTag As String = ReadXMLString(srData)
                If Not oTags.Contains(sTag) Then oTags.Add(sTag)
            ElseIf sList = "stats" AndAlso srData.Name = "questioncount" Then
                _QuestionCount = ReadXMLInteger(srData)
            ElseIf sList = "stats" AndAlso srData.Name = "respondercount" Then
                _ResponderCount = ReadXMLInteger(srData)
            ElseIf sList = "stats" AndAlso srData.Name = "averagescore" Then
                _AverageScore = ReadXMLDouble(srData)
            ElseIf sList = "stats" AndAlso srData.Name = "maxpoints" Then
                _MaxPoints = ReadXMLDouble(srData)
            Else
                DestroyUnknownNode(srData)
            End If
            EatWhiteSpace(srData)
        End While
        srData.Read()
    End Sub

    ''' <summary>
    ''' Gives this session a new repository GUID and carries it into the repository file entry, the
    ''' open course's metadata and the saved files. Nothing happens if a file already uses the new
    ''' GUID. _RepositoryGUID changes only after the course lookup, because FindSession must still
    ''' find the metadata under the old GUID.
    ''' </summary>
    Friend Sub ChangeRepositoryID(ByVal ID As Guid)
        Dim oFile As TTRepositoryFile
        If Repository.FindRepositoryFileByGUID(ID) IsNot Nothing Then Exit Sub
        oFile = Repository.FindRepositoryFileByGUID(_RepositoryGUID)
        Repository.ChangeRepositoryID(oFile, ID)
        Dim oCourse As TTCourse = Course.OpenCourse
        If oCourse IsNot Nothing Then
            Dim oMetadata As TTSessionMetaData = oCourse.FindSession(_RepositoryGUID)
            If oMetadata IsNot Nothing Then oMetadata.RepositoryGUID = ID
            oCourse.SaveFile()
        End If
        _RepositoryGUID = ID
        Save()
    End Sub

    ''' <summary>
    ''' Handles three cases. The entry with this GUID is moved to the new path; failing that, an
    ''' entry already at that path takes this GUID; failing both, a new entry is added.
    ''' </summary>
    Public Sub ChangePath(ByVal sFilePath As String)
        Dim oFile As TTRepositoryFile = Repository.FindRepositoryFileByGUID(RepositoryID)
        If oFile IsNot Nothing Then
            Repository.ChangePath(oFile, sFilePath)
        Else
            oFile = Repository.FindRepositoryFileByPath(sFilePath)
            If oFile Is Nothing Then
                Repository.AddFile(sFilePath, RepositoryID)
            Else
                Repository.ChangeRepositoryID(oFile, RepositoryID)
            End If
        End If
    End Sub

    Friend _Session As TTSession
    ''' <summary>
    ''' Shared across all instances: the one summary whose Session is currently loaded.
    ''' </summary>
    Shared oOpenSession As TTSessionInfo = Nothing
    ''' <summary>
    ''' Clears both caches so the Session getter reads the file again and claims ownership afresh.
    ''' </summary>
    Public Function ReloadSession() As TTSession
        oOpenSession = Nothing
        _Session = Nothing
        Return Session
    End Function

    ''' <summary>
    ''' Loads a separate session object on every call, without caching it or touching the shared
    ''' open session. If the file is missing, the user is asked to locate it. An empty answer
    ''' returns Nothing; otherwise the new path is recorded before loading.
    ''' </summary>
    Public Function GetSessionObject() As TTSession
        Dim oFile As TTRepositoryFile = Repository.FindRepositoryFileByGUID(RepositoryID)
        If oFile Is Nothing Then Return Nothing
        If Not IO.File.Exists(oFile.Path) Then
            Dim sNewPath As String = ""
            sNewPath = Repository.RaiseLocateFile(oFile)
            If sNewPath = "" Then Return Nothing
            Repository.ChangePath(oFile, sNewPath)
        End If
        Return Repository.LoadSessionObject(oFile.Path, Metadata)
    End Function

    ''' <summary>
    ''' Uses the same locate-or-give-up step as GetSessionObject before saving. The save call itself
    ''' receives only the session.
    ''' </summary>
    Public Sub PutSessionObject(ByVal oSession As TTSession)
        Dim oFile As TTRepositoryFile = Repository.FindRepositoryFileByGUID(RepositoryID)
        If oFile Is Nothing Then Exit Sub
        If Not IO.File.Exists(oFile.Path) Then
            Dim sNewPath As String = ""
            sNewPath = Repository.RaiseLocateFile(oFile)
            If sNewPath = "" Then Exit Sub
            Repository.ChangePath(oFile, sNewPath)
        End If
        Repository.SaveSessionObject(oSession)
    End Sub

    Public ReadOnly Property Session As TTSession
        Get
            ' Taking ownership drops the previously open instance's cached session, so at most one
            ' summary holds a loaded session at a time.
            If oOpenSession IsNot Me Then
                If oOpenSession IsNot Nothing Then oOpenSession._Session = Nothing
                oOpenSession = Me
            End If
            If _Session Is Nothing Then
                Dim oFile As TTRepositoryFile = Repository.FindRepositoryFileByGUID(RepositoryID)
                If oFile Is Nothing Then Return Nothing
                If Not IO.File.Exists(oFile.Path) Then
                    Dim sNewPath As String = ""
                    sNewPath = Repository.RaiseLocateFile(oFile)
                    If sNewPath = "" Then Return Nothing
                    Repository.ChangePath(oFile, sNewPath)
                End If
                ' The session is loaded against the repository's working session path, then given
                ' this summary's name so the two agree.
                _Session = Repository.LoadSessionFile(oFile.Path, Repository.m_oRepositoryWorkingSessionPath, Metadata)
                If _Session IsNot Nothing Then _Session.Name = Name
            End If
            Return _Session
        End Get
    End Property

    Private _IsChecked As Boolean = False
    ''' <summary>
    ''' The setter raises PropertyChanged on every set, even when the value is unchanged, unlike
    ''' IsSelected.
    ''' </summary>
    Public Property IsChecked As Boolean
        Get
            Return _IsChecked
        End Get
        Set(ByVal value As Boolean)
            _IsChecked = value
            NotifyPropertyChanged("IsChecked")
        End Set
    End Property

#Region " SelectionsStuff "
    Public Event PropertyChanged(ByVal sender As Object, _
    ByVal e As PropertyChangedEventArgs) _
    Implements INotifyPropertyChanged.PropertyChanged

    Private Sub NotifyPropertyChanged(ByVal info As String)

        RaiseEvent PropertyChanged(Me, _
            New PropertyChangedEventArgs(info))

    End Sub

    Private _IsSelected As Boolean
    Public Property IsSelected() As Boolean
        Get
            Return _IsSelected
        End Get

        Set(ByVal value As Boolean)

            If _IsSelected <> value Then

                _IsSelected = value

                NotifyPropertyChanged("IsSelected")

            End If

        End Set
    End Property

    Public ReadOnly Property Icon As String
        Get
            Return "/DraleZa;component/Resources/new_document16.png"
        End Get
    End Property
    Public Property IsExpanded As Boolean = False
    Public Property Selected As Boolean = False
    ''' <summary>
    ''' Reading a missing field gives "" rather than an error. Setting a field adds the key or
    ''' replaces its value.
    ''' </summary>
    Public Default Property QuestionListSource(ByVal [field] As String) As String
        Get
            If _QuestionListSource.ContainsKey([field]) Then
                Return _QuestionListSource(field)
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)
            If _QuestionListSource.ContainsKey([field]) Then
                _QuestionListSource([field]) = value
            Else
                _QuestionListSource.Add([field], value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Keys are kept sorted, and SaveSessionInfo writes them as XML element names.
    ''' </summary>
    Private _QuestionListSource As New SortedList(Of String, String)

#End Region

End Class
