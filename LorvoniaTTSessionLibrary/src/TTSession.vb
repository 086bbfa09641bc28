' Keeps a session's questions, versions, responders, participant list, events and feedback in
' memory, and writes them to and reads them from an XML stream. Save calls the private Save*
' writers in a fixed order under a session element. Load dispatches the same element names to
' matching Load* readers. Each reader starts on its own start tag and leaves the reader just past
' its end tag, so the caller's loop sees the next sibling. Switching to an auto, anonymous or
' applied participant list rebuilds the list from the responders and drops the metadata. Score,
' team and leaderboard members read from the participant list and the question responses, and the
' copy members clone questions or whole sessions by round-tripping through the writers.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml
Imports Lorvonia.TTSessionLibrary.XMLMethods

Partial Public Class TTSession
    Implements ITTQuestionList

    ''' <summary>
    ''' Written as the ttxmlversion property on save. It is also the default of OriginalVersion,
    ''' which LoadProperties overwrites with the value read from the file.
    ''' </summary>
    Public Const XMLVersion As String = "2011"

    Friend Key As Long = 0

    Private _ParticipantList As TTParticipantList
    ''' <summary>
    ''' Never Nothing after construction, because the constructor calls MakeAutoList. Every switch
    ''' (MakeAutoList, MakeAnonymous, ApplyParticipantList, Load, LoadQuestionList) installs a new
    ''' list rather than editing the old one, so callers should not keep a reference across those
    ''' calls.
    ''' </summary>
    Public ReadOnly Property ParticipantList() As TTParticipantList
        Get
            Return _ParticipantList
        End Get
    End Property


    ''' <summary>
    ''' IsAutoList and IsAnonymous read flags on the current participant list, not the session's own
    ''' Anonymous property, so they change whenever the list is replaced.
    ''' </summary>
    Public ReadOnly Property IsAutoList() As Boolean
        Get
            Return ParticipantList.bAutoList
        End Get
    End Property


    Public ReadOnly Property IsAnonymous() As Boolean
        Get
            Return ParticipantList.bAnonymousList
        End Get
    End Property


    ''' <summary>
    ''' Make it an auto list session.
    ''' </summary>
    ''' <remarks>If it is anonymous, has responses and an existing participant list, do nothing.</remarks>
    ''' <returns>False if fails, true if success.</returns>
    Public Function MakeAutoList() As Boolean
        ' The guard is skipped when no list exists yet, as during construction. Otherwise an
        ' anonymous session that already has responses keeps its list and the call returns False.
        If Not _ParticipantList Is Nothing Then
            If IsAnonymous And HasResponses Then Return False
        End If

        ' The existing list is discarded, not merged; every responder is then re-added below as a
        ' new participant.
        RemoveParticipantList()
        _ParticipantList = New TTParticipantList

        ' An auto list gets the empty GUID rather than an identity of its own.
        ParticipantList.GUID = Guid.Empty
        ParticipantList.bAutoList = True
        ParticipantList.oSession = Me

        Dim newParticipant As TTParticipant
        Dim oResponder As TTResponder
        ' Each responder known to the session gets one participant, and
        ' UpdateParticipantInfo(False) then pushes the responder's data across. With no
        ' responders, as at construction, the list stays empty.
        For Each oResponder In _Responders.Values
            newParticipant = ParticipantList.AddParticipant(oResponder, False)
            oResponder.UpdateParticipantInfo(False)
        Next

        ' The field is cleared directly, so PerformancePoints falls back to CalculatedPoints and
        ' AttendancePoints returns 0 until new metadata is set.
        _MetaData = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Make it an anonymous session
    ''' </summary>
    ''' <returns>True or false.</returns>
    Public Function MakeAnonymous() As Boolean
        ' Unlike MakeAutoList there is no guard here, so the list is always replaced and the call
        ' always returns True, even when responses exist.
        RemoveParticipantList()
        _ParticipantList = New TTParticipantList
        'anonymous list
        ParticipantList.bAnonymousList = True
        ParticipantList.oSession = Me
        ParticipantList.GUID = Guid.Empty
        Dim newParticipant As TTParticipant
        Dim oResponder As TTResponder
        ' Responders are added as participants without calling UpdateParticipantInfo, so responder
        ' details are not pushed into the anonymous list.
        For Each oResponder In _Responders.Values
            newParticipant = ParticipantList.AddParticipant(oResponder, False)
        Next
        _MetaData = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Add a participant list to the session.
    ''' The session cannot already have responses, and be anonymous.
    ''' </summary>
    Public Function ApplyParticipantList(oPartList As TTParticipantList, Optional oMatchList As SortedList(Of String, String) = Nothing, Optional IgnoreResponderInfo As Boolean = False) As Boolean

        ' A Nothing argument returns False and leaves the current list untouched.
        If oPartList Is Nothing Then Return False
        'anonymous sessions with responses do not get unique lists
        If IsAnonymous AndAlso HasResponses Then Return False


        ' The caller's list is copied before the old list is dropped, so later changes to
        ' oPartList do not reach the session.
        Dim oCopy As TTParticipantList = oPartList.MakeCopy
        RemoveParticipantList()
        _ParticipantList = oCopy

        'should end with a sorted list keyed by device id
        Dim oMatched As New SortedList(Of String, TTParticipant)
        Dim oParticipant As TTParticipant
        Dim oResponder As TTResponder
        ' oMatchList maps a participant ID (key) to a device ID (value). Each matched participant
        ' gets that device ID, and the upper-cased device ID is recorded so the responder loop
        ' below does not add a second participant for it. A device ID listed twice makes
        ' SortedList.Add throw.
        If oMatchList IsNot Nothing Then
            For Each sKey As String In oMatchList.Keys
                'set the device ID
                oParticipant = _ParticipantList.FindParticipantByID(sKey)
                oParticipant.AssignDeviceID(oMatchList.Item(sKey))
                oMatched.Add(UCase(oMatchList.Item(sKey)), oParticipant)
            Next
        End If
        ' Responders whose device ID was not matched are appended as extra participants, compared
        ' case-insensitively because both sides are upper-cased. Example: oMatchList {"S1" ->
        ' "ab12"} records "AB12", so responder "Ab12" is skipped and responder "CD34" gets a new
        ' participant.
        For Each oResponder In _Responders.Values
            If oMatched.ContainsKey(UCase(oResponder.DeviceID)) = False Then
                oParticipant = ParticipantList.AddParticipant(oResponder, False)
                ' Load passes IgnoreResponderInfo=True, so names read with the participant list
                ' are not overwritten by responder data.
                If Not IgnoreResponderInfo Then oResponder.UpdateParticipantInfo(False)
            End If

        Next

        ' The back-reference to the session is set only after all participants have been added.
        oCopy.oSession = Me
        _MetaData = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Only drops the reference; participants on the old list keep whatever state they had.
    ''' </summary>
    Private Sub RemoveParticipantList()
        _ParticipantList = Nothing
    End Sub


    ''' <summary>
    ''' Clear out all responses in the session
    ''' </summary>
    Public Sub ClearResponses()
        ' Works on the participants, not the questions. Each participant's responses are cleared,
        ' its submit status is reset to NoSubmit and its responder link is removed. The responders
        ' themselves stay in _Responders.
        Dim oParticipant As TTParticipant

        'Reset will clear out a participant ... not sure why this is.
        For Each oParticipant In ParticipantList.oParticipants
            oParticipant.ClearResponses()
            oParticipant.TestSubmitStatus = TTSubmitStatus.NoSubmit
            oParticipant.oResponder = Nothing
        Next

    End Sub


    ''' <summary>
    ''' Clear out all responders for a session
    ''' </summary>
    Public Sub ClearResponders()
        ' Only the responder dictionary is emptied; participants and
        ' _UnassignedAnonymousResponders are not touched.
        If _Responders.Count > 0 Then
            _Responders.Clear()
        End If
    End Sub


    ''' <summary>
    ''' These explicit interface members forward to the participant list, looking a participant up
    ''' by position or by device ID.
    ''' </summary>
    Private ReadOnly Property ITTQuestionList_Participant(Index As Integer) As TTParticipant Implements ITTQuestionList.Participant
        Get
            Return ParticipantList.Participants(Index)
        End Get
    End Property

    Private ReadOnly Property ITTQuestionList_Participant(DeviceID As String) As TTParticipant Implements ITTQuestionList.Participant
        Get
            Return ParticipantList.Participants(DeviceID)
        End Get
    End Property

    Public ReadOnly Property Participants() As IEnumerable(Of TTParticipant)
        Get
            Return ParticipantList.Participants
        End Get
    End Property

    Public ReadOnly Property ParticipantCount() As Integer Implements ITTQuestionList.ParticipantCount
        Get
            Return ParticipantList.Count
        End Get
    End Property


    ''a list of participants who answered the question
    Public ReadOnly Property ActiveParticipants() As IEnumerable(Of TTParticipant) Implements ITTQuestionList.ActiveParticipants
        Get
            ' A participant counts as active when it has an assigned device ID or, lacking one,
            ' when either override flag is set. Example: no device ID and no override is skipped,
            ' but no device ID with IsAttendanceOverriden counts. ActiveParticipantsCount repeats
            ' this rule, and the two must be kept in step.
            Dim answerList As New List(Of TTParticipant)

            For Each participant In Participants
                If String.IsNullOrEmpty(participant.AssignedDeviceID) Then
                    If Not participant.IsOverriden AndAlso Not participant.IsAttendanceOverriden Then
                        'skip this one. No overriden indicates it was not answered.
                        Continue For
                    End If
                End If
                answerList.Add(participant)
            Next
            Return answerList
        End Get
    End Property


    ''' The number of participants who answered the question
    Public ReadOnly Property ActiveParticipantsCount() As Integer Implements ITTQuestionList.ActiveParticipantsCount
        Get
            ' Applies the same rule as ActiveParticipants, counting instead of building a list.
            Dim answerCount = 0
            For Each participant In Participants
                If String.IsNullOrEmpty(participant.AssignedDeviceID) Then
                    If Not participant.IsOverriden AndAlso Not participant.IsAttendanceOverriden Then
                        'skip this one. No overriden indicates it was not answered.
                        Continue For
                    End If
                End If
                answerCount += 1
            Next
            Return answerCount
        End Get
    End Property

    Public ReadOnly Property CompletedTests() As Integer
        Get
            Dim oPart As TTParticipant
            Dim iComplete As Integer = 0

            ' A participant counts as complete when its submission is recorded, valid or invalid;
            ' NoSubmit and any other state do not count.
            For Each oPart In ParticipantList.oParticipants
                If oPart.TestSubmitStatus = TTSubmitStatus.SubmitInvalid Or oPart.TestSubmitStatus = TTSubmitStatus.SubmitValid Then
                    iComplete += 1
                End If
            Next
            Return iComplete
        End Get
    End Property




    ''' <summary>
    ''' Quickly dump the question list to a memory stream
    ''' </summary>
    ''' <returns>A memory stream.</returns>
    Public Function SaveQuestionList() As MemoryStream
        ' The returned stream is left positioned at its end. Callers must reset Position to 0
        ' before reading, as ExtractQuestionList does.
        Dim memStrm As New MemoryStream
        'Create the XmlWriter object
        Dim xmlSettings As New XmlWriterSettings
        xmlSettings.Indent = True
        xmlSettings.IndentChars = Strings.Space(4)
        xmlSettings.Encoding = System.Text.Encoding.UTF8

        Dim oWriter As XmlWriter = XmlWriter.Create(memStrm, xmlSettings)

        oWriter.WriteStartDocument()
        ' True is passed as IsQuestionList to every question's Save, unlike the full Save, which
        ' passes the default False.
        SaveQuestionList(oWriter, True)
        oWriter.WriteEndDocument()
        oWriter.Flush()

        Return memStrm
    End Function

    ''' <summary>
    ''' Loads a question list from a stream.
    ''' </summary>
    ''' <returns>true if success, false on error</returns>
    Public Function LoadQuestionList(sData As Stream, Optional oCounts As QuestionTypeCounts = Nothing, Optional AllowAnonymousQuestions As Boolean = True) As Boolean
        ' Questions, participant list, events and feedback are reset first. Versions, groups,
        ' responders, tags and source data are not cleared, so loading into a session that is
        ' already in use adds to them.
        Dim srData As XmlReader = XmlReader.Create(sData)

        'reset the object to empty
        _Questions.Clear()

        RemoveParticipantList()
        _ParticipantList = New TTParticipantList

        ParticipantList.oSession = Me

        'questions always get an automatically created participant list
        ParticipantList.bAutoList = True

        'Reset the events.
        TTEvents.Clear()

        _UserFeedBack.Clear()

        'find the session node'
        Do Until srData.Name = "questionlist"
            ' Elements other than questionlist are skipped whole with ReadOuterXml, and other
            ' nodes advance one step. Reaching the end of the stream without finding questionlist
            ' returns False, after the reset above has already happened.
            If srData.EOF Then Return False
            If srData.NodeType = XmlNodeType.Element Then
                srData.ReadOuterXml()
            Else
                srData.Read()
            End If
        Loop

        ' The private overload starts on the questionlist element and leaves the reader just past
        ' its end tag.
        LoadQuestionList(srData, oCounts, AllowAnonymousQuestions)
        'eat any whitespace and see where we are
        EatWhiteSpace(srData)

        ' A freshly loaded list is marked clean, which raises SaveState(False).
        Clean()
        Return True
    End Function


    ''' <summary>
    ''' Linear search in list order. The first question with the GUID wins, and Nothing is returned
    ''' when none matches.
    ''' </summary>
    Public Function FindQuestionByID(FindID As Guid) As TTQuestion
        Dim iQuestion As Integer
        For iQuestion = 0 To _Questions.Count - 1
            If _Questions(iQuestion).GUID = FindID Then Return _Questions(iQuestion)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Searches from the end, so when a question has been re-polled several times the most recently
    ''' added copy is returned.
    ''' </summary>
    Public Function FindQuestionByRepollID(FindID As Guid) As TTQuestion
        For iQuestion As Integer = _Questions.Count - 1 To 0 Step -1
            If _Questions(iQuestion).RepollGUID = FindID Then
                Return _Questions(iQuestion)
            End If
        Next
        Return Nothing
    End Function

    Public Function IndexOf(oQuestion As TTQuestion) As Integer
        Return _Questions.IndexOf(oQuestion)
    End Function

    ''' <summary>
    ''' Write the contents of a question list to a sub directory.
    ''' </summary>
    Public Function ExtractQuestionList(sWorkingDirectory As String) As TTSession
        'Create a memory stream into this session which contains only the question list.
        'evaluate each question for need to copy files over.

        If Directory.Exists(sWorkingDirectory) Then
            ' The target directory is deleted with all its contents before being recreated, so
            ' anything already in it is lost.
            Directory.Delete(sWorkingDirectory, True)
        End If
        Directory.CreateDirectory(sWorkingDirectory)

        ' The copy is made by writing this session's question list to memory and loading it into a
        ' new QuestionList session. The returned session therefore holds its own question objects.
        Dim oSession As New TTSession(TTSessionType.QuestionList)
        Dim oQuestion As TTQuestion
        Dim oTheMS As MemoryStream = Me.SaveQuestionList
        Dim oTheMCQ As MultiChoiceQuestion
        oTheMS.Position = 0
        oSession.LoadQuestionList(oTheMS)

        For Each oQuestion In oSession.Questions
            Dim strFile As String
            For Each strFile In oQuestion.Files
                ' Stored names may use "/" and are normalized to "\". Each name is then checked
                ' against both this session's WorkingDirectory and the target, so a name such as
                ' "..\x.png" that resolves outside either folder is skipped. The source path is
                ' WorkingDirectory joined to the name with no separator added.
                strFile = Replace(strFile, "/", "\")
                If Not (IsWithinFolder(WorkingDirectory, strFile) AndAlso IsWithinFolder(sWorkingDirectory, strFile)) Then Continue For
                'Copy the files to the working directory
                Common.CopyFile(WorkingDirectory & strFile, sWorkingDirectory, strFile)
            Next
            'Look at the answer files too!
            If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                ' Answer files are copied only for questions whose base type is SingleResponse,
                ' the one case cast to MultiChoiceQuestion here.
                oTheMCQ = CType(oQuestion, MultiChoiceQuestion)
                Dim oAnswer As TTAnswer
                For Each oAnswer In oTheMCQ.Answers
                    Dim strAnswerFile As String
                    For Each strAnswerFile In oAnswer.Files
                        strAnswerFile = Replace(strAnswerFile, "/", "\")
                        If Not (IsWithinFolder(WorkingDirectory, strAnswerFile) AndAlso IsWithinFolder(sWorkingDirectory, strAnswerFile)) Then Continue For
                        'Copy the files to the working directory
                        Common.CopyFile(WorkingDirectory & strAnswerFile, sWorkingDirectory, strAnswerFile)
                    Next
                Next
            End If

        Next
        'Set the working directory at the end ... otherwise files are saved into the
        ' temporary directory
        oSession.WorkingDirectory = sWorkingDirectory

        Return oSession
    End Function

    ''' <summary>
    ''' Resolves relativeName under baseFolder and checks that the full path still starts with the
    ''' base. Example: base "C:\Work" becomes "C:\Work\". "img\a.png" gives "C:\Work\img\a.png" and
    ''' True, while "..\a.png" gives "C:\a.png" and False. The added trailing separator stops
    ''' "C:\Work2\a.png" from matching. An empty base means the current directory, and any exception
    ''' from a bad path returns False.
    ''' </summary>
    Private Shared Function IsWithinFolder(baseFolder As String, relativeName As String) As Boolean
        Try
            Dim fullBase As String = IO.Path.GetFullPath(If(String.IsNullOrEmpty(baseFolder), ".", baseFolder))
            If Not fullBase.EndsWith(IO.Path.DirectorySeparatorChar) Then fullBase &= IO.Path.DirectorySeparatorChar
            ' Leading slashes are trimmed so Path.Combine does not treat the name as rooted and
            ' discard the base.
            Dim fullTarget As String = IO.Path.GetFullPath(IO.Path.Combine(fullBase, relativeName.TrimStart("\"c, "/"c)))
            Return fullTarget.StartsWith(fullBase, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Free-form key/value pairs saved under questionlistsource, with each key written as an
    ''' element name.
    ''' </summary>
    Private _QuestionListSource As New SortedList(Of String, String)
    ''' <summary>
    ''' Returns a new list holding the same pairs, so callers can change it without affecting the
    ''' session.
    ''' </summary>
    Public Function CopyQuestionListSource() As SortedList(Of String, String)
        Dim sourceData As New SortedList(Of String, String)
        For Each datum In _QuestionListSource.Keys
            sourceData.Add(datum, _QuestionListSource(datum))
        Next
        Return sourceData
    End Function

    ''Set all the datums in our session with this questionlist source.
    Public Sub SetQuestionListSource(questionListSourceData As SortedList(Of String, String))
        ' Existing entries are cleared before the new ones are added through the default property,
        ' so the result holds exactly the passed pairs.
        _QuestionListSource.Clear()

        For Each datum In questionListSourceData
            Me(datum.Key) = datum.Value
        Next
    End Sub

    ''' <summary>
    ''' Default property, so session("key") reads or writes a source value. A missing key reads as
    ''' "", and a write to a missing key adds it, so neither direction throws for unknown keys.
    ''' </summary>
    Default Public Property QuestionListSource(field As String) As String
        Get
            If _QuestionListSource.ContainsKey(field) Then
                Return _QuestionListSource.Item(field)
            Else
                Return ""
            End If
        End Get
        Set(value As String)
            If _QuestionListSource.ContainsKey(field) Then
                _QuestionListSource.Item(field) = value
            Else
                _QuestionListSource.Add(field, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' _Tags starts as an alias of _QuestionListTags, and the MetaData setter repoints it at the
    ''' metadata's tag list or back. The tag members below act on whichever list _Tags currently
    ''' names, while SaveQuestionList always writes _QuestionListTags.
    ''' </summary>
    Private _QuestionListTags As New List(Of String)
    Private _Tags As List(Of String) = _QuestionListTags
    Public ReadOnly Property HasTag(Filter As String) As Boolean
        Get
            ' An empty filter matches every session.
            If Filter = "" Then Return True

            Return _Tags.Contains(Filter)

        End Get
    End Property

    ''' <summary>
    ''' Joins the current tags in list order with the given delimiter.
    ''' </summary>
    Public ReadOnly Property AllTags(Optional Delimiter As String = ", ") As String
        Get
            Return Join(_Tags.ToArray, Delimiter)
        End Get
    End Property


    Public Sub SetTags(sNewTags As String, Optional sDelimiter As String = ",")
        ' Replaces the tags with the trimmed, de-duplicated pieces of the string. Example: "a, b
        ' ,a" splits on "," into "a", " b ", "a" and leaves ["a","b"]. Matching is case-sensitive,
        ' and an empty input leaves a single empty tag.
        Dim arTags() As String = Split(sNewTags, sDelimiter)
        Dim strTag As String
        _Tags.Clear()
        For Each strTag In arTags
            strTag = Trim(strTag)
            If Not _Tags.Contains(strTag) Then _Tags.Add(strTag)
        Next
    End Sub


    Public Sub ClearTags()
        _Tags.Clear()
    End Sub


    ''' <summary>
    ''' Adding a tag that is already present (exact, case-sensitive match) does nothing.
    ''' </summary>
    Public Sub AddTag(sTag As String)

        If Not _Tags.Contains(sTag) Then _Tags.Add(sTag)
    End Sub

    Public Sub RemoveTag(sTag As String)
        If _Tags.Contains(sTag) Then _Tags.Remove(sTag)
    End Sub

    ''' <summary>
    ''' Returns the live list that _Tags currently names, not a copy.
    ''' </summary>
    Public ReadOnly Property Tags As IEnumerable(Of String)
        Get
            Return _Tags
        End Get
    End Property

    ''' <summary>
    ''' An out-of-range index returns Nothing instead of throwing.
    ''' </summary>
    Public ReadOnly Property Tag(Index As Integer) As String
        Get
            If Index < 0 OrElse Index >= _Tags.Count Then Return Nothing
            Return _Tags.Item(Index)
        End Get
    End Property

    Public Function SaveFile(Filename As String) As Boolean
        Try
            ' Save leaves the stream at its end, so Position is the byte count of the XML, and the
            ' buffer is sized from it before rewinding. Any failure, including one inside Save,
            ' returns False.
            Dim oMs As MemoryStream = Me.Save
            Dim bytes() As Byte = New Byte(oMs.Position - 1) {}
            oMs.Position = 0
            oMs.Read(bytes, 0, bytes.Length)
            File.WriteAllBytes(Filename, bytes)
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Clones by serializing to XML and loading it back, so the copy gets its own objects. The
    ''' sessiontype read from the XML overrides the Unknown type given to the constructor. Save does
    ''' not write WorkingDirectory or FileName, so they are copied by hand. Any exception returns
    ''' Nothing.
    ''' </summary>
    Public Function CopySession() As TTSession
        Try
            Dim oMs As MemoryStream
            oMs = Me.Save()
            oMs.Position = 0
            Dim NewSession As New TTSession(TTSessionType.Unknown)
            NewSession.Load(oMs)
            NewSession.WorkingDirectory = WorkingDirectory
            NewSession.FileName = Me.FileName
            Return NewSession
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds the full session document in memory: properties, question list, responders,
    ''' participant list, events and feedback.
    ''' </summary>
    Public Function Save() As MemoryStream
        Dim oMS As New MemoryStream

        'Create the XmlWriter object.
        Dim xmlSettings As New XmlWriterSettings
        ' The culture is switched before writing and restored after the flush. Load does the same,
        ' so dates and numbers are written and read under the same settings.
        PublicMethods.SetCultureInfo()
        xmlSettings.Indent = True
        xmlSettings.IndentChars = Strings.Space(4)
        xmlSettings.Encoding = System.Text.Encoding.UTF8

        Dim oWriter As XmlWriter = XmlWriter.Create(oMS, xmlSettings)

        oWriter.WriteStartDocument()
        oWriter.WriteStartElement("session")


        'Save the session properties
        SaveProperties(oWriter)

        'Save the questions to it''
        SaveQuestionList(oWriter)

        'Save the responders'
        If _Responders.Count > 0 AndAlso Not IsAnonymous Then
            ' Responders are written only for non-anonymous sessions, so an anonymous session
            ' reloads without this section.
            SaveResponders(oWriter)
        End If

        ' The participant list is always written, even when it is empty.
        ParticipantList.Save(oWriter, "participantlist")

        'Save the events'
        If TTEvents.Count > 0 Then SaveEvents(oWriter)

        'Save the feedback'
        If _UserFeedBack.Count > 0 Then
            SaveFeedback(oWriter)
        End If


        oWriter.WriteEndElement()

        oWriter.WriteEndDocument()
        oWriter.Flush()
        PublicMethods.RestoreCultureInfo()

        ' The stream is returned positioned at its end.
        Return oMS

    End Function


    ''' <summary>
    ''' Uses the same byte-count technique as SaveFile, decoded as UTF-8 to match the writer's
    ''' encoding.
    ''' </summary>
    Public Function GetXMLString()
        Dim oMs As MemoryStream = Me.Save
        Dim bytes() As Byte = New Byte(oMs.Position - 1) {}
        oMs.Position = 0
        oMs.Read(bytes, 0, bytes.Length)
        Return System.Text.Encoding.UTF8.GetString(bytes)
    End Function

    'PRIVATE SAVE FUNCTIONS HANDLE LORVONIA XML SERIALIZATION'

    ''SAVE WILL WRITE THE SESSION OUT TO A STREAM'

    Private Sub SaveProperties(ByRef xmlWriter As XmlWriter)

        'Write the properties'
        xmlWriter.WriteStartElement("properties")
        ' The session GUID is written here and again in the questionlist properties, and both
        ' loaders set SessionID from it.
        SimpleNode(xmlWriter, "guid", PublicMethods.ShowGUID(Me.SessionID))
        SimpleNode(xmlWriter, "sourceid", SourceID)

        SimpleNode(xmlWriter, "datecreated", WriteXMLDate(CreationDate))
        SimpleNode(xmlWriter, "sessiontype", _SessionType)
        SimpleNode(xmlWriter, "ttxmlversion", XMLVersion)
        SimpleNode(xmlWriter, "product", ProductName)
        SimpleNode(xmlWriter, "productversion", ProductVersion)
        SimpleNode(xmlWriter, "os", Me.OperatingSystem)
        ' The anonymous value comes from the participant list flag. LoadProperties puts it back
        ' into both the Anonymous property and the list flag.
        ConditionalNode(xmlWriter, "anonymous", IsAnonymous)
        ConditionalNode(xmlWriter, "simulated", Me.Simulated)
        ConditionalNode(xmlWriter, "merged", Me.Merged)

        xmlWriter.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Save calls this only when there are responders and the session is not anonymous.
    ''' </summary>
    Private Sub SaveResponders(xmlWriter As XmlWriter)
        'Save the entire responder list'
        'IF IsAnonymous = True THEN We skip this step 
        Dim oResponder As TTResponder
        If _Responders.Count = 0 Then Exit Sub 'No need to write an empty list
        xmlWriter.WriteStartElement("responders")
        For Each oResponder In _Responders.Values
            ' For each responder, the version code written is the assigned version's code. Without
            ' a version, TorleVia and HighStakes sessions write "MASTER", which LoadResponders
            ' maps back to no version, and other session types write nothing.
            xmlWriter.WriteStartElement("responder")
            If _ParticipantList.bAnonymousList Then
                SimpleNode(xmlWriter, "deviceid", oResponder.AnonymousID)
            Else
                SimpleNode(xmlWriter, "deviceid", oResponder.DeviceID)
            End If

            ConditionalNode(xmlWriter, "firstname", oResponder.FirstName)
            ConditionalNode(xmlWriter, "lastname", oResponder.LastName)
            ConditionalNode(xmlWriter, "userid", oResponder.UserID)
            'Responder's version and test index used to be a property stored with the responder.
            'In 3.0.1 it was placed into the participant list.
            'You can still find it in the version info in 3.0.1
            If oResponder.Version IsNot Nothing Then
                'if they Have A Version! Not Master
                SimpleNode(xmlWriter, "versioncode", oResponder.Version.Code)
            ElseIf Me.SessionType = TTSessionType.TorleVia OrElse Me.SessionType = TTSessionType.HighStakes Then
                'key and high stakes sessions show a master version
                SimpleNode(xmlWriter, "versioncode", "MASTER")
            End If
            ''check teststate as well
            If oResponder.TestState <> TTResponder.eTestState.Unknown Then
                ' deviceindex and teststate are written together, and only when the test state is
                ' known. LoadResponders reads each one independently.
                SimpleNode(xmlWriter, "deviceindex", oResponder.DeviceTestIndex)
                SimpleNode(xmlWriter, "teststate", oResponder.TestState)
            End If
            xmlWriter.WriteEndElement()
        Next
        xmlWriter.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Writes the questionlist element shared by Save and the public SaveQuestionList: properties,
    ''' template, questions, versions and groups, in that order. Because a full Save writes this
    ''' before responders, versions exist by the time LoadResponders looks up version codes.
    ''' </summary>
    Private Sub SaveQuestionList(ByRef xmlWriter As XmlWriter, Optional IsQuestionList As Boolean = False)
        xmlWriter.WriteStartElement("questionlist")

        xmlWriter.WriteStartElement("properties")
        SimpleNode(xmlWriter, "guid", PublicMethods.ShowGUID(Me.SessionID))
        SimpleNode(xmlWriter, "description", Description)
        SimpleNode(xmlWriter, "date", QuestionListDate)
        ConditionalNode(xmlWriter, "readonly", IsReadOnly)
        ' Each source key is passed as the node name, and LoadQuestionList reads element names
        ' back as keys.
        If _QuestionListSource.Count > 0 Then
            xmlWriter.WriteStartElement("questionlistsource")
            For Each datum In _QuestionListSource.Keys
                SimpleNode(xmlWriter, datum, _QuestionListSource.Item(datum))
            Next
            xmlWriter.WriteEndElement()
        End If

        ' Only the question-list tags are written, not the metadata tags that _Tags may point at.
        If _QuestionListTags.Count > 0 Then
            xmlWriter.WriteStartElement("tags")
            For Each mtag In _QuestionListTags
                SimpleNode(xmlWriter, "tag", mtag)
            Next
            xmlWriter.WriteEndElement()
        End If
        xmlWriter.WriteEndElement() 'end properties

        'Write the template
        _Template.Save(xmlWriter)

        'Write the questions
        xmlWriter.WriteStartElement("questions")
        For Each oQuestion In Questions
            oQuestion.Save(xmlWriter, IsQuestionList)
        Next
        xmlWriter.WriteEndElement()

        ' The versions element is omitted when there are none, and SaveQuestionGroups makes the
        ' same choice for groups itself.
        If VersionCount > 0 Then
            SaveVersions(xmlWriter)
        End If

        SaveQuestionGroups(xmlWriter)

        xmlWriter.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Versions are written in list order, which is the order LoadVersions rebuilds them in.
    ''' </summary>
    Private Sub SaveVersions(ByRef xmlWriter As XmlWriter)
        Dim oVersion As TTVersion

        xmlWriter.WriteStartElement("versions")
        For Each oVersion In _VersionList
            oVersion.Save(xmlWriter)
        Next

        xmlWriter.WriteEndElement()


    End Sub

    ''' <summary>
    ''' No questiongroups element is written when there are no groups.
    ''' </summary>
    Private Sub SaveQuestionGroups(ByRef xmlWriter As XmlWriter)
        Dim oGroup As TTQuestionGroup

        If _Groups.Count = 0 Then Exit Sub
        xmlWriter.WriteStartElement("questiongroups")
        For Each oGroup In _Groups
            oGroup.Save(xmlWriter)
        Next

        xmlWriter.WriteEndElement()

    End Sub

    Private Sub SaveFeedback(ByRef xmlWriter As XmlWriter)

        xmlWriter.WriteStartElement("feedback")

        ' Each feedback item becomes a userfeedback element. LoadFeedback adds it back through
        ' AddFeedback, which also rebuilds _FeedbackCount.
        For Each tFeed As TTUserFeedback In UserFeedBack
            xmlWriter.WriteStartElement("userfeedback")
            SimpleNode(xmlWriter, "deviceid", tFeed.ID)
            SimpleNode(xmlWriter, "time", tFeed.Time)
            ConditionalNode(xmlWriter, "message", tFeed.Message)
            xmlWriter.WriteEndElement()
        Next

        xmlWriter.WriteEndElement()

    End Sub

    Private Sub SaveEvents(ByRef xmlWriter As XmlWriter)

        xmlWriter.WriteStartElement("events")

        For Each oEvent As TTEvent In TTEvents
            xmlWriter.WriteStartElement("event")
            SimpleNode(xmlWriter, "description", oEvent.Description)
            SimpleNode(xmlWriter, "time", WriteXMLDate(oEvent.Time))
            ' An event without a device ID gets no deviceid element, and LoadEvents then passes
            ' Nothing for it.
            If Not String.IsNullOrEmpty(oEvent.DeviceId) Then
                SimpleNode(xmlWriter, "deviceid", oEvent.DeviceId)
            End If
            xmlWriter.WriteEndElement()

        Next

        xmlWriter.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Writes every stored ranking item under rankingdatas, in Guid key order.
    ''' </summary>
    Private Sub SaveRankingData(ByRef xmlWriter As XmlWriter)

        xmlWriter.WriteStartElement("rankingdatas")

        For Each oData As TTRankingData In _RankingDatas.Values
            oData.Save(xmlWriter)
        Next

        xmlWriter.WriteEndElement()

    End Sub

    'PRIVATE LOAD FUNCTIONS HANDLE LORVONIA XML IMPORT'

    ''Load properties will scan an open text stream and read in properties
    Public Function Load(sData As Stream, Optional oCounts As QuestionTypeCounts = Nothing) As Boolean

        ' Load resets questions, participant list, events and feedback, but not versions,
        ' responders, groups or tags. It expects a fresh session, such as the one CopySession
        ' creates.
        Dim srData As XmlReader = XmlReader.Create(sData)

        'reset the object to empty
        PublicMethods.SetCultureInfo()
        _Questions.Clear()

        RemoveParticipantList()
        _ParticipantList = New TTParticipantList
        ' A new auto list is installed before reading. A participantlist element later replaces it
        ' through ApplyParticipantList.
        ParticipantList.oSession = Me

        'always has an automatically created participant list
        ParticipantList.bAutoList = True

        TTEvents.Clear()
        _UserFeedBack.Clear()

        'find the session node'
        Do Until srData.Name = "session"
            ' The culture is restored before returning False on a stream that has no session
            ' element.
            If srData.EOF Then
                PublicMethods.RestoreCultureInfo()
                Return False
            End If
            If srData.NodeType = XmlNodeType.Element Then
                srData.ReadOuterXml()
            Else
                srData.Read()
            End If
        Loop

        'now do a read to pass the session node'

        srData.Read()
        'read from the list
        Do While srData.NodeType <> XmlNodeType.EndElement AndAlso srData.Name <> "session"
            ' Children of session are dispatched by name in any order, and unknown ones are
            ' skipped whole. The loop stops at the first end tag it reaches, normally </session>.
            Select Case srData.Name
                Case "properties"
                    LoadProperties(srData)
                Case "questionlist"
                    LoadQuestionList(srData, oCounts)
                Case "events"
                    LoadEvents(srData)
                Case "versions"
                    LoadVersions(srData)
                Case "feedback"
                    LoadFeedback(srData)
                Case "responders"
                    LoadResponders(srData)
                Case "participantlist"
                    ' The list is read into a standalone object and applied with
                    ' IgnoreResponderInfo=True. ApplyParticipantList refuses anonymous sessions
                    ' with responses, so an anonymous file whose questions carry responses keeps
                    ' the auto list built at the start, with the anonymous flag set from
                    ' properties.
                    Dim oLoadedList As New TTParticipantList
                    oLoadedList.Load(srData, "participantlist")
                    'this will not match participant list to repsonders, but we are loading
                    'only a list.
                    ApplyParticipantList(oLoadedList, , True)
                Case Else
                    DestroyUnknownNode(srData)
            End Select

            'eat any whitespace in the text stream'
            EatWhiteSpace(srData)
        Loop

        'the following code should NOT run when loading a question list from xml'
        If IsAnonymous Then
            'unassigned responders for an anonymous list
            'responder deviceID is unimportant'
            Dim oResponder As TTResponder
            ' For anonymous sessions every loaded responder is queued as unassigned, so
            ' AddResponder hands them out in order to new device IDs instead of creating
            ' responders.
            For Each oResponder In _Responders.Values
                _UnassignedAnonymousResponders.Add(oResponder)
            Next
        End If

        Clean()
        PublicMethods.RestoreCultureInfo()
        Return True
    End Function

    ''' <summary>
    ''' Collects description, time and device ID from the children and adds one event when the
    ''' &lt;/event&gt; end tag is reached. Only deviceId is reset between events, so an event
    ''' missing description or time reuses the previous event's value, and a first event without
    ''' time gets DateTime's default.
    ''' </summary>
    Private Sub LoadEvents(srData As XmlReader)
        'Starts on the events node
        'Loop through each node until we hit the end events element

        Dim oWhen As DateTime
        Dim Description As String = ""
        Dim deviceId As String = Nothing

        srData.Read()
        EatWhiteSpace(srData)
        ' The loop depends on the ReadXML helpers and DestroyUnknownNode moving the reader past
        ' the node they handle. The event case reads past its own start and end tags explicitly.
        Do Until srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "events"

            Select Case srData.Name
                Case "event"
                    If srData.NodeType = XmlNodeType.EndElement Then
                        AddEvent(Description, oWhen, deviceId)
                        deviceId = Nothing
                    End If
                    srData.Read()
                Case "description"
                    Description = XMLUnEscape(ReadXMLString(srData))
                Case "time"
                    oWhen = ReadXMLDate(srData)
                Case "deviceid"
                    deviceId = XMLUnEscape(ReadXMLString(srData))
                Case Else
                    DestroyUnknownNode(srData)
            End Select


            EatWhiteSpace(srData)
        Loop

        ' Steps past </events> so the caller's loop sees the next sibling.
        srData.Read()

    End Sub

    ''' <summary>
    ''' Follows the LoadEvents pattern: one AddFeedback per &lt;/userfeedback&gt;. ID, message and
    ''' time are all carried over from the previous item when missing.
    ''' </summary>
    Private Sub LoadFeedback(srData As XmlReader)


        Dim tTime As DateTime
        Dim sMess As String
        Dim sID As String

        sID = ""
        sMess = ""
        srData.Read()
        EatWhiteSpace(srData)

        Do Until srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "feedback"
            Select Case srData.Name

                Case "userfeedback"
                    If srData.NodeType = XmlNodeType.EndElement Then
                        AddFeedback(sID, sMess, tTime)
                    End If
                    srData.Read()
                Case "deviceid"
                    sID = XMLUnEscape(ReadXMLString(srData))
                Case "message"
                    sMess = XMLUnEscape(ReadXMLString(srData))
                Case "time"
                    tTime = ReadXMLDate(srData)
                Case Else
                    DestroyUnknownNode(srData)

            End Select
            EatWhiteSpace(srData)
        Loop

        srData.Read()

    End Sub

    ''' <summary>
    ''' Reads the session-level properties element into the session fields, skipping unknown
    ''' children.
    ''' </summary>
    Private Sub LoadProperties(srData As XmlReader)
        'reads in the session data from xml''

        srData.Read()

        Do Until srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "properties"

            Select Case srData.Name
                Case "guid"
                    Dim guidString As String = ReadXMLString(srData)
                    ' A missing or blank guid gets a fresh GUID instead of failing in the Guid
                    ' constructor.
                    If guidString Is Nothing OrElse Trim(guidString) = "" Then
                        Me.SessionID = Guid.NewGuid
                    Else
                        Me.SessionID = New Guid(guidString)
                    End If
                Case "sourceid"
                    Me.SourceID = XMLUnEscape(ReadXMLString(srData))       'Sessions have an OPTIONAL system to be tied to "something"
                Case "sessiontype"
                    _SessionType = ReadXMLInteger(srData)
                Case "product"
                    Me.ProductName = XMLUnEscape(ReadXMLString(srData))
                Case "productversion"
                    Me.ProductVersion = XMLUnEscape(ReadXMLString(srData))
                Case "ttxmlversion"
                    OriginalVersion = ReadXMLString(srData)
                Case "os"
                    Me.OperatingSystem = XMLUnEscape(ReadXMLString(srData))
                Case "datecreated"

                    Dim DateCreated As String = XMLUnEscape(ReadXMLString(srData))
                    ' A string is assigned to a DateTime, which Option Strict Off allows through a
                    ' culture-dependent conversion; Load sets the culture beforehand.
                    CreationDate = DateCreated
                Case "anonymous"
                    ' Sets both the session flag and the flag on the current participant list,
                    ' which at this point is the auto list Load has just created.
                    Me.Anonymous = ReadXMLBoolean(srData)
                    ParticipantList.bAnonymousList = Me.Anonymous
                Case "simulated"
                    Me.Simulated = ReadXMLBoolean(srData)
                Case "merged"
                    Me.Merged = ReadXMLBoolean(srData)

                Case Else
                    DestroyUnknownNode(srData)
            End Select

            EatWhiteSpace(srData)
        Loop

        srData.Read() 'end the properties and finish this

    End Sub

    ''' <summary>
    ''' Each responder element is read into a responder found or created by its upper-cased device
    ''' ID, so repeated device IDs merge into one responder.
    ''' </summary>
    Private Sub LoadResponders(srData As XmlReader)
        Dim sDeviceID As String
        Dim oVersion As TTVersion
        Dim sVersionCode As String
        Dim oResponder As TTResponder

        srData.Read()
        'read from the list'
        Do Until srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "responders"
            If srData.Name = "responder" Then
                'load each responder
                srData.Read()

                ' deviceid must come before a responder's other fields. Fields read while
                ' oResponder is still Nothing are dropped by the checks below.
                oResponder = Nothing

                Do Until srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "responder"
                    'read into this responder
                    Select Case srData.Name
                        Case "deviceid"
                            sDeviceID = ReadXMLString(srData)
                            'get the responder and/or add it
                            oResponder = Responder(UCase(sDeviceID))
                            ' A new responder is created with this session as parent and
                            ' registered under the upper-cased ID.
                            If oResponder Is Nothing Then
                                oResponder = New TTResponder(Me)
                                oResponder.DeviceID = sDeviceID
                                _Responders.Add(UCase(sDeviceID), oResponder)
                            End If
                        Case "firstname"
                            'read the responder
                            If Not oResponder Is Nothing Then
                                ' User data is created the first time a name or user ID is read.
                                If oResponder.oUserData Is Nothing Then
                                    oResponder.oUserData = New TTResponder.TTUserData
                                End If
                                oResponder.oUserData.FirstName = ReadXMLString(srData)
                            End If
                        Case "lastname"
                            'read the responder
                            If Not oResponder Is Nothing Then
                                If oResponder.oUserData Is Nothing Then
                                    oResponder.oUserData = New TTResponder.TTUserData
                                End If
                                oResponder.oUserData.LastName = ReadXMLString(srData)
                            End If
                        Case "userid"
                            'read the responder
                            If Not oResponder Is Nothing Then
                                If oResponder.oUserData Is Nothing Then
                                    oResponder.oUserData = New TTResponder.TTUserData
                                End If
                                oResponder.oUserData.UserId = ReadXMLString(srData)
                            End If
                        ' "MASTER" means the default, so no version is set. Any other code is
                        ' looked up among the versions already loaded, and an unknown code is
                        ' ignored.
                        Case "versioncode"
                            'set up the version
                            sVersionCode = ReadXMLString(srData)
                            ''the DEFAULT for version is "master", the default version
                            If sVersionCode = "MASTER" Then
                                oVersion = Nothing
                            Else
                                oVersion = Version(sVersionCode)
                                If Not oVersion Is Nothing Then oResponder.SetVersion(oVersion)
                            End If

                        Case "deviceindex"
                            If Not oResponder Is Nothing Then
                                oResponder.DeviceTestIndex = ReadXMLInteger(srData)
                            End If
                        Case "teststate"
                            If Not oResponder Is Nothing Then
                                oResponder.TestState = ReadXMLInteger(srData)
                            End If
                        Case Else
                            DestroyUnknownNode(srData)
                    End Select
                    EatWhiteSpace(srData)
                Loop
                ' Steps past </responder>.
                srData.Read()
            Else
                'not responder, but should be'
                DestroyUnknownNode(srData)
            End If
            EatWhiteSpace(srData)
        Loop

        srData.Read()

    End Sub

    ''' <summary>
    ''' Each version element becomes a TTVersion parented to this session. It goes into both the
    ''' keyed lookup (upper-cased code) and the ordered list, and a duplicate code makes
    ''' SortedList.Add throw.
    ''' </summary>
    Private Sub LoadVersions(srData As XmlReader)
        Dim oVersion As TTVersion

        srData.Read()
        'read from the list'
        Do Until srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "versions"
            oVersion = Nothing
            Select Case srData.Name
                Case "version"
                    oVersion = New TTVersion(Me)
                    oVersion.Load(srData)
                    _Versions.Add(UCase(oVersion.Code), oVersion)
                    _VersionList.Add(oVersion)
                Case Else
                    DestroyUnknownNode(srData)
            End Select
            EatWhiteSpace(srData)
        Loop
        srData.Read()
    End Sub

    ''' <summary>
    ''' Groups are created through AddGroup, so they join _Groups in file order before their content
    ''' is loaded.
    ''' </summary>
    Private Sub LoadQuestionGroups(srData As XmlReader)
        Dim oGroup As TTQuestionGroup

        srData.Read()
        'read from the list'
        Do Until srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "questiongroups"
            oGroup = Nothing
            Select Case srData.Name
                Case "questiongroup"
                    oGroup = AddGroup()
                    oGroup.Load(srData)
                Case Else
                    DestroyUnknownNode(srData)
            End Select
            EatWhiteSpace(srData)
        Loop
        srData.Read()
    End Sub

    ''' <summary>
    ''' Called with the reader on the questionlist element, from both Load and the public
    ''' LoadQuestionList, and returns with the reader just past its end tag.
    ''' </summary>
    Private Sub LoadQuestionList(srData As XmlReader, Optional oCounts As QuestionTypeCounts = Nothing, Optional AllowAnonymousQuestions As Boolean = True)
        ''Assumes we're on a question list node
        srData.Read()
        EatWhiteSpace(srData)

        'reads in the question list via xml'
        Do Until srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "questionlist"
            Dim oQuestion As TTQuestion = Nothing
            Select Case srData.Name
                Case "questionlisttemplate"
                    _Template.Load(srData)
                Case "questions"
                    LoadQuestions(srData, oCounts, AllowAnonymousQuestions)
                Case "versions"
                    LoadVersions(srData)
                Case "questiongroups"
                    LoadQuestionGroups(srData)
                Case "properties"
                    ' The questionlist properties are read inline. The tags case only reads past
                    ' the tags start tag, so each tag child is then handled at this level and
                    ' appended to _QuestionListTags. Tags are appended, never cleared.
                    srData.Read()
                    Do Until srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "properties"
                        Select Case srData.Name
                            Case "name"
                                Name = ReadXMLString(srData)
                            Case "guid"
                                ' Unlike LoadProperties, this guid is used as read, with no
                                ' replacement for an empty value.
                                Me.SessionID = New Guid(ReadXMLString(srData))
                            Case "tags"
                                srData.Read()
                            Case "tag"
                                _QuestionListTags.Add(ReadXMLString(srData))
                            Case "description"
                                Description = ReadXMLString(srData)
                            Case "date"
                                QuestionListDate = ReadXMLDate(srData)
                            Case "questionlistsource"
                                ' An empty questionlistsource element skips the inner loop. In
                                ' both cases the final Read moves past the element or its end tag.
                                ' Inside the loop, each child element's name becomes the key and
                                ' its text the value, while other nodes are stepped over.
                                If Not srData.IsEmptyElement Then
                                    srData.Read()
                                    Do Until srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "questionlistsource"
                                        If srData.NodeType = XmlNodeType.Element Then
                                            QuestionListSource(srData.Name) = ReadXMLString(srData)
                                        Else
                                            srData.Read()
                                        End If
                                    Loop
                                End If
                                srData.Read()
                            Case "readonly"
                                IsReadOnly = ReadXMLBoolean(srData)
                            Case Else
                                DestroyUnknownNode(srData)
                        End Select
                        EatWhiteSpace(srData)
                    Loop
                    srData.Read()
                Case Else
                    DestroyUnknownNode(srData)
            End Select
            EatWhiteSpace(srData)
        Loop
        srData.Read()
    End Sub

    ''' <summary>
    ''' Reads each known question element into a new question created by AddQuestion, which also
    ''' raises QuestionAdded and sets CurrentQuestion. Unknown elements are skipped without creating
    ''' a question.
    ''' </summary>
    Private Sub LoadQuestions(srData As XmlReader, Optional oCounts As QuestionTypeCounts = Nothing, Optional AllowAnonymousQuestions As Boolean = True)
        ''Assumes we're on a questions node
        If srData.IsEmptyElement Then
            ' A self-closing questions element has no end tag for the loop below to stop at, so it
            ' is passed over here.
            srData.Read()
            Exit Sub
        End If
        srData.Read()

        'reads in the question list via xml'
        Do Until srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "questions"

            Dim oQuestion As TTQuestion = Nothing

            Select Case srData.Name

                ' Every multichoice element is created as a SingleResponse question before its
                ' content is loaded.
                Case "multichoice"
                    oQuestion = AddQuestion(eQuestionType.SingleResponse)
                    oQuestion.Load(srData)

                Case "essay"
                    oQuestion = AddQuestion(eQuestionType.Essay)
                    oQuestion.Load(srData)
                Case "shortanswer"
                    oQuestion = AddQuestion(eQuestionType.ShortAnswer)
                    oQuestion.Load(srData)
                Case "numeric"
                    oQuestion = AddQuestion(eQuestionType.Numeric)
                    oQuestion.Load(srData)
                Case "priorityranking"
                    oQuestion = AddQuestion(eQuestionType.PriorityRanking)
                    oQuestion.Load(srData)
                Case "m2m"
                    oQuestion = AddQuestion(eQuestionType.M2M)
                    oQuestion.Load(srData)
                Case "matching"
                    oQuestion = AddQuestion(eQuestionType.Matching)
                    oQuestion.Load(srData)
                Case Else
                    DestroyUnknownNode(srData)
            End Select

            ' A question flagged anonymous in the file is switched to anonymous mode only when
            ' AllowAnonymousQuestions is True. Otherwise MakeAnonymous is not called.
            If Not oQuestion Is Nothing AndAlso oQuestion.Anonymous Then
                If AllowAnonymousQuestions Then oQuestion.MakeAnonymous()
            End If
            ' Each loaded question is scored straight away. When oCounts is given, it tallies the
            ' accepted questions by type.
            If oQuestion IsNot Nothing Then oQuestion.Score()
            If oCounts IsNot Nothing AndAlso oQuestion IsNot Nothing Then oCounts.AddAccepted(oQuestion.TPQuestionType)

            'empty, now pass

            EatWhiteSpace(srData)
        Loop

        ' Steps past </questions>.
        srData.Read()
    End Sub


#Region "Score Properties"

    ''' <summary>
    ''' Returns zero when no metadata is set.
    ''' </summary>
    Public ReadOnly Property AttendancePoints() As Double
        Get
            If _MetaData Is Nothing Then Return 0
            Return _MetaData.AttendancePoints

        End Get
    End Property

    ''' <summary>
    ''' Fraction of the maximum score, averaged over all participants, not just active ones.
    ''' Example: totals 8 and 6 with CalculatedPoints 10 and two participants give 14/10/2 = 0.7.
    ''' Returns 0 when there are no points or no participants.
    ''' </summary>
    Public ReadOnly Property AverageCalculatedScore() As Double
        Get
            Dim oParticipant As TTParticipant
            Dim dTotalScore As Double = 0
            For Each oParticipant In ParticipantList.Participants
                dTotalScore = dTotalScore + oParticipant.TotalPoints
            Next
            If CalculatedPoints = 0 Or ParticipantList.Count = 0 Then
                Return 0
            Else
                Return (dTotalScore / CalculatedPoints) / ParticipantList.Count
            End If
        End Get
    End Property

    ''' <summary>
    ''' Averages over active participants only and divides by TotalPoints, which includes attendance
    ''' points. Example: active totals 9 and 6 with TotalPoints 10 give 15/2/10 = 0.75. Returns 0
    ''' when there are no points or no active participants.
    ''' </summary>
    Public ReadOnly Property AverageScore() As Double Implements ITTQuestionList.AverageScore
        Get
            Dim oParticipant As TTParticipant
            Dim answerList = ActiveParticipants

            Dim dTotalScore As Double = 0
            For Each oParticipant In answerList
                dTotalScore += oParticipant.TotalPoints
            Next
            If TotalPoints = 0 Or answerList.Count = 0 Then
                Return 0
            Else
                Return (dTotalScore / answerList.Count) / TotalPoints
            End If
        End Get
    End Property


    ''' <summary>
    ''' Without versions, the sum of MaxPoints over non-anonymous questions. With versions, each
    ''' version's non-anonymous MaxPoints are summed and the highest sum is returned. Example:
    ''' version A holds 5+5 and version B holds 5+3+4, so the result is 12. A version with no
    ''' questions contributes 0.
    ''' </summary>
    Public ReadOnly Property CalculatedPoints() As Double
        Get
            Dim oQuestion As TTQuestion
            Dim dPoints As Double = 0
            Dim dHighestScore As Double
            Dim oVersion As TTVersion
            Dim oNewQuestion As TTVersionedQuestion
            'Session points are the maximum possible score any
            'participant could possibly get on a given session
            'For every question in the session, for anonymous
            'questions use the question scored against "QuestionID"

            'Or, if we have versions, use the version calculated
            'points for the version with the highest total
            'number of points.
            If HasVersions = False Then
                For Each oQuestion In _Questions
                    If oQuestion.Anonymous = False Then dPoints = dPoints + oQuestion.MaxPoints
                Next
                Return dPoints
            End If
            ''has versions yes'
            dHighestScore = 0

            For Each oVersion In _VersionList
                dPoints = 0
                For Each oNewQuestion In oVersion.oQuestions
                    If oNewQuestion.Base.Anonymous = False Then dPoints += oNewQuestion.Base.MaxPoints
                Next
                If dHighestScore < dPoints Then dHighestScore = dPoints
            Next
            Return dHighestScore
        End Get
    End Property

    ''' <summary>
    ''' Manual metadata overrides the calculated maximum. Otherwise, or when there is no metadata,
    ''' CalculatedPoints is used.
    ''' </summary>
    Public ReadOnly Property PerformancePoints() As Double
        Get
            If _MetaData Is Nothing Then Return CalculatedPoints
            If _MetaData.IsManual = False Then Return CalculatedPoints
            Return _MetaData.Points
        End Get
    End Property

    ''' <summary>
    ''' Used as the denominator in AverageScore.
    ''' </summary>
    Public ReadOnly Property TotalPoints() As Double
        Get
            Return PerformancePoints + AttendancePoints
        End Get
    End Property

    ''' <summary>
    ''' Average ResponseCount per responder. iResponses ends equal to _Responders.Count, and "/" on
    ''' two Integers yields a Double in Visual Basic, so 7 answers over 2 responders gives 3.5.
    ''' </summary>
    Public ReadOnly Property AverageResponseCountPerResponder() As Double
        Get
            'number of responders'
            If _Responders.Count = 0 Then Return 0

            Dim iAnswers As Integer = 0
            Dim oResponder As TTResponder
            Dim iResponses As Integer = 0
            Dim sKey As String
            For Each sKey In _Responders.Keys
                oResponder = _Responders(sKey)
                iAnswers = iAnswers + oResponder.ResponseCount
                iResponses = iResponses + 1
            Next

            If iResponses = 0 Then Return 0
            Return iAnswers / iResponses

        End Get
    End Property

    ''' <summary>
    ''' Counts distinct responder device IDs across all question responses, compared
    ''' case-sensitively. The result is a whole number even though the type is Double.
    ''' </summary>
    Public ReadOnly Property HighestResponseCount() As Double
        Get
            Dim alResponders As New List(Of String)
            Dim oQuestion As TTQuestion
            Dim oResponse As TTResponse

            For Each oQuestion In Questions
                For Each oResponse In oQuestion.Responses
                    If alResponders.Contains(oResponse.Responder.DeviceID) = False Then
                        alResponders.Add(oResponse.Responder.DeviceID)
                    End If
                Next
            Next
            Return alResponders.Count
        End Get
    End Property


    ''' <summary>
    ''' Returns the number of responders who have responded at least one version question or more
    ''' </summary>
    Public ReadOnly Property RespondedVersionCount As Integer
        Get
            ' With versions, counts the versions that have at least one response from a responder
            ' assigned to that same version. The flag keeps a version from being counted again on
            ' later questions, since Exit For leaves only the response loop. Example: three
            ' versions where only A and C have such responses gives 2. Without versions, any
            ' response at all gives 1.
            Dim count As Integer = 0
            If HasVersions Then
                For Each oVer As TTVersion In Versions
                    Dim responsesCounted As Boolean = False
                    For Each vQuestion In oVer.Questions
                        For Each response In vQuestion.Responses
                            If responsesCounted = False AndAlso response.Responder.Version Is oVer Then
                                responsesCounted = True
                                count += 1
                                Exit For
                            End If
                        Next
                    Next
                Next

            ElseIf HasResponses Then
                count = 1
            End If
            Return count
        End Get
    End Property

#End Region

#Region "Session Properties"

    Private _Name As String = ""
    ''' <summary>
    ''' Each new session gets a fresh GUID, which LoadProperties overwrites.
    ''' </summary>
    Private _SessionID As Guid = Guid.NewGuid

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
        End Set
    End Property

    Public Property SessionID() As Guid
        Get
            Return _SessionID
        End Get
        Set(value As Guid)
            _SessionID = value
        End Set
    End Property


    Private _SourceID As String = ""


    Public Property SourceID() As String
        Get
            Return _SourceID
        End Get
        Set(value As String)
            _SourceID = value
        End Set
    End Property


    ''' <summary>
    ''' This default applies until the constructor assigns its parameter.
    ''' </summary>
    Private _SessionType As TTSessionType = TTSessionType.DraleZa


    Public Property SessionType() As TTSessionType
        Get
            Return _SessionType
        End Get
        Set(value As TTSessionType)
            _SessionType = value
        End Set
    End Property


    ''' <summary>
    ''' Taken from the running application's assembly info at construction. A loaded session instead
    ''' reports the product stored in its file.
    ''' </summary>
    Private _ProductName As String = My.Application.Info.ProductName

    Public Property ProductName() As String
        Get
            Return _ProductName
        End Get
        Set(value As String)
            _ProductName = value
        End Set
    End Property


    Private _ProductVersion As String = My.Application.Info.Version.ToString


    Public Property ProductVersion() As String
        Get
            Return _ProductVersion
        End Get
        Set(value As String)
            _ProductVersion = value
        End Set
    End Property


    ''' <summary>
    ''' Set to the local time when the object is created, and replaced from datecreated by
    ''' LoadProperties.
    ''' </summary>
    Private _CreationDate As DateTime = Now


    Public Property CreationDate() As DateTime
        Get
            Return _CreationDate
        End Get
        Set(value As DateTime)
            _CreationDate = value
        End Set
    End Property


    ''' <summary>
    ''' Saved as the date element of the questionlist properties and read back by LoadQuestionList.
    ''' </summary>
    Private _QuestionListDate As DateTime = Now


    Public Property QuestionListDate() As DateTime
        Get
            Return _QuestionListDate
        End Get
        Set(value As DateTime)
            _QuestionListDate = value
        End Set
    End Property


    Private _OperatingSystem As String = ""


    Public Property OperatingSystem() As String
        Get
            Return _OperatingSystem
        End Get
        Set(value As String)
            _OperatingSystem = value
        End Set
    End Property


    Private _Simulated As Boolean = False


    Public Property Simulated() As Boolean
        Get
            Return _Simulated
        End Get
        Set(value As Boolean)
            _Simulated = value
        End Set
    End Property


    Private _Merged As Boolean = False


    Public Property Merged() As Boolean
        Get
            Return _Merged
        End Get
        Set(value As Boolean)
            _Merged = value
        End Set
    End Property


    ''' <summary>
    ''' Save does not write this value, so CopySession copies it by hand. Path, PlainFileName and
    ''' Extension each split and rebuild it.
    ''' </summary>
    Private _FileName As String = ""


    Public Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(value As String)
            _FileName = value
        End Set
    End Property


    ''' <summary>
    ''' AddQuestion points this at each new question, so after a load it names the last question
    ''' read.
    ''' </summary>
    Private _CurrentQuestion As TTQuestion = Nothing


    Public Property CurrentQuestion() As TTQuestion
        Get
            Return _CurrentQuestion
        End Get
        Set(value As TTQuestion)
            _CurrentQuestion = value
        End Set
    End Property


    Private _Description As String = ""


    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(value As String)
            _Description = value
        End Set
    End Property


    ''' <summary>
    ''' Holds the XML version the session was read from. A new session reports the current
    ''' XMLVersion.
    ''' </summary>
    Private _OriginalVersion As String = XMLVersion

    Public Property OriginalVersion() As String
        Get
            Return _OriginalVersion
        End Get
        Set(value As String)
            _OriginalVersion = value
        End Set
    End Property


    Private _ControlNumber As String = ""


    Public Property ControlNumber() As String
        Get
            Return _ControlNumber
        End Get
        Set(value As String)
            _ControlNumber = value
        End Set
    End Property


    ''' <summary>
    ''' Saved as readonly in the questionlist properties and restored by LoadQuestionList.
    ''' </summary>
    Private _IsReadOnly As Boolean = False


    Public Property IsReadOnly() As Boolean
        Get
            Return _IsReadOnly
        End Get
        Set(value As Boolean)
            _IsReadOnly = value
        End Set
    End Property


    ''' <summary>
    ''' Written and read as the template inside questionlist.
    ''' </summary>
    Private _Template As TTQuestionListTemplate = New TTQuestionListTemplate


    Public Property Template() As TTQuestionListTemplate
        Get
            Return _Template
        End Get
        Set(value As TTQuestionListTemplate)
            _Template = value
        End Set
    End Property


    ''' <summary>
    ''' Separate from IsAnonymous, which reads the participant list flag. LoadProperties sets both,
    ''' and AcceptNewDevices reads this one.
    ''' </summary>
    Private _Anonymous As Boolean = False

    Public Property Anonymous() As Boolean
        Get
            Return _Anonymous
        End Get
        Set(value As Boolean)
            _Anonymous = value
        End Set
    End Property


    ''' <summary>
    ''' Base folder for question, answer and group files. The copy methods resolve file names
    ''' against it and skip names that resolve outside it.
    ''' </summary>
    Private _WorkingDirectory As String = ""


    Public Property WorkingDirectory() As String
        Get
            Return _WorkingDirectory
        End Get
        Set(value As String)
            _WorkingDirectory = value
        End Set
    End Property

#End Region

#Region "Events"

    ''' <summary>
    ''' These events are raised through the Friend Raise* helpers below, so other classes in the
    ''' library can fire them on the session.
    ''' </summary>
    Public Event SessionLoaded()
    Public Event QuestionAdded(oQuestion As TTQuestion)
    Public Event QuestionRemoved()
    Public Event ResponseReceived(oResponse As TTResponse)
    Public Event ResponsesCleared()
    Public Event ParticipantReset(oParticipant As TTParticipant)
    Public Event VersionChanged(oVersion As TTVersion)
    Public Event VersionAdded(oVersion As TTVersion)
    Public Event ParticipantAdded(oParticipant As TTParticipant)
    Public Event ParticipantRemoved()
    Public Event VersionRemoved(oVersion As TTVersion)
    Public Event AnswersChanged(oQuestion As TTQuestion)
    Public Event FeedbackAdded(oFeedback As TTUserFeedback)
    Public Event ParticipantInfoChanged(oParticipant As TTParticipant)
    Public Event ParticipantListChanged()
    Public Event WarningMessage(iMessage As eTPSessionCode, Data As String)
    Public Event ErrorMessage(iMessage As eTPSessionCode, Data As String)
    Public Event ProgressMessage(iMessage As eTPSessionCode, Data As String)
    Public Event SaveState(NeedSaved As Boolean)

    Friend Sub RaiseSessionLoaded()
        RaiseEvent SessionLoaded()
    End Sub

    Friend Sub RaiseQuestionAdded(oQuestion As TTQuestion)
        RaiseEvent QuestionAdded(oQuestion)
    End Sub

    Friend Sub RaiseQuestionRemoved()
        RaiseEvent QuestionRemoved()
    End Sub

    Friend Sub RaiseResponseReceived(oResponse As TTResponse)
        RaiseEvent ResponseReceived(oResponse)
    End Sub

    Friend Sub RaiseResponsesCleared()
        RaiseEvent ResponsesCleared()
    End Sub

    Friend Sub RaiseParticipantReset(oParticipant As TTParticipant)
        RaiseEvent ParticipantReset(oParticipant)
    End Sub

    Friend Sub RaiseVersionChanged(oVersion As TTVersion)
        RaiseEvent VersionChanged(oVersion)
    End Sub

    Friend Sub RaiseVersionAdded(oversion As TTVersion)
        RaiseEvent VersionAdded(oversion)
    End Sub

    Friend Sub RaiseParticipantAdded(oParticipant As TTParticipant)
        RaiseEvent ParticipantAdded(oParticipant)
    End Sub

    Friend Sub RaiseParticipantRemoved()
        RaiseEvent ParticipantRemoved()
    End Sub

    Friend Sub RaiseVersionRemoved(oversion As TTVersion)
        RaiseEvent VersionRemoved(oversion)
    End Sub

    ''' <summary>
    ''' The session is marked dirty and the question rescored before AnswersChanged fires. Handlers
    ''' therefore see the new score, and SaveState(True) arrives first.
    ''' </summary>
    Friend Sub RaiseQuestionChanged(oQuestion As TTQuestion)
        MakeDirty()
        oQuestion.Score()
        RaiseEvent AnswersChanged(oQuestion)
    End Sub

    ''' <summary>
    ''' Takes Object and casts it, so any argument that is not a TTUserFeedback throws
    ''' InvalidCastException.
    ''' </summary>
    Friend Sub RaiseFeedbackAdded(oFeedback As Object)
        RaiseEvent FeedbackAdded(CType(oFeedback, TTUserFeedback))
    End Sub

    Friend Sub RaiseParticipantInfoChanged(oParticipant As TTParticipant)
        RaiseEvent ParticipantInfoChanged(oParticipant)
    End Sub

    Friend Sub RaiseParticipantListChanged()
        RaiseEvent ParticipantListChanged()
    End Sub

    Friend Sub RaiseWarningMessage(iMessage As eTPSessionCode, Data As String)
        RaiseEvent WarningMessage(iMessage, Data)
    End Sub

    Friend Sub RaiseErrorMessage(iMessage As eTPSessionCode, Data As String)
        RaiseEvent ErrorMessage(iMessage, Data)
    End Sub

    Friend Sub RaiseProgressMessage(iMessage As eTPSessionCode, Data As String)
        RaiseEvent ProgressMessage(iMessage, Data)
    End Sub

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Field initializers run before this body, so _Responders exists and is empty, and
    ''' MakeAutoList builds an empty auto list.
    ''' </summary>
    Public Sub New(Optional oSessionType As TTSessionType = TTSessionType.Unknown)

        SessionType = oSessionType

        'automatically create a participant list
        MakeAutoList()

        ' Every new session gets a random source ID, which LoadProperties overwrites from
        ' sourceid.
        SourceID = PublicMethods.ShowGUID(System.Guid.NewGuid)
        ' If the OS name cannot be read, OperatingSystem stays "".
        Try
            OperatingSystem = My.Computer.Info.OSFullName
        Catch ex As Exception

        End Try
    End Sub

#End Region

    '' DO WE ALLOW NEW RESPONDERS TO ADD TO THIS SESSION?'
    '' ANONYMOUS AND AUTOLIST SESSIONS ALLOW A PPTOR TO BE AUTOMATICALLY MADE FOR A RESPONDER THAT IS NOT PART OF THE ORIGINAL RESPONSES'
    '' THIS WILL SIMPLY SWAP OUT A CURRENT PARTICIPANT WITH A RESPONDER IF ONE HAS NOT H'
    Private _AcceptNewDevices As Boolean = True

    ''' <summary>
    ''' Reads True when the stored flag is set, or when the session is Anonymous or uses an auto
    ''' list. Setting False therefore only has an effect for a non-anonymous session with an applied
    ''' list.
    ''' </summary>
    Public Property AcceptNewDevices() As Boolean
        Get
            If _AcceptNewDevices Then Return True
            If Anonymous Then Return True
            If IsAutoList Then Return True
            Return False
        End Get
        Set(value As Boolean)
            _AcceptNewDevices = value
        End Set
    End Property

    ''' <summary>
    ''' Counted from the keyed lookup, which the version members keep in step with _VersionList.
    ''' </summary>
    Public ReadOnly Property HasVersions() As Boolean
        Get
            '''' IF THIS SESSION HAS ANY VERSIONS AT ALL ... IT HAS VERSIONS'
            Return _Versions.Count > 0
        End Get
    End Property


    ''' <summary>
    ''' Returns True only for the TorleVia and HighStakes session types.
    ''' </summary>
    Public ReadOnly Property AllowInvalidResponses() As Boolean
        Get
            'only lorvonia key and high stakes allows invalid responses'

            If Me.SessionType = TTSessionType.TorleVia OrElse Me.SessionType = TTSessionType.HighStakes Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Walks the questions with an explicit enumerator and stops at the first one that has a
    ''' response. A session with no questions returns False.
    ''' </summary>
    Public ReadOnly Property HasResponses() As Boolean Implements ITTQuestionList.HasResponses
        Get
            'Check all questions for responses

            Dim oQEnum As List(Of TTQuestion).Enumerator
            Dim oQuestion As TTQuestion

            oQEnum = _Questions.GetEnumerator

            Do Until oQEnum.MoveNext = False
                oQuestion = oQEnum.Current
                If oQuestion.ResponseCount > 0 Then
                    oQEnum.Dispose()
                    Return True
                End If
            Loop
            oQEnum.Dispose()

            Return False

        End Get
    End Property


    Public ReadOnly Property LastQuestion() As TTQuestion
        Get
            ' Returns Nothing when there are no questions.
            If _Questions.Count > 0 Then Return _Questions.Item(_Questions.Count - 1)
            Return Nothing
        End Get
    End Property


    Private _RepositoryID As Guid = Guid.Empty
    ''' <summary>
    ''' With metadata, the metadata's repository GUID is returned and cached; without it, the
    ''' session ID is. Because the getter always overwrites _RepositoryID, a value set while
    ''' MetaData is Nothing is not what the getter later returns.
    ''' </summary>
    Public Property RepositoryID() As Guid
        Get
            If Not MetaData Is Nothing Then
                _RepositoryID = MetaData.RepositoryGUID
                Return MetaData.RepositoryGUID
            End If

            'otherwise the repository id is the same as the session id'
            _RepositoryID = SessionID
            Return _RepositoryID
        End Get
        Set(value As Guid)
            _RepositoryID = value
            'only set repository id on meta data
            If MetaData Is Nothing Then Exit Property

            MetaData.RepositoryGUID = _RepositoryID
        End Set
    End Property

    Private _MetaData As TTSessionMetaData
    ''' <summary>
    ''' Setting metadata also repoints _Tags at the metadata's tag list, and setting Nothing points
    ''' it back at the question-list tags.
    ''' </summary>
    Public Property MetaData() As TTSessionMetaData
        Get
            Return _MetaData
        End Get
        Set(value As TTSessionMetaData)
            _MetaData = value
            If _MetaData Is Nothing Then
                _Tags = _QuestionListTags
            Else
                _Tags = _MetaData.oTags
            End If
        End Set
    End Property


    ''' <summary>
    ''' Manipulate the full path of the file
    ''' </summary>
    ''' <value>Extension in format ".qsn"</value>
    Public Property Extension() As String
        Get
            'return the file extension for the file
            Return FileName.Substring(FileName.LastIndexOf("."))
        End Get
        Set(value As String)
            ' Rebuilds FileName from the current path and plain name, so FileName must already
            ' contain a "." after its last separator; the Extension getter throws otherwise.
            ' Example: "C:\a\quiz.qsn" with ".bak" becomes "C:\a\quiz.bak".
            FileName = Path & PlainFileName & value
        End Set
    End Property

    ''' <summary>
    ''' Manipulate the full path of the file
    ''' </summary>
    ''' <value>Path, with "\" as separator and ending</value>
    Public Property Path() As String
        Get
            ' Returns everything up to and including the last "\", or "" when there is none. Only
            ' "\" counts as a separator here, while PlainFileName also accepts "/".
            Return FileName.Substring(0, FileName.LastIndexOf("\") + 1)
        End Get
        Set(value As String)
            ' Keeps the plain name and extension, so the value needs its own trailing separator.
            ' Example: "C:\a\quiz.qsn" with "D:\b\" becomes "D:\b\quiz.qsn".
            FileName = value & PlainFileName & Extension
        End Set
    End Property


    ''' <summary>
    ''' Manipulate the full path of the file
    ''' </summary>
    ''' <value>File name without path or extension</value>
    Public Property PlainFileName() As String
        Get
            ' After the last "\" or "/" (a path of this system under Mono).
            Dim iStart As Integer = FileName.LastIndexOfAny({"\"c, "/"c}) + 1
            ' FileName must have a "." after its last separator, or the length comes out negative
            ' and Substring throws.
            Return FileName.Substring(iStart, FileName.LastIndexOf(".") - iStart)
        End Get
        Set(value As String)
            ' Example: "C:\a\quiz.qsn" with "final" becomes "C:\a\final.qsn".
            FileName = Path & value & Extension
        End Set
    End Property

    Public ReadOnly Property GroupCount() As Integer
        Get
            Return _Groups.Count
        End Get
    End Property

    Friend _Groups As New List(Of TTQuestionGroup)

    Public ReadOnly Property Groups() As IEnumerable(Of TTQuestionGroup)
        Get
            Return _Groups
        End Get
    End Property

    Public ReadOnly Property Group(Index As Integer) As TTQuestionGroup
        Get
            If Index < 0 OrElse Index >= _Groups.Count Then Return Nothing
            Return _Groups.Item(Index)
        End Get
    End Property

    Public Function AddGroup() As TTQuestionGroup
        Dim oNewGroup As New TTQuestionGroup(Me)
        _Groups.Add(oNewGroup)
        Return oNewGroup
    End Function

    ''' <summary>
    ''' Remove a group from the session.
    ''' </summary>
    Public Sub RemoveGroup(oGroup As TTQuestionGroup)
        ' A group that is not in this session is ignored.
        If Not _Groups.Contains(oGroup) Then Exit Sub

        ''Remove our ties to this group for our questions.
        Do While oGroup.oQuestions.Count > 0
            ' The loop ends only because setting a question's Group to Nothing takes it out of
            ' oGroup.oQuestions; it runs until that list is empty.
            oGroup.oQuestions.Item(0).Group = Nothing
        Loop

        _Groups.Remove(oGroup)
    End Sub


    ''' <summary>
    ''' _Questions keeps the order and _QuestionsLookup finds a question by Key. AddQuestion adds to
    ''' both, while MoveQuestion reorders only the list.
    ''' </summary>
    Friend _Questions As New List(Of TTQuestion)
    Friend _QuestionsLookup As New SortedList(Of String, TTQuestion)

    Public ReadOnly Property Questions() As IEnumerable(Of TTQuestion)
        Get
            Return _Questions
        End Get
    End Property

    ''' <summary>
    ''' An out-of-range index returns Nothing.
    ''' </summary>
    Public ReadOnly Property Question(Index As Integer) As TTQuestion
        Get
            'return a question object based on its index

            If Index < _Questions.Count AndAlso Index >= 0 Then
                Return _Questions.Item(Index)
            End If
            Return Nothing

        End Get
    End Property


    Public ReadOnly Property Question(ByVal Key As String) As TTQuestion
        Get
            If _QuestionsLookup.ContainsKey(Key) Then Return _QuestionsLookup.Item(Key)

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Under ITTQuestionList the session always presents itself as the master version.
    ''' </summary>
    Private ReadOnly Property ITTQuestionList_Text() As String Implements ITTQuestionList.Text
        Get
            Return "Master Version"
        End Get
    End Property


    Private ReadOnly Property ITTQuestionList_BaseSession() As TTSession Implements ITTQuestionList.BaseSession
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' The session is treated as the master list only when versions exist.
    ''' </summary>
    Private ReadOnly Property ITTQuestionList_IsMasterList() As Boolean Implements ITTQuestionList.IsMasterList
        Get
            Return HasVersions
        End Get
    End Property

    Private ReadOnly Property ITTQuestionList_QuestionListType() As ITTQuestionList.eQuestionListType Implements ITTQuestionList.QuestionListType
        Get
            Return ITTQuestionList.eQuestionListType.Session
        End Get
    End Property

    ''' <summary>
    ''' Builds a new list on each call, so callers can iterate it while the session changes.
    ''' </summary>
    Private ReadOnly Property ITTQuestionList_Questions() As IEnumerable(Of ITTQuestion) Implements ITTQuestionList.Questions
        Get
            Dim interfaceQuestions As New List(Of ITTQuestion)
            For Each oQuestion As ITTQuestion In Questions
                interfaceQuestions.Add(oQuestion)
            Next
            Return interfaceQuestions
        End Get
    End Property

    Private ReadOnly Property ITTQuestionList_Question(Index As Integer) As ITTQuestion Implements ITTQuestionList.Question
        Get
            Return Question(Index)
        End Get
    End Property

    Private ReadOnly Property ITTQuestionList_Question(Key As String) As ITTQuestion Implements ITTQuestionList.Question
        Get
            Return Question(Key)
        End Get
    End Property

    Private Function ContainsQuestion(oQuestion As ITTQuestion) As Boolean Implements ITTQuestionList.ContainsQuestion
        Return _QuestionsLookup.ContainsKey(oQuestion.Key)
    End Function


    ''' <summary>
    ''' Gives the same count as QuestionCountByType, exposed through the interface.
    ''' </summary>
    Public ReadOnly Property QuestionCount(questionType As eQuestionType) As Integer Implements ITTQuestionList.QuestionCount
        Get
            Dim icount As Integer = 0
            Dim iQ As Integer
            For iQ = 0 To _Questions.Count - 1
                If _Questions.Item(iQ).TPQuestionType = questionType Then icount += 1
            Next
            Return icount
        End Get
    End Property

    Public ReadOnly Property QuestionCount() As Integer
        Get
            Return _Questions.Count
        End Get
    End Property

    ''' <summary>
    ''' Without versions, this is the session's own question count. With versions, it is the largest
    ''' question count of any single version, which can be smaller than the session total.
    ''' </summary>
    Public ReadOnly Property HighestQuestionCount() As Integer
        Get
            Dim count As Integer
            count = _Questions.Count
            If HasVersions Then
                count = 0
                For i As Integer = 0 To VersionCount - 1
                    Dim oVersion As TTVersion = Version(i)
                    If oVersion.QuestionCount > count Then count = oVersion.QuestionCount
                Next
            End If
            Return count
        End Get
    End Property

    ''' <summary>
    ''' Counts questions whose TPQuestionType equals oType, in one pass.
    ''' </summary>
    Public ReadOnly Property QuestionCountByType(oType As eQuestionType) As Integer
        Get
            Dim oQuestion As TTQuestion
            Dim iCount As Integer = 0
            For Each oQuestion In _Questions
                If oQuestion.TPQuestionType = oType Then iCount += 1
            Next
            Return iCount
        End Get
    End Property

    ''' <summary>
    ''' Add a question to the object and creates a new current question property
    ''' </summary>
    Public Function AddQuestion(QType As eQuestionType) As TTQuestion

        ' Both SingleResponse and MultiResponse create a MultiChoiceQuestion, and any type not
        ' listed gets an UnknownQuestion. The new question becomes CurrentQuestion, joins both
        ' collections and raises QuestionAdded.
        Select Case QType

            Case eQuestionType.SingleResponse
                CurrentQuestion = New MultiChoiceQuestion(Me)
            Case eQuestionType.MultiResponse
                CurrentQuestion = New MultiChoiceQuestion(Me)
            Case eQuestionType.Matching
                CurrentQuestion = New MatchingQuestion(Me)
            Case eQuestionType.M2M
                CurrentQuestion = New M2MQuestion(Me)
            Case eQuestionType.ShortAnswer
                CurrentQuestion = New ShortAnswerQuestion(Me)
            Case eQuestionType.Essay
                CurrentQuestion = New EssayQuestion(Me)
            Case eQuestionType.Numeric
                CurrentQuestion = New NumericResponseQuestion(Me)
            Case eQuestionType.PriorityRanking
                CurrentQuestion = New PriorityRankingQuestion(Me)
            Case Else
                CurrentQuestion = New UnknownQuestion(Me)
        End Select

        _Questions.Add(CurrentQuestion)
        ' A question whose Key is already in the lookup makes SortedList.Add throw.
        _QuestionsLookup.Add(CurrentQuestion.Key, CurrentQuestion)

        RaiseQuestionAdded(CurrentQuestion)

        Return CurrentQuestion
    End Function

    ''' <summary>
    ''' Poll question adds the re-ask information to the question object'
    ''' </summary>
    Public Function PollQuestion(oSource As TTQuestion) As TTQuestion
        ' The copy gets a second fresh GUID after CopyQuestion's. RepollGUID points back at the
        ' source, so FindQuestionByRepollID can find the latest repoll.
        Dim oNewQuestion As TTQuestion

        oNewQuestion = CopyQuestion(oSource)
        oNewQuestion.GUID = Guid.NewGuid
        oNewQuestion.RepollGUID = oSource.GUID

        Return oNewQuestion
    End Function


    ''' <summary>
    ''' Appends a copy of oSource to this session and brings over the files it refers to. The source
    ''' may belong to another session.
    ''' </summary>
    Public Function ExactCopyQuestion(oSource As TTQuestion) As TTQuestion
        Dim oNewQuestion As TTQuestion
        Dim oNewAnswer As TTAnswer
        Dim oNewMatch As MatchingQuestion.MatchAnswer

        ' A new question of the same type is appended to this session first, then filled from the
        ' source.
        oNewQuestion = AddQuestion(oSource.TPQuestionType)
        oNewQuestion.ExactCopyQuestion(oSource)

        'if the question has files, copy them as well'
        For Each sFilename As String In oSource.Files
            ' Files are copied from the source session's WorkingDirectory into this session's only
            ' when all three hold: the name stays inside both folders, the source file exists, and
            ' the target does not. An existing target file is never overwritten.
            sFilename = Replace(sFilename, "/", "\")
            If Not (IsWithinFolder(oSource.Parent.WorkingDirectory, sFilename) AndAlso IsWithinFolder(WorkingDirectory, sFilename)) Then Continue For
            If File.Exists(oSource.Parent.WorkingDirectory & "\" & sFilename) AndAlso Not (File.Exists(WorkingDirectory & "\" & sFilename)) Then
                Common.CopyFile(oSource.Parent.WorkingDirectory & "\" & sFilename, WorkingDirectory & "\", sFilename)
            End If
        Next

        ' Files of the source question's group are copied under the same rules.
        If oSource.Group IsNot Nothing Then
            For Each sFilename As String In oSource.Group.Files
                sFilename = Replace(sFilename, "/", "\")
                If Not (IsWithinFolder(oSource.Parent.WorkingDirectory, sFilename) AndAlso IsWithinFolder(WorkingDirectory, sFilename)) Then Continue For
                If File.Exists(oSource.Parent.WorkingDirectory & "\" & sFilename) AndAlso Not (File.Exists(WorkingDirectory & "\" & sFilename)) Then
                    Common.CopyFile(oSource.Parent.WorkingDirectory & "\" & sFilename, WorkingDirectory & "\", sFilename)
                End If
            Next
        End If

        'copy answer files if the question has them

        If oNewQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
            ' The answer loop reads the new question's answers, so it has to run after
            ' ExactCopyQuestion has filled them.
            Dim oMCQ As MultiChoiceQuestion = CType(oNewQuestion, MultiChoiceQuestion)
            If Not oMCQ.Answers Is Nothing Then
                For Each oNewAnswer In oMCQ.Answers
                    For Each sFilename As String In oNewAnswer.Files
                        sFilename = Replace(sFilename, "/", "\")
                        If Not (IsWithinFolder(oSource.Parent.WorkingDirectory, sFilename) AndAlso IsWithinFolder(WorkingDirectory, sFilename)) Then Continue For
                        If File.Exists(oSource.Parent.WorkingDirectory & "\" & sFilename) AndAlso Not (File.Exists(WorkingDirectory & "\" & sFilename)) Then
                            Common.CopyFile(oSource.Parent.WorkingDirectory & "\" & sFilename, WorkingDirectory & "\", sFilename)
                        End If
                    Next
                Next
            End If
        End If

        'copy files if the question is matching'
        If oNewQuestion.TPQuestionType = eQuestionType.Matching Then
            ' Matching questions get the same treatment for each match's files.
            Dim oMatch As MatchingQuestion = CType(oNewQuestion, MatchingQuestion)
            If Not oMatch.Matches Is Nothing Then
                For Each oNewMatch In oMatch.Matches
                    For Each sFilename As String In oNewMatch.Files
                        sFilename = Replace(sFilename, "/", "\")
                        If Not (IsWithinFolder(oSource.Parent.WorkingDirectory, sFilename) AndAlso IsWithinFolder(WorkingDirectory, sFilename)) Then Continue For
                        If File.Exists(oSource.Parent.WorkingDirectory & "\" & sFilename) AndAlso Not (File.Exists(WorkingDirectory & "\" & sFilename)) Then
                            Common.CopyFile(oSource.Parent.WorkingDirectory & "\" & sFilename, WorkingDirectory & "\", sFilename)
                        End If
                    Next
                Next
            End If
        End If

        Return oNewQuestion
    End Function

    ''' <summary>
    ''' Works like ExactCopyQuestion, but the copy gets a new GUID so FindQuestionByID does not
    ''' confuse it with the source.
    ''' </summary>
    Public Function CopyQuestion(oSource As TTQuestion) As TTQuestion
        Dim oNewQuestion As TTQuestion
        oNewQuestion = ExactCopyQuestion(oSource)

        'FIX THE GUID'
        oNewQuestion.GUID = Guid.NewGuid
        Return oNewQuestion

    End Function

    ''' <summary>
    ''' Invalid indexes, or a NewIndex equal to OriginalIndex, do nothing. The question is removed
    ''' and then inserted before the item that was at NewIndex. Example: with [A,B,C,D], moving 0 to
    ''' 2 removes A and inserts at 1, giving [B,A,C,D]; moving 3 to 1 gives [A,D,B,C]. Any NewIndex
    ''' past the end appends. Only _Questions changes, so the key lookup is unaffected.
    ''' </summary>
    Public Sub MoveQuestion(OriginalIndex As Integer, NewIndex As Integer) Implements ITTQuestionList.MoveQuestion
        Dim oMove As TTQuestion
        If OriginalIndex < 0 Then Exit Sub
        If OriginalIndex >= _Questions.Count Then Exit Sub
        If NewIndex < 0 Then Exit Sub
        If NewIndex = OriginalIndex Then Exit Sub
        If NewIndex > _Questions.Count - 1 Then
            'move to end of list
            oMove = _Questions.Item(OriginalIndex)
            _Questions.RemoveAt(OriginalIndex)
            _Questions.Add(oMove)
        Else
            oMove = _Questions.Item(OriginalIndex)
            _Questions.RemoveAt(OriginalIndex)

            If NewIndex >= OriginalIndex Then
                _Questions.Insert(NewIndex - 1, oMove)
            Else
                _Questions.Insert(NewIndex, oMove)
            End If

        End If

    End Sub

    'RESPONDERS AND PARTICIPANTS'
    'NOTE THAT A RESPONDER CANNOT BE DIRECTLY DELETED FROM A SESSION IF THIS'
    '  	AND REPONSES EXIST FOR THAT RESPONDER'
    Friend _Responders As New SortedList(Of String, TTResponder)

    ''' <summary>
    ''' Responders read from an anonymous file wait here. AddResponder takes them from the front and
    ''' re-keys them to new device IDs.
    ''' </summary>
    Friend _UnassignedAnonymousResponders As New List(Of TTResponder)

    ''' <summary>
    ''' Returns the dictionary's values, ordered by upper-cased device ID.
    ''' </summary>
    Public ReadOnly Property Responders As IEnumerable(Of TTResponder)
        Get
            Return _Responders.Values
        End Get
    End Property

    ''' <summary>
    ''' The ID goes through PublicMethods.LTrimZeros and is upper-cased before lookup, the same
    ''' normalization AddResponder and RemoveResponder apply to their keys.
    ''' </summary>
    Public ReadOnly Property Responder(DeviceID As String) As TTResponder
        Get
            DeviceID = PublicMethods.LTrimZeros(DeviceID)
            If _Responders.ContainsKey(UCase(DeviceID)) Then
                Return _Responders(UCase(DeviceID))
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Counts participants with at least one response, not the entries in _Responders.
    ''' </summary>
    Public ReadOnly Property ResponderCount() As Integer
        Get
            Dim iResponders As Integer = 0
            Dim oParticipant As TTParticipant

            For Each oParticipant In ParticipantList.Participants
                If oParticipant.ResponseCount > 0 Then
                    iResponders += 1
                End If
            Next
            Return iResponders
        End Get
    End Property

    Public Function AddResponder(sDeviceID As String, sFirstName As String, sLastName As String, sUserId As String) As TTResponder
        sDeviceID = PublicMethods.LTrimZeros(sDeviceID)
        ' An existing responder is returned as it is; only TorleVia sessions update its user data.
        If _Responders.ContainsKey(UCase(sDeviceID)) Then
            If SessionType = TTSessionType.TorleVia Then _Responders(UCase(sDeviceID)).AddUserData(sFirstName, sLastName, sUserId)
            Return _Responders(UCase(sDeviceID))
        End If
        'EXISTING RESPONDERS NEVER GET REPLACED!
        If _UnassignedAnonymousResponders.Count > 0 Then
            'short circuit to unassign responder
            '1) change responder already in lookup _Responders to new deviceID
            Dim oResponder As TTResponder = _UnassignedAnonymousResponders.Item(0)
            ' The queued responder is re-keyed under the new device ID and given blank user data.
            ' Its responses stay with it, and no participant is added on this path.
            _Responders.Remove(UCase(oResponder.DeviceID))
            _UnassignedAnonymousResponders.RemoveAt(0)
            oResponder.DeviceID = sDeviceID
            _Responders.Add(UCase(sDeviceID), oResponder)
            'preserve the question responses'
            oResponder.oUserData = New TTResponder.TTUserData
            oResponder.oUserData.FirstName = ""
            oResponder.oUserData.LastName = ""
            oResponder.oUserData.UserId = ""
            Return oResponder
        End If

        'Short Circuit to do a new responder
        _Responders.Add(UCase(sDeviceID), New TTResponder(Me))
        ' The new responder is fetched back through Responder, which applies the same
        ' normalization as its key, and then joins the participant list.
        Dim oNewR As TTResponder = Responder(sDeviceID)
        oNewR.DeviceID = sDeviceID
        oNewR.AddUserData(sFirstName, sLastName, sUserId)
        ''add to the participant list too!
        ParticipantList.AddParticipant(oNewR, False)

        Return oNewR

    End Function

    ''' <summary>
    ''' The participant's responses are cleared and the responder is removed, but the participant
    ''' stays in the list. The participant is looked up with the normalized ID as passed, not
    ''' upper-cased. An unknown ID returns False.
    ''' </summary>
    Public Function RemoveResponder(sDeviceID As String) As Boolean
        sDeviceID = PublicMethods.LTrimZeros(sDeviceID)
        Dim oPart As TTParticipant
        If _Responders.ContainsKey(UCase(sDeviceID)) Then
            'short circuit clear responses for the participant'
            oPart = ParticipantList.Participants(sDeviceID)
            If oPart IsNot Nothing Then oPart.ClearResponses()
            _Responders.Remove(UCase(sDeviceID))
            Return True
        Else
            Return False
        End If
    End Function


    'VERSIONS'
    'YOU ALWAYS ADD A VERSION AS A COPY OF THE ORIGINAL SESSION
    Private _VersionList As New List(Of TTVersion)
    ''' <summary>
    ''' _Versions (keyed by upper-cased code) and _VersionList (in insertion order) must hold the
    ''' same versions, and the members below keep the two in step.
    ''' </summary>
    Private _Versions As New SortedList(Of String, TTVersion)

    ''' <summary>
    ''' Versions are returned in the order they were added or loaded.
    ''' </summary>
    Public ReadOnly Property Versions() As IEnumerable(Of TTVersion)
        Get
            Return _VersionList
        End Get
    End Property

    ''' <summary>
    ''' Returns a version by index'
    ''' </summary>
    Public ReadOnly Property Version(Index As Integer) As TTVersion
        Get
            ' An out-of-range index returns Nothing.
            If _VersionList.Count > Index And Index >= 0 Then Return _VersionList(Index)
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Return Version by VersionID'
    ''' </summary>
    Public ReadOnly Property Version(VersionID As String) As TTVersion
        Get
            ' Looks the code up case-insensitively through the upper-cased key.
            If _Versions.ContainsKey(UCase(VersionID)) Then Return _Versions(UCase(VersionID))
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property VersionCount() As Integer
        Get
            Return _VersionList.Count
        End Get
    End Property

    ''' <summary>
    ''' An existing code, compared case-insensitively, returns that version without raising an
    ''' event. A new version keeps the caller's case in Code while its key is upper-cased, is
    ''' appended to the list and raises VersionAdded.
    ''' </summary>
    Public Function AddVersion(versionID As String) As TTVersion
        If _Versions.ContainsKey(UCase(versionID)) Then Return _Versions(UCase(versionID))
        _Versions.Add(UCase(versionID), New TTVersion(Me)) ''parent is me'
        Dim oNewV As TTVersion = Version(UCase(versionID))
        oNewV.Code = versionID
        'add to list'
        _VersionList.Add(oNewV)
        'RAISE THE VERSION ADDED EVENT!
        RaiseEvent VersionAdded(oNewV)
        Return oNewV
    End Function

    ''used to SWAP Out a Version with a MatchingVersion from MVDataCache!
    Public Function ReplaceVersion(oOldVersion As TTVersion, oNewVersion As TTVersion, sCode As String) As Boolean
        ' sCode must already be a version code. The new version's own entry is removed from both
        ' collections, it takes over sCode's key, and it replaces oOldVersion at that version's
        ' list position, after which oOldVersion is no longer held.
        If _Versions.ContainsKey(UCase(sCode)) Then
            'BE SURE TO REMOVE THE CODE FROM BOTH VERSIONS'
            _Versions.Remove(UCase(oNewVersion.Code))
            _VersionList.Remove(oNewVersion)
            oNewVersion.Code = sCode
            _Versions(UCase(sCode)) = oNewVersion
            _VersionList(_VersionList.IndexOf(oOldVersion)) = oNewVersion
            RaiseEvent VersionChanged(oNewVersion)
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Fails when the version is unknown, the new code is already taken, or the version has
    ''' responses. Only the key and Code change, so the list position stays the same.
    ''' </summary>
    Public Function RenameVersion(oVersion As TTVersion, sCode As String) As Boolean
        'find a match with the version code'
        If _Versions.ContainsKey(UCase(oVersion.Code)) AndAlso Not (_Versions.ContainsKey(UCase(sCode))) Then
            'NO SWAPS ... RESPONDERS ARE NOT MOVED ON VERSION SWAPS'
            'BE SURE TO REMOVE THE CODE FROM BOTH VERSIONS'
            If oVersion.HasResponses Then Return False
            _Versions.Remove(UCase(oVersion.Code))
            _Versions.Add(UCase(sCode), oVersion)
            oVersion.Code = sCode
            RaiseEvent VersionChanged(oVersion)
            Return True
        End If
        Return False
    End Function

    Public Function RemoveVersion(oVersion As TTVersion, Optional bRemoveUniqueQuestions As Boolean = False) As Boolean
        'find a match with the version code'
        If _Versions.ContainsKey(UCase(oVersion.Code)) Then
            ' A version that has responses cannot be removed.
            If oVersion.HasResponses Then Return False
            _Versions.Remove(UCase(oVersion.Code))
            _VersionList.Remove(oVersion)


            ' When bRemoveUniqueQuestions is set, each base question is taken out of the version
            ' and deleted if its VersionList count is zero afterwards. Questions shared with other
            ' versions survive.
            If bRemoveUniqueQuestions = True Then
                'this doesn't smell right', we remove questions from the versions
                'won't this be a problem when we try to RE-add version, or when we export the version to XML?'
                Do While oVersion.oQuestions.Count > 0
                    Dim oQ As TTQuestion = oVersion.oQuestions.Item(0).Base
                    oVersion.oQuestions.RemoveAt(0)
                    If oQ.VersionList.Count = 0 Then oQ.Remove()
                Loop
            End If


            'NEW REQUIREMENT, REMOVE EVERYTHING FROM VERSION EVEN IF RESPONDER'
            'THE NEW CODE HERE ALLOWS THE VERSION TO HAVE BOTH THE QUESTIONS AND RESPONDERS REMOVED
            oVersion.oQuestions.Clear()
            ' Both the question entries and the responder list of the removed version are cleared
            ' before VersionRemoved fires.
            oVersion.oResponders.Clear()
            'REMOVE ALL RESPONDERS FROM THIS VERSION WHEN YOU DELETE IT'

            RaiseEvent VersionRemoved(oVersion)
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Compares against the upper-cased keys with "=", so callers must pass an upper-case code: "A"
    ''' finds version "a", but "a" does not. When there are no versions, every code is accepted.
    ''' </summary>
    Public ReadOnly Property ContainsVersion(VersionCode As String) As Boolean
        Get
            Dim sKey As String
            If VersionCount > 0 Then
                For Each sKey In _Versions.Keys
                    If sKey = VersionCode Then Return True
                Next
            Else
                'no versions, everybody gets the master'
                Return True
            End If

            Return False
        End Get
    End Property

    ''dirty caching - should be TRUE if the main session needs to be saved'
    Private bIsDirty As Boolean = False
    ''' <summary>
    ''' Question-list sessions report the flag as it is. Other sessions count as dirty only when
    ''' they also have at least one question.
    ''' </summary>
    Public ReadOnly Property IsDirty() As Boolean
        Get
            If Me.SessionType = TTSessionType.QuestionList Then Return bIsDirty
            Return bIsDirty And QuestionCount > 0
        End Get
    End Property

    ''' <summary>
    ''' Every call raises SaveState(True), even when the session is already dirty.
    ''' </summary>
    Public Sub MakeDirty() Implements ITTQuestionList.MakeDirty
        bIsDirty = True
        RaiseEvent SaveState(True)
    End Sub

    Public Sub Clean()
        bIsDirty = False
        RaiseEvent SaveState(False)
    End Sub


    ''''FEEDBACK FROM DEVICES/USERS'
    Private _UserFeedBack As New List(Of TTUserFeedback)
    ''' <summary>
    ''' Counts feedback from device IDs other than "" and "P", kept separately from the feedback
    ''' list.
    ''' </summary>
    Private _FeedbackCount As Integer = 0

    Public ReadOnly Property UserFeedBack() As IEnumerable(Of TTUserFeedback)

        Get
            Return _UserFeedBack
        End Get
    End Property

    ''' <summary>
    ''' The item is stored and FeedbackAdded raised whatever the ID. Only the counter depends on the
    ''' ID.
    ''' </summary>
    Public Sub AddFeedback(DeviceID As String, Message As String, Time As DateTime)
        Dim oFeed As New TTUserFeedback
        oFeed.ID = DeviceID
        oFeed.Message = Message
        oFeed.Time = Time
        _UserFeedBack.Add(oFeed)
        ' Empty IDs and the ID "P" are not counted. Example: feedback from "", "P" and "12" raises
        ' the count by 1.
        If DeviceID = "" = False And DeviceID = "P" = False Then _FeedbackCount = _FeedbackCount + 1
        RaiseEvent FeedbackAdded(oFeed)
    End Sub

    ''''          THIS  SHOULD NEVER  BE NECESSARY
    Public Sub ResetUserFeedback()
        ' Only zeroes the counter; the feedback items remain.
        _FeedbackCount = 0
    End Sub

    ''' <summary>
    ''' Empties both the counter and the list.
    ''' </summary>
    Public Sub ClearUserFeedback()
        ResetUserFeedback()
        _UserFeedBack.Clear()
    End Sub

    Public ReadOnly Property UserSubmittedFeedbackCount() As Integer
        Get
            'REPEATERS DO NOT CONTRIBUTE TO THIS COUNT'
            Return _FeedbackCount
        End Get
    End Property

    ''''EVENTS  (PPT OPEN, CLOSE, ETC.)'
    Public ReadOnly TTEvents As New List(Of TTEvent)
    ''' <summary>
    ''' Events are appended in call order with no duplicate check, and Load clears them first.
    ''' </summary>
    Public Sub AddEvent(Description As String, Time As DateTime, Optional DeviceId As String = Nothing)
        Dim oEvent As New TTEvent
        oEvent.Description = Description
        oEvent.Time = Time
        oEvent.DeviceId = DeviceId
        TTEvents.Add(oEvent)

    End Sub


    ''' <summary>
    ''' Keyed by ID, so indexed access through RankingData follows Guid sort order, not the order in
    ''' which items were added.
    ''' </summary>
    Private _RankingDatas As New SortedList(Of Guid, TTRankingData)

    ''' <summary>
    ''' Returns False for an ID that is already present.
    ''' </summary>
    Public Function AddRankingData(oData As TTRankingData) As Boolean
        If _RankingDatas.ContainsKey(oData.ID) Then Return False
        _RankingDatas.Add(oData.ID, oData)
        Return True

    End Function

    Public Function FetchRankingData(ID As Guid) As TTRankingData
        If _RankingDatas.ContainsKey(ID) Then Return _RankingDatas.Item(ID)
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns False for an unknown ID; otherwise returns the result of the removal.
    ''' </summary>
    Public Function RemoveRankingData(ID As Guid) As Boolean
        If _RankingDatas.ContainsKey(ID) = False Then Return False
        Return _RankingDatas.Remove(ID)

    End Function

    Public ReadOnly Property RankingData(Index As Integer) As TTRankingData
        Get
            If Index < 0 OrElse Index >= _RankingDatas.Count Then Return Nothing
            Return _RankingDatas.Values.Item(Index)
        End Get
    End Property

    ''' <summary>
    ''' True only when a Screenshots folder under WorkingDirectory contains at least one file. A
    ''' missing folder throws inside the Try and gives False.
    ''' </summary>
    Public ReadOnly Property ContainsScreenshots As Boolean
        Get
            If String.IsNullOrEmpty(WorkingDirectory) Then Return False
            Dim screenshotDir = IO.Path.Combine(WorkingDirectory, "Screenshots\")
            Try
                If Directory.GetFiles(screenshotDir).Length > 0 Then Return True
                Return False
            Catch
                Return False
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Looks in the Screenshots folder for a JPEG named after the base question's GUID, as
    ''' formatted by PublicMethods.ShowGUID.
    ''' </summary>
    Public ReadOnly Property ContainsScreenshots(question As ITTQuestion) As Boolean
        Get
            If String.IsNullOrEmpty(WorkingDirectory) Then Return False
            Dim screenshotDir = IO.Path.Combine(WorkingDirectory, "Screenshots\")
            Try
                Return File.Exists(IO.Path.Combine(screenshotDir, PublicMethods.ShowGUID(question.Base.GUID) & ".jpg"))
            Catch
                Return False
            End Try

        End Get

    End Property


#Region "Sorting functions"

    ''' <summary>
    ''' Orders by TotalPoints, highest first, with ties broken by display name through StrComp.
    ''' </summary>
    Private Class ParticipantScoreComparer
        Implements IComparer(Of TTParticipant)

        'sort descending based on points'
        Public Function Compare(x As TTParticipant, y As TTParticipant) As Integer Implements System.Collections.Generic.IComparer(Of Lorvonia.TTSessionLibrary.TTParticipant).Compare
            If x.TotalPoints > y.TotalPoints Then Return -1
            If x.TotalPoints < y.TotalPoints Then Return 1

            'then by display name
            Return StrComp(x.DisplayName, y.DisplayName)
        End Function

    End Class

    ''' <summary>
    ''' Orders by TeamScore, highest first, with ties broken by team name.
    ''' </summary>
    Private Class TeamScoreComparer
        Implements IComparer(Of TTTeam)

        Public Function Compare(x As TTTeam, y As TTTeam) As Integer Implements System.Collections.Generic.IComparer(Of TTTeam).Compare

            If x.TeamScore() > y.TeamScore() Then Return -1
            If x.TeamScore() < y.TeamScore() Then Return 1
            Return StrComp(x.TeamName, y.TeamName)
        End Function
    End Class

    ''' <summary>
    ''' Orders by Count, highest first, then by Name, then by SecondaryName.
    ''' </summary>
    Private Class TeamMVPComparer
        Implements IComparer(Of TTResult)

        Function Compare(x As TTResult, y As TTResult) As Integer Implements System.Collections.Generic.IComparer(Of TTResult).Compare
            If x.Count > y.Count Then Return -1
            If x.Count < y.Count Then Return 1
            If x.Name <> y.Name Then Return StrComp(x.Name, y.Name)
            Return StrComp(x.SecondaryName, y.SecondaryName)

        End Function

    End Class

#End Region

    'returns only the top participants. 
    Public Function GetParticipantLeaderboard(Top As Integer, iParticipantDisplay As Integer) As TTResults
        Dim tList As New List(Of TTParticipant)
        Dim tPart As TTParticipant
        Dim tResult As TTResult
        Dim iIndex As Integer = 1
        Dim sName As String = ""
        Dim oResults As New TTResults

        oResults.Title = "Participant Leaderboard"
        oResults.IsCaseSensitive = False
        tList.Clear()

        ' All participants are sorted by TotalPoints and the list is then cut to the first Top
        ' entries, so a Top of 0 empties it.
        For Each tPart In _ParticipantList.Participants
            tList.Add(tPart)
        Next
        tList.Sort(New ParticipantScoreComparer)

        While tList.Count > Top
            tList.RemoveAt(Top)
        End While

        ' Result keys start at 10001 and rise by one, so the keys follow the sorted order.
        iIndex = 10000

        For Each tPart In tList
            iIndex += 1
            tResult = New TTResult(tPart.GrabDisplayString(iParticipantDisplay))
            tResult.Count = tPart.CalculatedPoints
            oResults.AddResult(iIndex, tResult)
        Next
        oResults.Participants = _ParticipantList.Count
        ' Responders and Responses are set to Top itself, not to the number of results added.
        oResults.Responders = Top
        oResults.Responses = Top

        Return oResults

    End Function

    'returns only the top team MVPs. 
    Public Function GetTeamMVP(Top As Integer, iParticipantDisplay As Integer, Optional includePointsLessThanOne As Boolean = True) As TTResults
        Dim tList As New List(Of TTResult)
        Dim tPart As TTParticipant
        Dim tResult As TTResult
        Dim iIndex As Integer = 1
        Dim oResults As New TTResults

        oResults.Title = "Team MVP"
        oResults.IsCaseSensitive = False
        tList.Clear()

        ' Each team contributes its MVP. A team is skipped when it has no MVP or, when
        ' includePointsLessThanOne is False, when its MVP has fewer than 1 running point. The
        ' results are then sorted with TTResultComparer and cut to Top.
        Dim oTeams As Dictionary(Of String, TTTeam) = BuildTeams()

        'cycle through the teams'
        For Each oteam In oTeams.Values
            tPart = oteam.GetTeamMVP
            If tPart IsNot Nothing Then
                If Not includePointsLessThanOne AndAlso tPart.RunningPoints < 1 Then Continue For
                'add this participant as a result to the team mvp
                tResult = New TTResult(tPart.GrabDisplayString(iParticipantDisplay))
                tResult.SecondaryName = oteam.TeamName
                tResult.Count = tPart.RunningPoints
                tList.Add(tResult)
            End If

        Next

        tList.Sort(New TTResult.TTResultComparer)

        While tList.Count > Top
            tList.RemoveAt(Top)
        End While

        iIndex = 10000

        For Each tResult In tList
            iIndex += 1
            oResults.AddResult(iIndex, tResult)
        Next
        ' All three totals report the number of teams built, not the number of results.
        oResults.Participants = oTeams.Count
        oResults.Responders = oTeams.Count
        oResults.Responses = oTeams.Count

        Return oResults

    End Function


    Public Function GetTeamLeaderboard(Top As Integer, Optional includePointsLessThanOne As Boolean = True) As TTResults
        Dim tList As New List(Of TTTeam)
        Dim tPart As TTTeam
        Dim tResult As TTResult
        Dim iIndex As Integer = 1
        Dim sName As String = ""
        Dim oResults As New TTResults

        oResults.Title = "Team Leaderboard"
        oResults.IsCaseSensitive = False
        tList.Clear()

        ' Teams are sorted by score first and filtered while listing, and listing stops once Top
        ' results exist. With Top at 0 or less the stop test never matches, so every qualifying
        ' team is listed.
        For Each tPart In BuildTeams.Values
            tList.Add(tPart)
        Next
        tList.Sort(New TeamScoreComparer)

        iIndex = 10000

        For Each tPart In tList
            If includePointsLessThanOne = False AndAlso tPart.TeamScore < 1 Then Continue For
            iIndex += 1
            tResult = New TTResult(tPart.TeamName)
            tResult.Count = tPart.TeamScore
            oResults.AddResult(iIndex, tResult)
            If oResults.Results.Count = Top Then Exit For
        Next
        oResults.Participants = _ParticipantList.Count
        oResults.Responders = Top
        oResults.Responses = Top

        Return oResults

    End Function


    ''' Build a list of demographics from the participant list and the group assignment questions.
    Public Function BuildDemographics() As List(Of TTDemographic) Implements ITTQuestionList.BuildDemographics
        ' Participant-list demographics come first, followed by question demographics in question
        ' order.
        Dim demographics As New List(Of TTDemographic)
        GetDemographicsFromParticipantList(demographics)
        GetDemographicsFromQuestions(demographics)
        Return demographics
    End Function

    Private Sub GetDemographicsFromParticipantList(ByRef oList As List(Of TTDemographic))
        Dim oDemographic As TTDemographic
        Dim oHeader As TTParticipantHeader

        For Each oHeader In ParticipantList.Headers
            ' Only headers flagged Group become demographics, labelled "(Participant List)".
            ' Participants is cast to List(Of TTParticipant), so the participant list must hand
            ' back a List.
            If oHeader.Group Then
                oDemographic = TTDemographic.MakeDemographic(CType(ParticipantList.Participants, List(Of TTParticipant)), oHeader)
                oDemographic.DisplayName = oDemographic.Name & " (Participant List)"
                oList.Add(oDemographic)
            End If
        Next
    End Sub

    Private Sub GetDemographicsFromQuestions(ByRef oList As List(Of TTDemographic))
        Dim oDemographic As TTDemographic
        Dim oQuestion As TTQuestion
        Dim iQuestion As Integer

        For iQuestion = 0 To QuestionCount - 1
            oQuestion = _Questions(iQuestion)
            ' Only non-anonymous group-assignment questions of a multiple-choice type qualify. The
            ' label uses the 1-based question number, so the third question reads "(Question 3)".
            If oQuestion.GroupAssignment AndAlso Not oQuestion.Anonymous Then
                If oQuestion.TPQuestionType = eQuestionType.SingleResponse OrElse oQuestion.TPQuestionType = eQuestionType.MultiResponse Then
                    oDemographic = TTDemographic.MakeDemographic(CType(ParticipantList.Participants, List(Of TTParticipant)), oQuestion, False)
                    oDemographic.DisplayName = oDemographic.Name & " (Question " & (iQuestion + 1) & ")"
                    oList.Add(oDemographic)
                End If
            End If
        Next
    End Sub


    ''' Build a dictionary of team names to team objects.
    Public Function BuildTeams() As Dictionary(Of String, TTTeam)
        ' Teams come from team questions. The participant list is used only when no question
        ' produced a team.
        Dim lookup As New Dictionary(Of String, TTTeam)
        GetTeamsFromQuestions(lookup)
        If lookup.Count = 0 Then
            GetTeamsFromParticipantList(lookup)
        End If
        Return lookup
    End Function

    ''' Creates team list from answers of team questions.
    ''' Duplicate answers create multiple teams.
    Private Sub GetTeamsFromQuestions(ByRef oList As Dictionary(Of String, TTTeam))
        Dim iStart As Integer
        'Get it from the first team question found
        For Each oQuestion In Questions

            ' Every non-anonymous team question of a multiple-choice type adds one team per answer
            ' that has at least one member. Repeated answer text gets a counter: if "Red" exists,
            ' the next one is "Red(1)", then "Red(2)".
            If oQuestion.Team AndAlso Not oQuestion.Anonymous Then
                If oQuestion.TPQuestionType = eQuestionType.SingleResponse OrElse oQuestion.TPQuestionType = eQuestionType.MultiResponse Then
                    Dim tsmc As MultiChoiceQuestion = oQuestion
                    ' iStart is the bullet number expected for the current answer: 0 for
                    ' zero-based bullets, otherwise 1, rising by one per answer. For other styles,
                    ' when the question has responses, the tenth answer wraps to 0 and its
                    ' responses are matched by the digit "0".
                    If tsmc.BulletStyle = eBulletStyle.Zero Then
                        iStart = 0
                    Else
                        iStart = 1
                    End If
                    For Each tChoice In tsmc.Answers
                        'Create a new team with the name of the answer
                        Dim sTeamName As String = tChoice.Text
                        Dim hCounter As Integer = 1
                        While oList.ContainsKey(sTeamName)
                            sTeamName = tChoice.Text + "(" & hCounter & ")"
                            hCounter = hCounter + 1
                        End While

                        Dim oTeam As New TTTeam(sTeamName, Me)
                        For iResp As Integer = 0 To oQuestion.ResponseCount - 1
                            Dim oResp As TTResponse = oQuestion.Responses(iResp)
                            ''if bullet syle is a then switch over to zero bullet response
                            If iStart = 10 AndAlso tsmc.BulletStyle <> eBulletStyle.Zero Then iStart = 0
                            ' Each character of the response is compared with iStart, which Option
                            ' Strict Off converts for the comparison. A response "13" therefore
                            ' puts the participant in the teams for bullets 1 and 3.
                            For Each respChar As Char In oResp.Response
                                If respChar.ToString = iStart Then
                                    oTeam.AddParticipant(oResp.Responder.Participant)
                                End If
                            Next
                        Next
                        iStart += 1
                        ' An answer nobody chose produces no team.
                        If oTeam.ParticipantCount > 0 Then
                            oList.Add(oTeam.TeamName, oTeam)
                        End If
                    Next
                End If
            End If
        Next

    End Sub

    Private Sub GetTeamsFromParticipantList(ByRef oList As Dictionary(Of String, TTTeam))
        'get the teams from the participant list'
        Dim alGroups As List(Of String)
        Dim oHeader As TTParticipantHeader
        Dim oParticipant As TTParticipant
        Dim oTTTeam As TTTeam
        Dim sGroup As String
        Dim iIndex As Integer


        ' Only headers flagged both Group and Team are used. Each choice name becomes a team
        ' unless a team of that name exists, and participants whose GetGroups contains the name
        ' join it. A participant that throws is skipped, and the team is added even with no
        ' members.
        For Each oHeader In ParticipantList.Headers
            If oHeader.Group AndAlso oHeader.Team Then
                For iIndex = 0 To oHeader.ChoiceCount - 1
                    sGroup = oHeader(iIndex)
                    If oList.ContainsKey(sGroup) = False Then
                        oTTTeam = New TTTeam(sGroup, Me)
                        For Each oParticipant In ParticipantList.Participants
                            Try
                                alGroups = oParticipant.GetGroups
                                If alGroups.Contains(oTTTeam.TeamName) Then
                                    oTTTeam.AddParticipant(oParticipant)
                                End If
                            Catch ex As Exception

                            End Try

                        Next
                        oList.Add(oTTTeam.TeamName, oTTTeam)
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' count is capped at the participant count. Scores are each participant's TotalPoints or, when
    ''' a question is given, the points of its response found by assigned device ID, with 0 when
    ''' there is none. Array.Sort orders the device IDs along with their scores ascending, reversing
    ''' the IDs puts the highest score first, and participants are fetched back by device ID.
    ''' Example: scores A=5, B=9, C=7 give B, C, A.
    ''' </summary>
    Public Function SortParticipantsByScore(count As Integer, Optional question As TTQuestion = Nothing) As TTParticipant()
        Dim oSorted() As TTParticipant
        Dim dScores(ParticipantList.Count - 1) As Double
        Dim sDeviceIDs(ParticipantList.Count - 1) As String
        Dim i As Integer
        Dim oResponse As TTResponse = Nothing

        If count > ParticipantList.Count Then count = ParticipantList.Count
        ReDim oSorted(count - 1)

        For i = 0 To ParticipantList.Count - 1
            If IsNothing(question) Then
                dScores(i) = ParticipantList.Participants(i).TotalPoints
            Else
                oResponse = question.Responses(ParticipantList.Participants(i).AssignedDeviceID)
                If Not IsNothing(oResponse) Then
                    dScores(i) = oResponse.Points
                Else
                    dScores(i) = 0
                End If
            End If
            sDeviceIDs(i) = ParticipantList.Participants(i).AssignedDeviceID
        Next

        Array.Sort(dScores, sDeviceIDs)
        Array.Reverse(sDeviceIDs)

        For i = 0 To count - 1
            oSorted(i) = ParticipantList.Participants(sDeviceIDs(i))
        Next
        Return oSorted
    End Function

    ''' <summary>
    ''' Builds the teams, drops empty ones and insertion-sorts the rest by descending TeamScore.
    ''' They are then regrouped by score, so the final list runs from the highest score down, with
    ''' equal scores in name order. Team names are unique because BuildTeams keys by name, so the
    ''' inner SortedList.Add does not collide. Example: Red 5, Blue 5 and Gold 8 give Gold, Blue,
    ''' Red.
    ''' </summary>
    Public Function SortTeamsByScore() As List(Of TTTeam)
        Dim oList As New List(Of TTTeam)
        Dim bAdded As Boolean = False
        Dim oTeam As TTTeam

        Dim oScoreLookup As New SortedList(Of Double, SortedList(Of String, TTTeam))
        For Each oTeam In BuildTeams.Values
            If oTeam.ParticipantCount > 0 Then
                If oList.Count = 0 Then
                    oList.Add(oTeam)
                Else
                    Dim iIndex As Integer = 0
                    bAdded = False
                    ' Walks the descending list and inserts before the first team with a lower
                    ' score, appending when none is lower. Example: [5,3] with 4 inserts at 1,
                    ' giving [5,4,3]; with 1 the team is appended.
                    While bAdded = False

                        If oTeam.TeamScore > oList.Item(iIndex).TeamScore Then
                            oList.Insert(iIndex, oTeam)
                            bAdded = True
                        End If
                        iIndex = iIndex + 1
                        If iIndex = oList.Count Then
                            oList.Add(oTeam)
                            bAdded = True
                        End If
                    End While
                End If
            End If
        Next

        ' The final order is decided by this regrouping: each score holds a name-sorted list of
        ' the teams with that score.
        For Each oTeam In oList
            ''we have a list of teams in order of decreasing score
            ''SORT BY SCORE THEN get a sorted list based on score, then the name
            If oScoreLookup.ContainsKey(oTeam.TeamScore) = False Then
                oScoreLookup.Add(oTeam.TeamScore, New SortedList(Of String, TTTeam))
            End If
            oScoreLookup.Item(oTeam.TeamScore).Add(oTeam.TeamName, oTeam)
        Next

        oList = New List(Of TTTeam)

        ' SortedList keys ascend, so reading from the last index gives the highest score first.
        For iIndex As Integer = oScoreLookup.Count - 1 To 0 Step -1
            Dim iScore As Double = oScoreLookup.Keys(iIndex)
            If oScoreLookup.Item(iScore).Count > 1 Then
                'there could be multiple teams with the same score
                'in which case, we sort by alpha ...
                For Each sName As String In oScoreLookup.Item(iScore).Keys
                    oList.Add(oScoreLookup.Item(iScore).Item(sName))
                Next

            Else
                oList.Add(oScoreLookup.Item(iScore).Values(0))

            End If
        Next

        Return oList

    End Function

    ''' <summary>
    ''' Orders the teams the same way as SortTeamsByScore(), but by each team's score on one
    ''' question. Nothing returns an empty list, and teams without members are kept.
    ''' </summary>
    Public Function SortTeamsByScore(oQuestion As TTQuestion) As List(Of TTTeam)
        Dim oList As New List(Of TTTeam)
        Dim bAdded As Boolean = False
        Dim oTeam As TTTeam

        Dim oScoreLookup As New SortedList(Of Double, SortedList(Of String, TTTeam))

        If oQuestion Is Nothing Then Return oList
        For Each oTeam In BuildTeams.Values
            If oList.Count = 0 Then
                oList.Add(oTeam)
            Else
                Dim iIndex As Integer = 0
                bAdded = False
                While bAdded = False

                    If oTeam.TeamScoreForQuestion(oQuestion, False) > oList.Item(iIndex).TeamScoreForQuestion(oQuestion, False) Then
                        oList.Insert(iIndex, oTeam)
                        bAdded = True
                    End If
                    iIndex = iIndex + 1
                    If iIndex = oList.Count Then
                        oList.Add(oTeam)
                        bAdded = True
                    End If
                End While
            End If
        Next

        Dim dScore As Double
        For Each oTeam In oList
            ''we have a list of teams in order of decreasing score
            ''SORT BY SCORE THEN get a sorted list based on score, then the name
            dScore = oTeam.TeamScoreForQuestion(oQuestion, False)
            If oScoreLookup.ContainsKey(dScore) = False Then
                oScoreLookup.Add(dScore, New SortedList(Of String, TTTeam))
            End If
            oScoreLookup.Item(dScore).Add(oTeam.TeamName, oTeam)
        Next

        oList = New List(Of TTTeam)

        Dim iScore As Double
        For iIndex As Integer = oScoreLookup.Count - 1 To 0 Step -1
            iScore = oScoreLookup.Keys(iIndex)
            If oScoreLookup.Item(iScore).Count > 1 Then
                'there could be multipe teams with the same score
                'in which case, we sort by alpha ...
                For Each sName As String In oScoreLookup.Item(iScore).Keys
                    oList.Add(oScoreLookup.Item(iScore).Item(sName))
                Next

            Else
                oList.Add(oScoreLookup.Item(iScore).Values(0))

            End If
        Next

        Return oList

    End Function


    'sorts the team by the aggregate of the passed questions'
    Public Function SortTeamsByScore(oQuestions As List(Of TTQuestion)) As List(Of TTTeam)
        ' Orders the teams the same way again, scored by the aggregate across the given questions
        ' through TeamScoreForQuestions. Nothing returns an empty list.
        Dim oList As New List(Of TTTeam)
        Dim bAdded As Boolean = False
        Dim oTeam As TTTeam

        Dim oScoreLookup As New SortedList(Of Double, SortedList(Of String, TTTeam))
        If oQuestions Is Nothing Then Return oList
        For Each oTeam In BuildTeams.Values
            If oList.Count = 0 Then
                oList.Add(oTeam)
            Else
                Dim iIndex As Integer = 0
                bAdded = False
                While bAdded = False

                    If oTeam.TeamScoreForQuestions(oQuestions) > oList.Item(iIndex).TeamScoreForQuestions(oQuestions) Then
                        oList.Insert(iIndex, oTeam)
                        bAdded = True
                    End If
                    iIndex = iIndex + 1
                    If iIndex = oList.Count Then
                        oList.Add(oTeam)
                        bAdded = True
                    End If
                End While
            End If
        Next

        Dim dScore As Double
        For Each oTeam In oList
            ''we have a list of teams in order of decreasing score
            ''SORT BY SCORE THEN get a sorted list based on score, then the name
            dScore = oTeam.TeamScoreForQuestions(oQuestions)
            If oScoreLookup.ContainsKey(dScore) = False Then
                oScoreLookup.Add(dScore, New SortedList(Of String, TTTeam))
            End If
            oScoreLookup.Item(dScore).Add(oTeam.TeamName, oTeam)
        Next

        oList = New List(Of TTTeam)

        Dim dIndex As Double
        For iIndex As Integer = oScoreLookup.Count - 1 To 0 Step -1
            dIndex = oScoreLookup.Keys(iIndex)
            If oScoreLookup.Item(dIndex).Count > 1 Then
                'there could be multipe teams with the same score
                'in which case, we sort by alpha ...
                For Each sName As String In oScoreLookup.Item(dIndex).Keys
                    oList.Add(oScoreLookup.Item(dIndex).Item(sName))
                Next

            Else
                oList.Add(oScoreLookup.Item(dIndex).Values(0))

            End If
        Next

        Return oList

    End Function

End Class
