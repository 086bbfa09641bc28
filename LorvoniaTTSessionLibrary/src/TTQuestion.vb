''' <summary>
''' Models one question in a session: its text and HTML, its display and scoring options, the
''' responses and per-device response histories it has collected, and its XML form. Each question
''' needs a parent TTSession, which supplies its Key, working directory, template, responders,
''' participants, versions and groups. A response is stored twice, once in oResponses under the
''' device ID and once in the responder's oResponses under this question's Key, and AddResponse,
''' DealWithInvalid, RemoveResponse, MakeAnonymous and Remove keep both sides in step. Subclasses
''' supply the question type, results, InternalScore and the Load/Save entry points, and use the
''' protected helpers here for the shared elements. Score applies a wager or InternalScore plus
''' optional speed scaling, and the leaderboard functions rank the scored responses into TTResults.
''' </summary>
Public MustInherit Class TTQuestion
    Implements ITTQuestion

    ' Properties
#Region "Properties"
    ''' <summary>
    ''' Placeholder that GetQuestionHTML shows when both HTML and Text are empty. It is a Protected
    ''' Shared field, not a constant, so a change made through any subclass affects every question.
    ''' </summary>
    Protected Shared kEmptyQuestionText As String = "Enter question text..."
    ''' <summary>
    ''' Backing field for Text. GetQuestionHTML and SaveChildren read it directly, so they bypass
    ''' the property.
    ''' </summary>
    Private _Text As String = ""
    ''' <summary>
    ''' The question text
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Text() As String Implements ITTQuestion.Text
        Get
            Return _Text
        End Get
        Set(ByVal Value As String)
            ' The comparison means PropertyChanged fires only on a real change. Assigning the same
            ' text again raises nothing.
            If _Text <> Value Then
                _Text = Value
                NotifyPropertyChanged("Text")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raised through NotifyPropertyChanged by most setters. Asked, Key, GUID, RepollGUID,
    ''' SourceID, Team, GroupAssignment, CountdownTimer, IncludeinParticipantList, Wager and
    ''' Standards change without raising it.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Set to True as a side effect of TotalCorrect (and so of PercentCorrect). Nothing in this
    ''' class sets it back to False.
    ''' </summary>
    Friend bScored As Boolean = False
    ''' <summary>
    ''' Set to True by AddResponse whenever a response arrives, including responses replayed while
    ''' loading.
    ''' </summary>
    Friend bAsked As Boolean = False

    ''' <summary>
    ''' Whether the question has been asked
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Asked() As Boolean
        Get
            Return bAsked
        End Get
        Set(ByVal Value As Boolean)
            bAsked = Value
        End Set
    End Property


    ''' <summary>
    ''' The two flags are coupled. Setting Team to True forces bDemographicAssignment to True, and
    ''' GroupAssignment refuses changes while bTeam is True.
    ''' </summary>
    Friend bTeam As Boolean = False
    Friend bDemographicAssignment As Boolean = False

    Public ReadOnly Property HasScreenshot() As Boolean
        Get
            ' Defers to the parent session to decide, so Parent must be set before this is read.
            Return Parent.ContainsScreenshots(Me)
        End Get
    End Property

    ''' <summary>
    ''' Holds trimmed paths with forward slashes and no duplicates, as long as callers go through
    ''' AddFile.
    ''' </summary>
    Protected oFiles As New List(Of String)
    ''' <summary>
    ''' Created on the first TTProperty set and holds upper-cased keys. Until then every
    ''' custom-property lookup returns Nothing.
    ''' </summary>
    Private oProperties As SortedList(Of String, String)

    ''' <summary>
    ''' The question's scoringinfo values
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected oScoringInfo As TTScoringInfo

    ' These dictionaries are for storing the unknown nodes that are encountered
    ' during loading.  We store them so that they can be saved back when needed.
    ' This is particularly important when saving the file format from a future
    ' version back to the current version.
    Protected UnknownAttributes As New Dictionary(Of String, String)
    Protected UnknownChildren As New Dictionary(Of String, System.Xml.XmlNode)

    ' Responses
    Friend oResponses As New SortedList(Of String, TTResponse)

    ' Response History
    Friend oResponseHistory As New SortedList(Of String, ResponseHistory)


    ''' <summary>
    '''  Short html descriptions
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private _HTML As String = ""
    ''' <summary>
    ''' When non-empty, HTML takes precedence over Text: GetQuestionHTML and TTProperty("HTMLTEXT")
    ''' fall back to Text only when HTML is empty.
    ''' </summary>
    Public Property HTML As String Implements ITTQuestion.HTML
        Get
            Return _HTML
        End Get
        Set(ByVal Value As String)
            If _HTML <> Value Then
                _HTML = Value
                NotifyPropertyChanged("HTML")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Recomputed on every read from HTML and Parent.WorkingDirectory. The stored HTML keeps its
    ''' relative image paths.
    ''' </summary>
    Public ReadOnly Property HTMLWithFullImagePaths As String Implements ITTQuestion.HTMLWithFullImagePaths
        Get
            Return ConvertImagePathsToFull(HTML, Parent.WorkingDirectory)
        End Get
    End Property

    Private Function ConvertImagePathsToFull(sHTML As String, WorkingPath As String) As String
        'TEMP FIX: To change image paths from relative to absolute in the HTML
        If Not String.IsNullOrEmpty(WorkingPath) Then
            'changing "src="images\ to "src="http://yoururl/images\ 
            Try
                ' If WorkingPath cannot form an absolute URI, this constructor throws, and the
                ' catch below returns the HTML with its relative paths untouched.
                Dim RootImagePath = New System.Uri(WorkingPath & "images/")
                Dim sRepl As String = "src=""" & RootImagePath.AbsoluteUri
                ' Matches only the lowercase, double-quoted prefix src="images followed by a
                ' single slash of either kind. Other spellings of the attribute are left as they
                ' are.
                Dim rgx As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex("src=""images(\\|/)")
                sHTML = rgx.Replace(sHTML, sRepl)
            Catch
                ' Do nothing
            End Try
        End If

        Return sHTML

    End Function

    ''' <summary>
    '''  The starttime of the question (when it was asked)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private _StartTime As DateTime = Nothing
    ''' <summary>
    ''' Base for all elapsed times. LoadResponses and LoadResponseHistory add the saved milliseconds
    ''' to it, and the save routines subtract it. It must therefore be loaded before the response
    ''' elements for response times to come back correctly.
    ''' </summary>
    Public Property StartTime() As DateTime
        Get
            Return _StartTime
        End Get
        Set(ByVal Value As DateTime)
            If _StartTime <> Value Then
                _StartTime = Value
                NotifyPropertyChanged("StartTime")
            End If
        End Set
    End Property

    ''' <summary>
    '''  The time at which the question stopped accepting answers
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private _EndTime As DateTime = Nothing
    ''' <summary>
    ''' Together with StartTime, this sets the window that Score uses to scale points when speed
    ''' scoring is on.
    ''' </summary>
    Public Property EndTime() As DateTime
        Get
            Return _EndTime
        End Get
        Set(ByVal Value As DateTime)
            If _EndTime <> Value Then
                _EndTime = Value
                NotifyPropertyChanged("EndTime")
            End If
        End Set
    End Property

    Private _UseCorrectAnswerIndicator As Boolean = False
    Public Property UseCorrectAnswerIndicator() As Boolean
        Get
            Return _UseCorrectAnswerIndicator
        End Get
        Set(ByVal Value As Boolean)
            If _UseCorrectAnswerIndicator <> Value Then
                _UseCorrectAnswerIndicator = Value
                NotifyPropertyChanged("UseCorrectIndicator")
            End If
        End Set
    End Property

    Private _Anonymous As Boolean = False
    Public Property Anonymous() As Boolean
        Get
            Return _Anonymous
        End Get
        Set(ByVal Value As Boolean)
            If _Anonymous <> Value Then
                _Anonymous = Value
                NotifyPropertyChanged("Anonymous")
            End If
        End Set
    End Property

    Private _CountdownTime As Int32 = 0
    ''' <summary>
    ''' Saved only when greater than zero. A question with no countdowntime element loads with the
    ''' default of 0.
    ''' </summary>
    Public Property CountdownTime() As Int32
        Get
            Return _CountdownTime
        End Get
        Set(ByVal Value As Int32)
            If _CountdownTime <> Value Then
                _CountdownTime = Value
                NotifyPropertyChanged("CountdownTime")
            End If
        End Set
    End Property

    Private _Picture As Boolean = False
    Public Property Picture() As Boolean
        Get
            Return _Picture
        End Get
        Set(ByVal Value As Boolean)
            If _Picture <> Value Then
                _Picture = Value
                NotifyPropertyChanged("Picture")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The only option here that defaults to True. SaveChildren always writes it, so both True and
    ''' False round-trip explicitly.
    ''' </summary>
    Private _ShowResults As Boolean = True
    Public Property ShowResults() As Boolean
        Get
            Return _ShowResults
        End Get
        Set(ByVal Value As Boolean)
            If _ShowResults <> Value Then
                _ShowResults = Value
                NotifyPropertyChanged("ShowResults")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Checked by AddResponse and DealWithInvalid. When it is True, a device that already has a
    ''' response gets Nothing back, and its later answer is not added to the history either.
    ''' </summary>
    Private _FirstResponseOnly As Boolean = False
    ''' <summary>
    ''' Accept only first response.  The default is using the last response.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FirstResponseOnly() As Boolean
        Get
            Return _FirstResponseOnly
        End Get
        Set(ByVal value As Boolean)
            If _FirstResponseOnly <> value Then
                _FirstResponseOnly = value
                NotifyPropertyChanged("FirstResponseOnly")
            End If
        End Set
    End Property

    ''' <summary>
    ''' No Response grid, blank response table, or response grid with correct answer outlined in device.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum eResponseGrid
        ''' <summary>
        ''' Saved as its number by SaveChildren and read back with CType in LoadChild. Stored files
        ''' depend on these numeric values staying the same.
        ''' </summary>
        None = 0
        ResponseTable = 1
        ResponseGrid = 2
        NonResponseGrid = 3
    End Enum

    Private _ResponseGrid As eResponseGrid = eResponseGrid.None
    ''' <summary>
    ''' Shows the correct answer in the handsets with no user interaction
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ResponseGrid() As eResponseGrid
        Get
            Return _ResponseGrid
        End Get
        Set(ByVal value As eResponseGrid)
            If _ResponseGrid <> value Then
                _ResponseGrid = value
                NotifyPropertyChanged("ResponseGrid")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter keeps group membership consistent: it removes this question from the old group's
    ''' oQuestions and adds it to the new group's. Assigning Nothing only detaches the question.
    ''' </summary>
    Public Property Group() As TTQuestionGroup
        Get
            Return _Group
        End Get
        Set(ByVal value As TTQuestionGroup)
            ' This is a reference comparison, so assigning the current group again does not add
            ' the question to oQuestions a second time.
            If value IsNot _Group Then
                If _Group IsNot Nothing Then
                    _Group.oQuestions.Remove(Me)
                End If
                _Group = value
                If value IsNot Nothing Then
                    value.oQuestions.Add(Me)
                End If
                NotifyPropertyChanged("Group")
            End If
        End Set
    End Property

    Public ReadOnly Property EmptyQuestionText() As String
        Get
            Return kEmptyQuestionText
        End Get
    End Property

#End Region ' Properties

    ''' <summary>
    ''' Takes the parent's running Key counter, increments it, and uses the new value as this
    ''' question's Key. For example, a counter at 4 gives the key "5". oParent must not be Nothing.
    ''' GUID and RepollGUID already hold fresh GUIDs from their initializers, and Load may overwrite
    ''' all of these identifiers.
    ''' </summary>
    Public Sub New(ByVal oParent As TTSession)
        Parent = oParent
        ' The increment happens before the value is read, so a session counter starting at 0 hands
        ' out "1" to its first question.
        Parent.Key += 1
        Key = CStr(Parent.Key)
        ' Scoring settings hold a back-reference to this question. LoadChild writes speedscoring,
        ' correctvalue and incorrectvalue into this object.
        oScoringInfo = New TTScoringInfo(Me)
        SourceID = ShowGUID(Guid.NewGuid)
    End Sub

    ' Parent
    Public Property Parent() As TTSession
        Get
            Return _Parent
        End Get
        Set(ByVal Value As TTSession)
            _Parent = Value
        End Set
    End Property
    Private _Parent As TTSession

    ''' <summary>
    ''' The explicit interface member returns the same session object, typed as ITTQuestionList.
    ''' </summary>
    Private ReadOnly Property ITTQuestion_Parent() As ITTQuestionList Implements ITTQuestion.Parent
        Get
            Return _Parent
        End Get
    End Property

    ' Key
    Public Property Key() As String Implements ITTQuestion.Key
        Get
            Return _Key
        End Get
        Set(ByVal Value As String)
            _Key = Value
        End Set
    End Property
    Private _Key As String

    ' GUID
    Public Property GUID() As Guid
        Get
            Return _GUID
        End Get
        Set(ByVal Value As Guid)
            _GUID = Value
        End Set
    End Property
    Private _GUID As Guid = Guid.NewGuid


    Private _RepollGUID As Guid = Guid.NewGuid
    Public Property RepollGUID() As Guid
        Get
            Return _RepollGUID
        End Get
        Set(ByVal Value As Guid)
            _RepollGUID = Value
        End Set
    End Property
    ''' <summary>
    ''' Used internally by merge to track questions
    ''' </summary>
    ''' <remarks></remarks>
    Private _SourceID As String = ""
    ''' <summary>
    ''' Starts as a fresh GUID string from the constructor. LoadChild writes the loaded value
    ''' straight into _SourceID, so loading raises no change notification.
    ''' </summary>
    Public Property SourceID() As String
        Get
            Return _SourceID
        End Get
        Set(ByVal Value As String)
            _SourceID = Value
        End Set
    End Property

    ''' <summary>
    ''' The question's scoringinfo values
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ScoringInfo() As TTScoringInfo Implements ITTQuestion.ScoringInfo
        Get
            Return oScoringInfo
        End Get
    End Property

    ''' <summary>
    ''' The base class reports 0, so subclasses that award points override it.
    ''' </summary>
    Public Overridable ReadOnly Property MaxPoints() As Double
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Exposed as IEnumerable so that changes go through AddFile, DeleteFile and ClearFiles, which
    ''' keep the path normalisation.
    ''' </summary>
    Public ReadOnly Property Files() As IEnumerable(Of String)
        Get
            Return oFiles
        End Get
    End Property

    ''' <summary>
    ''' Ignored while Team is True. For example, setting Team to True and then GroupAssignment to
    ''' False still leaves GroupAssignment True.
    ''' </summary>
    Public Property GroupAssignment() As Boolean
        Get
            Return bDemographicAssignment
        End Get
        Set(ByVal value As Boolean)
            If Not bTeam Then
                bDemographicAssignment = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting True also turns on demographic assignment. Setting False leaves demographic
    ''' assignment as it was. In LoadChild, a "team" element read before "demographic" therefore
    ''' makes a False demographic value ineffective.
    ''' </summary>
    Public Property Team() As Boolean
        Get
            Return bTeam
        End Get
        Set(ByVal value As Boolean)
            bTeam = value
            If bTeam Then
                bDemographicAssignment = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the object itself, so code holding only the ITTQuestion interface can reach the
    ''' concrete class.
    ''' </summary>
    Friend ReadOnly Property Base() As TTQuestion Implements ITTQuestion.Base
        Get
            Return Me
        End Get
    End Property

    Private _CountdownTimer As Boolean = False
    Public Property CountdownTimer() As Boolean
        Get
            Return _CountdownTimer
        End Get
        Set(ByVal value As Boolean)
            _CountdownTimer = value
        End Set
    End Property

    Private _IncludeinParticipantList As Boolean = False
    Public Property IncludeinParticipantList() As Boolean
        Get
            Return _IncludeinParticipantList
        End Get
        Set(ByVal value As Boolean)
            _IncludeinParticipantList = value
        End Set
    End Property

    ''' <summary>
    ''' An empty hook in the base class that subclasses may override.
    ''' </summary>
    Public Overridable Sub AddToParticipantList()
      
    End Sub

    ''' <summary>
    ''' Raised only by the TTProperty setter, with the upper-cased key. It is raised even when the
    ''' stored value does not change.
    ''' </summary>
    Public Event TTPropertyChanged(ByVal Name As String)

    Private _Wager As TTWager = Nothing
    ''' <summary>
    ''' Assigning Nothing here clears a wager. SetWager cannot do that, because it ignores Nothing.
    ''' </summary>
    Public Property Wager() As TTWager
        Get
            Return _Wager
        End Get
        Set(Value As TTWager)
            _Wager = Value
        End Set
    End Property

    ''' <summary>
    ''' Links to State Standards (could be multiple for a ScienceTrek type question)
    ''' </summary>
    Private _Standards As New List(Of TTStandard)
    ''' <summary>
    ''' The setter replaces the whole list object. HasStandard compares entries by reference, not by
    ''' ID.
    ''' </summary>
    Public Property Standards As List(Of TTStandard)
        Get
            Return _Standards
        End Get
        Set(value As List(Of TTStandard))
            _Standards = value
        End Set
    End Property

    ''' <summary>
    ''' Tests object identity. A TTStandard with the same ID and text but a different instance is
    ''' not found.
    ''' </summary>
    Public ReadOnly Property HasStandard(ByVal oStandard As TTStandard) As Boolean
        Get
            For i As Integer = 0 To Standards.Count - 1
                If Standards(i) Is oStandard Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The device ID goes through the same LTrimZeros step that AddResponseEntry applies when
    ''' storing, so lookups and stored keys match. Returns Nothing when the device has no history.
    ''' </summary>
    Default Public ReadOnly Property ResponseHistory(ByVal sDeviceID As String) As ResponseHistory
        Get
            If oResponseHistory.ContainsKey(LTrimZeros(sDeviceID)) Then
                Return oResponseHistory(LTrimZeros(sDeviceID))
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing rather than an empty sequence for a device without history, so callers must
    ''' check before enumerating.
    ''' </summary>
    Public ReadOnly Property ResponseHistoryEntries(ByVal sDeviceID As String) As IEnumerable(Of ResponseEntry) Implements ITTQuestion.ResponseHistoryEntries
        Get
            Dim rHistory As ResponseHistory = ResponseHistory(sDeviceID)
            If Not IsNothing(rHistory) Then
                Return ResponseHistory(sDeviceID).Entries
            End If
            Return Nothing
        End Get
    End Property

    Public MustOverride ReadOnly Property TPQuestionType() As eQuestionType Implements ITTQuestion.TPQuestionType

    Public MustOverride ReadOnly Property BaseQuestionType() As eQuestionType
    ' Functions
    ''' <summary>
    ''' Gets the question results
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Overloads Function GetResults() As TTResults Implements ITTQuestion.GetResults


    ''' <summary>
    ''' Gets the question results
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Overloads Function GetResults(ByVal oList As ICollection(Of TTParticipant)) As TTResults Implements ITTQuestion.GetResults

    ''' <summary>
    ''' Called by Score for valid responses without a wager. Score ignores the returned Double and
    ''' reads oResponse.dPoints afterwards, so an override must set points and state on the response
    ''' itself.
    ''' </summary>
    Friend MustOverride Function InternalScore(ByVal Response As TTResponse) As Double

    ''' <summary>
    ''' The base question is never a version, so this always reports False here.
    ''' </summary>
    Public ReadOnly Property IsVersion() As Boolean Implements ITTQuestion.IsVersion
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Keys are case-insensitive because they are upper-cased before use. The special key HTMLTEXT
    ''' reads HTML, or Text when HTML is empty. Any other key reads the custom property list and
    ''' returns Nothing when the key is unknown or the list has not been created yet.
    ''' </summary>
    Public Property TTProperty(ByVal Key As String) As String
        Get
            Key = UCase(Key)
            If Key = "HTMLTEXT" Then
                If Not String.IsNullOrEmpty(HTML) Then
                    Return HTML
                Else
                    Return Text
                End If
            Else

                If oProperties Is Nothing Then
                    Return Nothing
                Else
                    If oProperties.ContainsKey(Key) Then
                        Return oProperties(Key)
                    Else
                        Return Nothing
                    End If
                End If
            End If
        End Get
        Set(ByVal value As String)
            ' Writing HTMLTEXT sets the HTML property, which raises PropertyChanged("HTML") if the
            ' value changed. Every write then also raises TTPropertyChanged with the upper-cased
            ' key.
            Key = UCase(Key)
            If Key = "HTMLTEXT" Then
                HTML = value
            Else
                If oProperties Is Nothing Then
                    oProperties = New SortedList(Of String, String)
                    oProperties.Add(Key, value)
                Else
                    If oProperties.ContainsKey(Key) Then
                        oProperties(Key) = value
                    Else
                        oProperties.Add(Key, value)
                    End If
                End If
            End If
            RaiseEvent TTPropertyChanged(Key)
        End Set
    End Property

    ''' <summary>
    ''' Builds a new list on each read by asking every version of the parent whether it contains
    ''' this question.
    ''' </summary>
    Public ReadOnly Property VersionList() As List(Of TTVersion)
        Get
            Dim VL As New List(Of TTVersion)
            For Each V As TTVersion In Parent.Versions
                If V.ContainsQuestion(Me) Then
                    VL.Add(V)
                End If
            Next
            Return VL
        End Get
    End Property

    ''' <summary>
    ''' Returns the zero-based position in Parent.Questions, found by reference, or -1 when the
    ''' question is not in that list, for example after Remove.
    ''' </summary>
    Public ReadOnly Property Index() As Integer
        Get
            Dim Count As Integer = 0
            For Each Question As TTQuestion In Parent.Questions
                If Question Is Me Then
                    Return Count
                End If
                Count = Count + 1
            Next
            Return -1
        End Get
    End Property

    ''' <summary>
    ''' Builds a complete XHTML page. The question font and size come from the parent's template,
    ''' and the body is HTMLWithFullImagePaths, else Text, else the shared placeholder. Subclasses
    ''' may override to add their own content.
    ''' </summary>
    Public Overridable Function GetQuestionHTML(Optional ShowCorrectAnswer As Boolean = True) As String Implements ITTQuestion.GetQuestionHTML
        Dim sHTML As New System.Text.StringBuilder

        sHTML.AppendLine("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Strict//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-strict.dtd"">")
        sHTML.AppendLine("<html xmlns=""http://www.w3.org/1999/xhtml"">")
        sHTML.AppendLine("<head>")
        sHTML.AppendLine("<title>")
        sHTML.AppendLine("</title>")
        sHTML.AppendLine("<meta http-equiv=""content-type"" content=""text/html;charset=utf-8"" />")
        sHTML.AppendLine("<style type=""text/css""> body {padding-top: 4%;padding-left: 2%;padding-left: 2%;} ")
        sHTML.Append(".TPQuestion {")
        sHTML.Append(" padding-bottom: 2%;")
        ' The template values are inserted into the CSS as they are. The size is given in pixels,
        ' so a template size of 24 produces "font-size: 24px;".
        sHTML.Append(" font-family: " & Parent.Template.QuestionFont & ";")
        sHTML.Append(" font-size: " & Parent.Template.QuestionFontSize & "px;")
        sHTML.Append("}")
        sHTML.AppendLine("</style>")

        sHTML.AppendLine("</head>")
        sHTML.AppendLine("<body>")
        sHTML.AppendLine("<div class=""TPQuestion"">")
        If HTML <> "" Then
            sHTML.Append(HTMLWithFullImagePaths)
        Else
            If _Text <> "" Then
                sHTML.AppendLine(_Text)
            Else
                sHTML.AppendLine(TTQuestion.kEmptyQuestionText)
            End If
        End If

        sHTML.AppendLine("</div>")
        sHTML.AppendLine("</body>")
        sHTML.AppendLine("</html>")

        Return sHTML.ToString
    End Function
    ''' <summary>
    ''' Trims the path and turns backslashes into forward slashes before the duplicate check. "
    ''' images\a.png " and "images/a.png" are stored once, as "images/a.png". The check is
    ''' case-sensitive.
    ''' </summary>
    Public Sub AddFile(ByVal sFile As String)
        If Not oFiles.Contains(Replace(Trim(sFile), "\", "/")) Then
            oFiles.Add(Replace(Trim(sFile), "\", "/"))
        End If
    End Sub

    Public Sub DeleteFile(ByVal sFile As String)
        ' Applies the same normalisation as AddFile so the stored string is found. Removing a path
        ' that is not present does nothing.
        oFiles.Remove(Replace(Trim(sFile), "\", "/"))
    End Sub

    Public Sub ClearFiles()
        oFiles.Clear()
    End Sub

    ''' <summary>
    ''' Creates a history for the device on its first entry and then appends every call. The history
    ''' keeps all successive answers, while oResponses keeps only the current one.
    ''' </summary>
    Public Sub AddResponseEntry(ByVal sDeviceID As String, ByVal sResponse As String, ByVal dTime As Date)
        sDeviceID = LTrimZeros(sDeviceID)

        Dim rHistory As ResponseHistory
        If oResponseHistory.ContainsKey(sDeviceID) Then
            rHistory = oResponseHistory(sDeviceID)
        Else
            rHistory = New ResponseHistory(sDeviceID)
            oResponseHistory.Add(rHistory.DeviceID, rHistory)
        End If

        rHistory.AddResponseEntry(sResponse, dTime)
    End Sub

    ''' <summary>
    ''' Makes this question a copy of oSource by writing the source to XML in memory and loading it
    ''' back into this instance, then attaching the copy to a matching group of this question's
    ''' parent. The source is saved with bQuestionList True, which makes SaveChildren leave out
    ''' starttime and endtime.
    ''' </summary>
    Friend Sub ExactCopyQuestion(ByVal oSource As TTQuestion)
        'Save source
        Dim TempStream As New System.IO.MemoryStream
        Dim TempWriter As System.Xml.XmlWriter
        TempWriter = System.Xml.XmlWriter.Create(TempStream)

        ' Paired with RestoreCultureInfo at the end of the method, so the save and load in between
        ' use the same culture for numbers and dates.
        SetCultureInfo()
        TempWriter.WriteStartDocument()
        oSource.Save(TempWriter, True)
        TempWriter.WriteEndDocument()
        TempWriter.Close()

        TempStream.Position = 0
        Dim tempreader As System.Xml.XmlReader = System.Xml.XmlReader.Create(TempStream)
        ' The first Read lands on the XML declaration written by WriteStartDocument, and the
        ' second on the root element. Load expects to start on the question element.
        tempreader.Read()
        tempreader.Read()
        Load(tempreader)
        tempreader.Close()
        TempStream.Close()
        ' Group handling applies only when the source belongs to a group. Any current membership
        ' of this question is dropped first.
        If oSource.Group IsNot Nothing Then
            If Not IsNothing(_Group) Then
                _Group.oQuestions.Remove(Me)
                _Group = Nothing
            End If

            ' Looks the group up by ID among this question's parent's groups, so a copy in a
            ' different session joins that session's own group when one exists.
            For Q As Integer = 0 To Parent.GroupCount - 1
                If Parent.Group(Q).ID = oSource.Group.ID Then
                    _Group = Parent.Group(Q)
                    Exit For
                End If
            Next
            ' No matching group exists, so the parent creates one, and its settings are copied
            ' from the source's group with the same in-memory XML round trip.
            If _Group Is Nothing Then
                Dim oNewGroup As TTQuestionGroup = Parent.AddGroup()

                TempStream = New System.IO.MemoryStream
                TempWriter = System.Xml.XmlWriter.Create(TempStream)
                TempWriter.WriteStartDocument()
                oSource.Group.Save(TempWriter, True)
                TempWriter.WriteEndDocument()
                TempWriter.Close()
                TempStream.Position = 0
                tempreader = System.Xml.XmlReader.Create(TempStream)
                tempreader.Read()
                tempreader.Read()
                oNewGroup.Load(tempreader)
                tempreader.Close()
                TempStream.Close()
                _Group = oNewGroup
            End If
            ' Adds the question to the group list directly rather than through the Group property,
            ' so no PropertyChanged("Group") is raised.
            _Group.oQuestions.Add(Me)
        End If

        RestoreCultureInfo()

    End Sub

    ''' <summary>
    ''' Removes every link between responses and devices. Each responder loses this question's
    ''' entry, and each response loses its Responder. The responses are re-keyed as
    ''' "anonymousgarbage1", "anonymousgarbage2" and so on, the history is cleared, and Anonymous is
    ''' set. The device IDs are not kept, so this cannot be undone.
    ''' </summary>
    Public Sub MakeAnonymous()
        Dim NewKey As Integer = 0
        ' Keeps the old list under a new name and installs a fresh one before the loop, so the
        ' loop reads the old list while filling the new one.
        Dim NewResponses As SortedList(Of String, TTResponse) = oResponses
        oResponses = New SortedList(Of String, TTResponse)
        For Each Response As TTResponse In NewResponses.Values
            If Response.Responder IsNot Nothing Then
                Response.Responder.oResponses.Remove(Key)
            End If
            Response.Responder = Nothing
            NewKey = NewKey + 1
            ' The keys are strings in a sorted list, so "anonymousgarbage10" sorts before
            ' "anonymousgarbage2". Positional access afterwards follows that order.
            oResponses.Add("anonymousgarbage" & NewKey, Response)
        Next
        NewResponses.Clear()
        oResponseHistory.Clear()
        Anonymous = True
    End Sub

    ''' <summary>
    ''' Detaches this question from the session. It clears its responses, removes its entry from
    ''' every responder, takes it out of the question list, the key lookup and every version that
    ''' holds it, clears CurrentQuestion if that is this question, and finally raises
    ''' QuestionRemoved. The response history is left in place.
    ''' </summary>
    Public Overridable Sub Remove() Implements ITTQuestion.Remove
        oResponses.Clear()
        For Each Responder As TTResponder In Parent._Responders.Values
            Responder.oResponses.Remove(Key)
        Next
        Parent._Questions.Remove(Me)
        Parent._QuestionsLookup.Remove(Key)
        For Each Version As TTVersion In Parent.Versions
            If Version.ContainsQuestion(Me) Then
                ' The version holds its own entry for this question under the same Key, and that
                ' entry removes itself.
                Version(Key).Remove()
            End If
        Next
        If Parent.CurrentQuestion Is Me Then
            Parent.CurrentQuestion = Nothing
        End If
        Parent.RaiseQuestionRemoved()
    End Sub


    ''' <summary>
    ''' Friend, so other types in the assembly can raise change notifications on this question's
    ''' behalf.
    ''' </summary>
    Friend Sub NotifyPropertyChanged(ByVal info As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(info))
    End Sub


    ' Methods
    Public Function AddResponder(ByVal sDeviceID As String) As TTResponder
        ' The parent creates or supplies the responder, with empty strings for its three other
        ' fields. Callers use the returned responder as the owner of a new response.
        Return Parent.AddResponder(sDeviceID, "", "", "")
    End Function
    ''' <summary>
    ''' Handles the logic for dealing with adding invalid responses
    ''' </summary>
    ''' <param name="DeviceID"></param>
    ''' <param name="Response"></param>
    ''' <param name="TimeStamp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function DealWithInvalid(ByVal DeviceID As String, ByVal Response As String, ByVal TimeStamp As DateTime) As TTResponse

        ' Add the response entry for the response history in any case.
        If oResponses.ContainsKey(DeviceID) AndAlso FirstResponseOnly Then
            ' When FirstResponseOnly is True, a device that already answered is rejected here,
            ' before anything is recorded.
            Return Nothing
        End If
        ' DeviceID is used exactly as passed for the oResponses lookups in this method, unlike
        ' AddResponse, which normalises it first. Callers should pass an already normalised ID so
        ' that both methods reach the same entries.
        AddResponseEntry(DeviceID, Response, TimeStamp)

        ' Deal with the session options for now accepting invalids
        If Parent.AllowInvalidResponses Then

            ' Deal with excepting existing responses
            If oResponses.ContainsKey(DeviceID) Then
                Dim existingresponse As TTResponse = oResponses.Item(DeviceID)
                ' An invalid response that repeats the stored string changes nothing, and Nothing
                ' tells the caller there is nothing new.
                If existingresponse.Response = Response Then
                    Return Nothing
                End If

                existingresponse.Response = Response
                existingresponse.Time = TimeStamp
                ' Marking the response Invalid makes Score give it NoValue and zero points. This
                ' replaces whatever valid answer was stored before.
                existingresponse.Invalid = True
                Return existingresponse
            End If
            ' A new invalid response is linked both ways: under DeviceID in this question and
            ' under Key in the responder.
            Dim newresponse As New TTResponse
            newresponse.Responder = AddResponder(DeviceID)
            ' If the parent supplies no responder, only the history entry added above remains.
            If newresponse.Responder Is Nothing Then
                Return Nothing
            End If
            newresponse.Question = Me
            newresponse.Response = Response
            newresponse.Time = TimeStamp
            oResponses.Add(DeviceID, newresponse)
            newresponse.Responder.oResponses.Add(Key, newresponse)
            newresponse.Invalid = True
            Return newresponse
        Else
            ' When the session does not accept invalid responses, the device is still passed to
            ' AddResponder and the attempt stays in the history, but no response is stored.
            AddResponder(DeviceID)
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Records a valid response for a device and returns the stored TTResponse. For a device that
    ''' already answered, the answer is appended to the history and, if non-empty, overwrites the
    ''' stored answer and time. For example, answers "A", "" and "C" leave three history entries and
    ''' a current answer of "C". With FirstResponseOnly, the current answer stays "A" and only one
    ''' entry is recorded.
    ''' </summary>
    Public Overridable Function AddResponse(ByVal DeviceID As String, ByVal Response As String, ByVal TimeStamp As DateTime) As TTResponse
        Asked = True
        DeviceID = LTrimZeros(DeviceID)

        If oResponses.ContainsKey(DeviceID) Then
            If FirstResponseOnly Then
                Return Nothing
            End If
            AddResponseEntry(DeviceID, Response, TimeStamp)
            ' An empty answer is recorded in the history but does not clear the previous answer.
            ' The existing response is returned unchanged.
            If Not (Response = "") Then
                Dim existingresponse = oResponses(DeviceID)
                existingresponse.Response = Response
                existingresponse.Time = TimeStamp
                Return existingresponse
            End If
            Return (oResponses.Item(DeviceID))
        End If

        AddResponseEntry(DeviceID, Response, TimeStamp)

        If Not Parent._Responders.ContainsKey(DeviceID) Then
            AddResponder(DeviceID)
        End If

        Dim newresponse As New TTResponse
        ' The responder returned by the parent owns the response. Registering it under this
        ' question's Key lets the responder and the question share the same object.
        newresponse.Responder = AddResponder(DeviceID)
        newresponse.Question = Me
        newresponse.Response = Response
        newresponse.Responder.oResponses.Add(Key, newresponse)
        newresponse.Time = TimeStamp
        oResponses.Add(DeviceID, newresponse)
        Return newresponse
        
    End Function

    ''' <summary>
    ''' Drops the device's history and its response, and removes this question's entry from the
    ''' responder's collection. Returns True only when a response existed. A device that had only
    ''' history still has it removed, but the call returns False.
    ''' </summary>
    Public Overridable Function RemoveResponse(ByVal DeviceID As String) As Boolean
        DeviceID = LTrimZeros(DeviceID)

        If oResponseHistory.ContainsKey(DeviceID) Then
            oResponseHistory.Remove(DeviceID)
        End If

        ' Deal with adding/overwriting existing responses here
        If oResponses.ContainsKey(DeviceID) Then
            ' Uses the response's own question key, which is this question's Key for responses
            ' created by AddResponse or DealWithInvalid.
            If oResponses.Item(DeviceID).Responder.oResponses.ContainsKey(oResponses.Item(DeviceID).Question.Key) Then
                oResponses.Item(DeviceID).Responder.oResponses.Remove(oResponses.Item(DeviceID).Question.Key)
            End If
            oResponses.Remove(DeviceID)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Counts every stored response, including invalid ones and anonymised ones.
    ''' </summary>
    Public Overridable ReadOnly Property ResponseCount() As Integer Implements ITTQuestion.ResponseCount
        Get
            Return (oResponses.Count)
        End Get
    End Property

    Public Overridable ReadOnly Property Responses() As IEnumerable(Of TTResponse)
        Get
            Return oResponses.Values
        End Get
    End Property

    ''' <summary>
    ''' The position follows the sorted order of the device-ID keys, not the order of arrival. An
    ''' index outside 0 to Count-1 returns Nothing.
    ''' </summary>
    Public Overridable ReadOnly Property Responses(ByVal Index As Integer) As TTResponse
        Get
            If ((Index >= 0) And (Index < oResponses.Count)) Then
                Return oResponses.Values(Index)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Applies the same LTrimZeros normalisation as AddResponse, so the device ID string used when
    ''' answering finds the same entry.
    ''' </summary>
    Public Overridable ReadOnly Property Responses(ByVal DeviceID As String) As TTResponse
        Get
            DeviceID = LTrimZeros(DeviceID)
            If oResponses.ContainsKey(DeviceID) Then
                Return oResponses.Item(DeviceID)
            Else
                Return Nothing
            End If
        End Get
    End Property


    ''' <summary>
    ''' Works on a copy of the responses, so oResponses may change while each Response.Remove runs.
    ''' The history is cleared afterwards.
    ''' </summary>
    Public Overridable Sub ClearResponses()
        Dim lResponses As New List(Of TTResponse)
        lResponses.AddRange(oResponses.Values)
        For Each Response As TTResponse In lResponses
            Response.Remove()
        Next
        oResponseHistory.Clear()
    End Sub

    ''' <summary>
    ''' Ignores Nothing, so this can set or replace a wager but never clear one.
    ''' </summary>
    Public Sub SetWager(oWager As TTWager)
        If oWager Is Nothing = False Then
            _Wager = oWager
        End If
    End Sub

    ''' <summary>
    ''' Invalid responses get NoValue and 0 points. With a wager, the wager scores the response and
    ''' no speed scaling is applied. Otherwise InternalScore sets the points, and speed scoring
    ''' scales them linearly by the time left. For example, with a 20 s window, an answer after 5 s
    ''' worth 10 points becomes 10 × 15/20 = 7.5.
    ''' </summary>
    Public Overloads Sub Score(ByVal oResponse As TTResponse)
        If (oResponse.Invalid) Then
            oResponse.State = eValueType.NoValue
            oResponse.dPoints = 0
        Else
            If _Wager IsNot Nothing Then
                Wager.Score(oResponse)
            Else
                InternalScore(oResponse)
                If (ScoringInfo.SpeedScoring) Then
                    oResponse.dPoints = oResponse.dPoints * ((_EndTime - oResponse.Time).TotalMilliseconds / (_EndTime - _StartTime).TotalMilliseconds)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rescores every stored response in sorted key order. Each response is scored independently of
    ''' the others.
    ''' </summary>
    Public Overloads Overridable Sub Score() Implements ITTQuestion.Score
        For Each Response As TTResponse In oResponses.Values
            Score(Response)
        Next
    End Sub

    ''' <summary>
    ''' Relies on the states that Score has set, so call Score first for up-to-date counts. Sets
    ''' bScored as a side effect.
    ''' </summary>
    Public Overridable Function TotalCorrect() As Integer Implements ITTQuestion.TotalCorrect
        Dim iCorrect As Integer = 0
        For Each Response As TTResponse In oResponses.Values
            If (Response.State = eValueType.Correct) Then
                iCorrect = iCorrect + 1
            End If
        Next
        bScored = True
        Return iCorrect
    End Function


    ''' <summary>
    ''' Returns a fraction, not a percentage: 3 correct out of 4 responses gives 0.75. With no
    ''' responses it returns 0 instead of dividing by zero.
    ''' </summary>
    Public Overridable Function PercentCorrect() As Double Implements ITTQuestion.PercentCorrect
        If oResponses.Count > 0 Then
            Return TotalCorrect() / oResponses.Count
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' The base class reports False. In that case GetFastestResponderResults ignores bCorrectOnly
    ''' and GetFastestResponders ignores correctRespondersOnly.
    ''' </summary>
    Public Overridable ReadOnly Property IsGraded() As Boolean
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Gets the fastest responders for a given question
    ''' </summary>
    ''' <param name="iParticipantDisplay">1 = First Name, 2 = Last Name, 3 = Display ID only</param>
    ''' <returns>TTResults object populated with details</returns>
    ''' <remarks></remarks>
    Public Function GetFastestResponderResults(ByVal Top As Integer, ByVal bCorrectOnly As Boolean, ByVal iParticipantDisplay As Integer) As TTResults
        ' Creates one TTResult per response that has a responder, named with the participant
        ' display string. Its Count is the seconds from StartTime to the answer, so an answer 2.5
        ' s after the start gives 2.5. The list is sorted with TTResultComparer and then reversed,
        ' the opposite of the other leaderboards. Each responder must have a Participant.
        Dim lResults As New List(Of TTResult)
        Dim Counter As Integer = 1
        Dim tResults As New TTResults
        tResults.Title = "Participant Leaderboard"
        tResults.IsCaseSensitive = False

        lResults.Clear()
        For Each Response As TTResponse In oResponses.Values
            ' This makes the participant of the response one who got the answer correct.
            If Response.Responder IsNot Nothing AndAlso ((Not bCorrectOnly) OrElse (Not IsGraded) OrElse (Response.State = eValueType.Correct)) Then
                Dim result = New TTResult(Response.Responder.Participant.GrabDisplayString(iParticipantDisplay))
                result.Count = (Response.Time - StartTime).TotalMilliseconds / 1000
                lResults.Add(result)
            End If
        Next
        ' sort the results based on participant
        lResults.Sort(New TTResult.TTResultComparer)
        ' reverse the array to put them in TopScorer order
        lResults.Reverse()
        ' make sure that our list is no bigger than Top TopScorers
        Do While lResults.Count > Top
            ' Cuts the list down to its first Top entries. A Top of 0 leaves it empty.
            lResults.RemoveAt(Top)
        Loop
        ' Result keys start at 10001 and rise in list order, so the first-ranked entry is stored
        ' as 10001, the second as 10002, and so on.
        Counter = 10000
        For Each oneResult As TTResult In lResults
            Counter = Counter + 1
            tResults.AddResult(Counter, oneResult)
        Next
        ' Add the base statistics for the responses.
        tResults.Participants = Parent.ParticipantList.Count
        tResults.Responders = oResponses.Count
        tResults.Responses = oResponses.Count

        Return tResults
    End Function

    ''' <summary>
    ''' Gets the ordered list of participants of who responded to the question fastest.
    ''' correctRespondersOnly param cartes about if we want to include incorrect answers or not
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Function GetFastestResponders(Optional ByVal correctRespondersOnly As Boolean = True) As List(Of TTParticipant)
        ' Fills parallel time and device-ID arrays by response position, leaving skipped slots at
        ' their defaults (DateTime minimum and Nothing). Array.Sort orders both arrays by time.
        ' Slots with Nothing are then skipped when participants are looked up, so the result runs
        ' from earliest to latest response.
        Dim listOfParticipants As New List(Of TTParticipant)
        ' With no responses, both arrays are declared with an upper bound of -1. They are
        ' therefore empty, and an empty list is returned.
        Dim responders(ResponseCount - 1) As String
        Dim times(ResponseCount - 1) As DateTime
        Dim i As Integer

        If Me.IsGraded Then
            For i = 0 To ResponseCount - 1
                If Me.Responses(i).Response <> "" Then
                    ' On graded questions, a response counts as correct when its Points are above
                    ' zero. The response State is not consulted here.
                    If (Not correctRespondersOnly OrElse (correctRespondersOnly AndAlso Me.Responses(i).Points > 0)) Then
                        times(i) = Me.Responses(i).Time
                        If Anonymous Then
                            responders(i) = ""
                        Else
                            responders(i) = Me.Responses(i).Responder.DeviceID
                        End If
                    Else
                        times(i) = Nothing
                        responders(i) = Nothing
                    End If
                End If
            Next
        Else
            For i = 0 To ResponseCount - 1
                If Me.Responses(i).Response <> "" Then
                    times(i) = Me.Responses(i).Time
                    If Anonymous Then
                        responders(i) = ""
                    Else
                        responders(i) = Me.Responses(i).Responder.DeviceID
                    End If
                End If
            Next
        End If

        Array.Sort(times, responders)
        ' Anonymous questions keep no device IDs, so participants are taken from the participant
        ' list by array position rather than matched to the responder.
        If Anonymous Then
            For i = 0 To responders.Length - 1
                If responders(i) IsNot Nothing Then
                    listOfParticipants.Add(Parent.ParticipantList.Participants(i))
                End If
            Next
        Else
            For i = 0 To responders.Length - 1
                If responders(i) IsNot Nothing Then
                    listOfParticipants.Add(Parent.ParticipantList.Participants(responders(i)))
                End If
            Next
        End If

        Return listOfParticipants
    End Function

    ''' <summary>
    ''' Gets the Participant Leaderboard for a given question
    ''' </summary>
    ''' <param name="iParticipantDisplay">1 = First Name, 2 = Last Name, 3 = Display ID only</param>
    ''' <returns>TTResults object populated with details</returns>
    ''' <remarks></remarks>
    Public Function GetParticipantLeaderboard(ByVal Top As Integer, ByVal iParticipantDisplay As Integer) As TTResults
        ' Gives each responder's points for this question as Count, sorts with TTResultComparer
        ' without reversing, and keeps the first Top entries. The keys and the summary counts
        ' follow the same scheme as GetFastestResponderResults.
        Dim lResults As New List(Of TTResult)
        Dim Counter As Integer = 1
        Dim tResults As New TTResults
        tResults.Title = "Participant Leaderboard"
        tResults.IsCaseSensitive = False

        lResults.Clear()
        For Each Response As TTResponse In oResponses.Values
            ' This makes the participant of the response one who got the answer correct.
            If Response.Responder IsNot Nothing Then
                Dim result = New TTResult(Response.Responder.Participant.GrabDisplayString(iParticipantDisplay))
                result.Count = Response.Points
                lResults.Add(result)
            End If
        Next
        ' sort the results based on participant
        lResults.Sort(New TTResult.TTResultComparer)
        ' make sure that our list is no bigger than Top TopScorers
        Do While lResults.Count > Top
            lResults.RemoveAt(Top)
        Loop
        Counter = 10000
        For Each oneResult As TTResult In lResults
            Counter = Counter + 1
            tResults.AddResult(Counter, oneResult)
        Next
        ' Add the base statistics for the responses.
        tResults.Participants = Parent.ParticipantList.Count
        tResults.Responders = oResponses.Count
        tResults.Responses = oResponses.Count
        Return tResults
    End Function

    ''' <summary>
    ''' Gets the Team Leaderboard for a given question
    ''' </summary>
    ''' <param name="includePointsLessThanOne"></param>
    ''' <returns>TTResults object populated with details</returns>
    ''' <remarks></remarks>
    Public Function GetTeamLeaderboard(ByVal Top As Integer, Optional ByVal includePointsLessThanOne As Boolean = True) As TTResults
        ' The teams are rebuilt by the parent on each call. A team's Count is its score for this
        ' question. When includePointsLessThanOne is False, teams scoring under 1 are dropped
        ' before sorting and trimming. All three summary counts equal the number of teams.
        Dim lResults As New List(Of TTResult)
        Dim Counter As Integer = 1
        Dim tResults As New TTResults
        tResults.Title = "Team Leaderboard"
        tResults.IsCaseSensitive = False
        Dim NewResult As TTResult
        lResults.Clear()
        Dim lTeams = Parent.BuildTeams
        For Each oneTeam In lTeams.Values
            NewResult = New TTResult(oneTeam.TeamName)
            NewResult.Count = oneTeam.TeamScoreForQuestion(Me, False)
            ' Does this meet the Leaderboard criteria to show up?
            If includePointsLessThanOne = True OrElse NewResult.Count >= 1 Then
                lResults.Add(NewResult)
            End If
        Next
        ' sort the results based on participant
        lResults.Sort(New TTResult.TTResultComparer)
        ' make sure that our list is no bigger than Top TopScorers
        Do While lResults.Count > Top
            lResults.RemoveAt(Top)
        Loop
        Counter = 10000
        For Each oneResult As TTResult In lResults
            Counter = Counter + 1
            tResults.AddResult(Counter, oneResult)
        Next
        ' Add the base statistics for the responses.
        tResults.Participants = lTeams.Count
        tResults.Responders = lTeams.Count
        tResults.Responses = lTeams.Count
        Return tResults
    End Function

    ''' <summary>
    ''' Gets the Team MVP leaderboard for a given question
    ''' </summary>
    ''' <param name="includePointsLessThanOne"></param>
    ''' <returns>TTResults object populated with details</returns>
    ''' <remarks></remarks>
    Public Function GetTeamMVP(ByVal Top As Integer, ByVal iParticipantDisplay As Integer, Optional ByVal includePointsLessThanOne As Boolean = True) As TTResults
        ' Picks each team's MVP for this question and ranks them by their points on it, with the
        ' team name as the secondary name. The optional filter tests the MVP's RunningPoints, not
        ' the points for this question.
        Dim lResults As New List(Of TTResult)
        Dim Counter As Integer = 1
        Dim tResults As New TTResults
        tResults.Title = "Team MVP"
        tResults.IsCaseSensitive = False

        lResults.Clear()
        Dim lTeams = Parent.BuildTeams
        Dim oMVP As TTParticipant
        Dim newResult As TTResult
        For Each oneTeam In lTeams.Values
            oMVP = oneTeam.GetTeamMVP(Me)
            If oMVP IsNot Nothing Then
                ' In just about all cases, includePointsLessThanOne should be true.  Only if we ever expose this to report filters
                ' would we want to use the False.  And then we'd need additional logic in TeamScoreForQuestion(true filters by >= 1 and false does not).
                If includePointsLessThanOne = True OrElse oMVP.RunningPoints >= 1 Then
                    newResult = New TTResult(oMVP.GrabDisplayString(iParticipantDisplay))
                    newResult.SecondaryName = oneTeam.TeamName
                    ' Converts Key to an integer for the participant's response lookup. The
                    ' numeric keys the constructor assigns satisfy this.
                    newResult.Count = oMVP.Responses(CInt(Key)).Points
                    lResults.Add(newResult)
                End If
            End If
        Next
        ' sort the results based on participant
        lResults.Sort(New TTResult.TTResultComparer)
        ' make sure that our list is no bigger than Top TopScorers
        Do While lResults.Count > Top
            lResults.RemoveAt(Top)
        Loop
        Counter = 10000
        For Each oneResult As TTResult In lResults
            Counter = Counter + 1
            tResults.AddResult(Counter, oneResult)
        Next
        ' Add the base statistics for the responses.
        tResults.Participants = lTeams.Count
        ' Participants holds the number of teams here, while Responders and Responses hold this
        ' question's response count.
        tResults.Responders = oResponses.Count
        tResults.Responses = oResponses.Count
        Return tResults
    End Function
    ' Load
    Friend _Group As TTQuestionGroup = Nothing

    ''' <summary>
    ''' Handles one child element of a question by name and returns True in every case, passing
    ''' unknown elements to DestroyUnknownNode. The order of elements in the file matters: starttime
    ''' must come before responses and responsehistory, and team affects a later demographic value.
    ''' _SourceID and _Anonymous are written directly, so those two raise no change notification.
    ''' </summary>
    Protected Overridable Function LoadChild(ByVal srData As System.Xml.XmlReader) As Boolean

        Select Case srData.Name
            Case "guid"
                GUID = New Guid(ReadXMLString(srData))
            Case "repollguid"
                RepollGUID = New Guid(ReadXMLString(srData))
            Case "sourceid"
                _SourceID = XMLUnEscape(ReadXMLString(srData))
            Case "questiontext"
                Text = XMLUnEscape(ReadXMLString(srData))
            Case "questiontexthtml"
                HTML = XMLUnEscape(ReadXMLString(srData))
            Case "starttime"
                StartTime = (ReadXMLDate(srData))
            Case "endtime"
                EndTime = (ReadXMLDate(srData))
            Case "demographic"
                GroupAssignment = (ReadXMLBoolean(srData))
            Case "team"
                Team = (ReadXMLBoolean(srData))
            Case "speedscoring"
                ScoringInfo.SpeedScoring = (ReadXMLBoolean(srData))
            Case "picture"
                Picture = (ReadXMLBoolean(srData))
            Case "anonymous"
                _Anonymous = ReadXMLBoolean(srData)
            Case "correctanswerindicator"
                UseCorrectAnswerIndicator = ReadXMLBoolean(srData)
            Case "countdowntimer"
                CountdownTimer = ReadXMLBoolean(srData)
            Case "countdowntime"
                CountdownTime = ReadXMLInteger(srData)
            Case "correctvalue"
                ScoringInfo.Correct = ReadXMLDouble(srData)
            Case "incorrectvalue"
                ScoringInfo.Incorrect = ReadXMLDouble(srData)
            Case "responsehistory"
                LoadResponseHistory(srData)
            Case "files"
                LoadFiles(srData)
            Case "standards"
                LoadStandards(srData)
            Case "responses"
                LoadResponses(srData)
            Case "wagering"
                ' The loaded wager receives a back-reference to this question.
                Wager = TTWager.LoadWager(srData)
                Wager.SetQuestion(Me)
            Case "firstresponseonly"
                FirstResponseOnly = ReadXMLBoolean(srData)
            Case "showresults"
                ShowResults = ReadXMLBoolean(srData)
            Case "responsegrid"
                ' The stored number is cast to the enum without a range check, so an unknown value
                ' is kept as it is.
                ResponseGrid = CType(ReadXMLInteger(srData), eResponseGrid)
            Case Else
                DestroyUnknownNode(srData)
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Subclasses implement the top-level load. ExactCopyQuestion calls it with the reader already
    ''' on the root element.
    ''' </summary>
    Public MustOverride Sub Load(ByVal srData As System.Xml.XmlReader)

    ' Save
    Protected Sub SaveChildren(ByRef xWriter As System.Xml.XmlWriter, Optional ByVal bQuestionList As Boolean = False)

        ' Writes the shared child elements into whichever element the caller currently has open.
        ' The text fields go through XMLEscape here, and LoadChild reverses that with XMLUnEscape,
        ' so the two must stay matched.
        SimpleNode(xWriter, "guid", ShowGUID(GUID))
        SimpleNode(xWriter, "repollguid", ShowGUID(RepollGUID))
        SimpleNode(xWriter, "sourceid", SourceID)
        ConditionalNode(xWriter, "readonly", False)
        SimpleNode(xWriter, "questiontext", XMLEscape(_Text))
        ConditionalNode(xWriter, "questiontexthtml", XMLEscape(_HTML))
        ' When bQuestionList is True, the start and end times are left out. A reader loading that
        ' XML keeps its own StartTime, which then serves as the base for elapsed times.
        If Not bQuestionList Then
            SimpleNode(xWriter, "starttime", WriteXMLDate(StartTime))
            SimpleNode(xWriter, "endtime", WriteXMLDate(EndTime))
        End If
        ConditionalNode(xWriter, "anonymous", _Anonymous)
        SimpleNode(xWriter, "showresults", CStr(_ShowResults))
        ConditionalNode(xWriter, "firstresponseonly", _FirstResponseOnly)
        ' CStr on the enum writes its number, which is what LoadChild casts back.
        SimpleNode(xWriter, "responsegrid", CStr(_ResponseGrid))
        SimpleNode(xWriter, "countdowntimer", CStr(CountdownTimer))
        ' Only a positive countdown is written. A missing element means the default of 0 on load.
        If (CountdownTime > 0) Then
            SimpleNode(xWriter, "countdowntime", CStr(_CountdownTime))
        End If

    End Sub

    Public MustOverride Sub Save(ByRef xWriter As System.Xml.XmlWriter, Optional ByVal bQuestionList As Boolean = False)

    ''' <summary>
    ''' Expects the reader to be on the standards start tag and leaves it just past the end tag.
    ''' Values are collected from guid, source and text, and a TTStandard is created each time a
    ''' standard end tag is reached.
    ''' </summary>
    Protected Sub LoadStandards(ByVal srData As System.Xml.XmlReader)
        Dim newStandard As TTStandard = Nothing
        Dim strID As String = ""
        Dim strText As String = ""
        Dim strSource As String = ""

        ' An empty standards element has no end tag, so it is consumed here.
        If (srData.IsEmptyElement) Then
            ' One Read moves past an empty standards element. SaveStandards produces that form
            ' when the list is empty.
            srData.Read()
            Exit Sub
        End If
        srData.Read()
        EatWhiteSpace(srData)

        Do Until (srData.NodeType = System.Xml.XmlNodeType.EndElement) AndAlso _
            (srData.Name = "standards")
            Select Case srData.Name
                Case "standard"
                    If srData.NodeType = Xml.XmlNodeType.EndElement Then
                        ' The standard is built with an empty third argument, and its Source is
                        ' assigned right after, defaulting to TTStandard.Custom.
                        newStandard = New TTStandard(strID, strText, "")
                        Me.Standards.Add(newStandard)
                        ' Set a default Source if one was not specified.
                        If strSource = "" Then
                            strSource = TTStandard.Custom
                        End If
                        newStandard.Source = strSource
                    End If
                    srData.Read()
                    ' The source is reset after both the start tag and the end tag of each
                    ' standard, so one standard's source never carries over to the next.
                    strSource = ""
                Case "guid"
                    strID = ReadXMLString(srData)
                Case "source"
                    strSource = XMLUnEscape(ReadXMLString(srData))
                Case "text"
                    strText = XMLUnEscape(ReadXMLString(srData))
                Case Else
                    DestroyUnknownNode(srData)
            End Select
            EatWhiteSpace(srData)
        Loop

        ' Moves past the closing standards tag so the caller's loop continues with the next
        ' sibling.
        srData.Read()

    End Sub

    ''' <summary>
    ''' The standards element is always written. With no standards it comes out as an empty element,
    ''' which LoadStandards handles separately.
    ''' </summary>
    Protected Sub SaveStandards(ByVal xWriter As System.Xml.XmlWriter)
        xWriter.WriteStartElement("standards")
        For Each oStandard In Standards
            xWriter.WriteStartElement("standard")
            SimpleNode(xWriter, "source", oStandard.Source)
            SimpleNode(xWriter, "guid", oStandard.ID)
            SimpleNode(xWriter, "text", oStandard.Text)
            xWriter.WriteEndElement()
        Next
        xWriter.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Follows the same pattern as LoadStandards. Each closing file tag passes the last path read
    ''' to AddFile, so loaded paths are normalised and duplicates collapse.
    ''' </summary>
    Protected Sub LoadFiles(ByVal srData As System.Xml.XmlReader)
        Dim sPath As String = ""
        If (srData.IsEmptyElement) Then
            srData.Read()
            Exit Sub
        Else
            srData.Read()
        End If
        EatWhiteSpace(srData)
        Do Until (srData.NodeType = System.Xml.XmlNodeType.EndElement) AndAlso _
            (srData.Name = "files")
            Select Case srData.Name
                Case "file"
                    If (srData.NodeType = System.Xml.XmlNodeType.EndElement) Then
                        AddFile(sPath)
                    End If
                    srData.Read()
                Case "path"
                    sPath = XMLUnEscape(ReadXMLString(srData))
                Case Else
                    DestroyUnknownNode(srData)
            End Select
            EatWhiteSpace(srData)
        Loop
        srData.Read()
    End Sub

    ''' <summary>
    ''' The list parameter hides the oFiles field, so callers choose which list to write.
    ''' </summary>
    Protected Sub SaveFiles(ByVal xWriter As System.Xml.XmlWriter, ByVal oFiles As List(Of String))
        xWriter.WriteStartElement("files")
        For Each s As String In oFiles
            xWriter.WriteStartElement("file")
            SimpleNode(xWriter, "path", s)
            xWriter.WriteEndElement()
        Next
        xWriter.WriteEndElement()
    End Sub
    ' Load Responses
    Private Function AddAnonymousResponse(ByVal sDeviceID As String, ByVal sResponse As String, ByVal dTime As Date) As TTResponse
        ' Stores the response with no Responder and no Question, under the device ID read from the
        ' file. For anonymous questions that ID is the counter SaveResponses wrote, so the keys
        ' are unique within one save.
        Dim newresponse As New TTResponse
        newresponse.Response = sResponse
        newresponse.Time = dTime

        oResponses.Add(sDeviceID, newresponse)
        Return newresponse
    End Function

    Protected Sub LoadResponses(ByVal srData As System.Xml.XmlReader)
        Dim dTime As DateTime
        Dim oResponse As TTResponse
        Dim sDeviceID As String = ""
        Dim sResponse As String = ""
        Dim sRawResponse As String = Nothing

        ' There is no empty-element check here. SaveResponses writes this element only when at
        ' least one response exists, so it always has children.
        srData.Read()
        EatWhiteSpace(srData)
        Do Until (srData.NodeType = System.Xml.XmlNodeType.EndElement) AndAlso _
            (srData.Name = "responses")
            Select Case srData.Name
                Case "response"
                    ' Each closing response tag replays the collected values. For non-anonymous
                    ' questions it goes through AddResponse, which also links the responder, adds
                    ' a history entry and sets Asked. A responsehistory element read afterwards
                    ' replaces those entries, because LoadResponseHistory clears the history
                    ' first.
                    If (srData.NodeType = System.Xml.XmlNodeType.EndElement) Then
                        If (Anonymous) Then
                            oResponse = AddAnonymousResponse(sDeviceID, sResponse, dTime)
                        Else
                            oResponse = AddResponse(sDeviceID, sResponse, dTime)
                        End If
                        oResponse._RawResponse = sRawResponse
                        ' Only the raw response is reset for each response. Device ID, time and
                        ' answer are always present in saved files, so each response overwrites
                        ' them.
                        sRawResponse = Nothing
                    End If
                    srData.Read()
                Case "deviceid"
                    sDeviceID = XMLUnEscape(ReadXMLString(srData))
                Case "elapsed"
                    ' Converts the saved offset back to an absolute time. For example, an elapsed
                    ' value of 2500 gives StartTime plus 2.5 s.
                    dTime = StartTime.AddMilliseconds(ReadXMLDouble(srData))
                Case "responsestring"
                    sResponse = XMLUnEscape(ReadXMLString(srData))
                Case "rawresponse"
                    sRawResponse = XMLUnEscape(ReadXMLString(srData))
                Case Else
                    DestroyUnknownNode(srData)
            End Select
            EatWhiteSpace(srData)
        Loop

        srData.Read()

    End Sub

    ' Save Responses
    Protected Sub SaveResponses(ByRef xWriter As System.Xml.XmlWriter)
        ' Writes nothing when there are no responses. For an anonymous question the device ID is a
        ' running counter that AddAnonymousResponse uses as the key on load. Otherwise it is the
        ' responder's AnonymousID when the session is anonymous, or the real DeviceID.
        If ResponseCount > 0 Then
            xWriter.WriteStartElement("responses")
            Dim iCount As Integer = 0
            For Each oResponse As TTResponse In oResponses.Values
                iCount = iCount + 1
                xWriter.WriteStartElement("response")
                If (Anonymous) Then
                    SimpleNode(xWriter, "deviceid", CStr(iCount))
                Else
                    If Parent.IsAnonymous = True Then
                        SimpleNode(xWriter, "deviceid", oResponse.Responder.AnonymousID)
                    Else
                        SimpleNode(xWriter, "deviceid", oResponse.Responder.DeviceID)
                    End If
                End If
                ' The offset from StartTime is floored to whole milliseconds, so 2500.7 ms is
                ' saved as 2500 and the fraction is lost on reload.
                SimpleNode(xWriter, "elapsed", CStr(CLng(Math.Floor((oResponse.Time - _StartTime).TotalMilliseconds))))
                SimpleNode(xWriter, "responsestring", oResponse.Response)
                ConditionalNode(xWriter, "rawresponse", oResponse._RawResponse)
                xWriter.WriteEndElement()
            Next
            xWriter.WriteEndElement()
        End If
    End Sub

    ' Load ResponseHistory
    Protected Sub LoadResponseHistory(ByVal srData As System.Xml.XmlReader)
        ' Reads nested entry, responses and response elements. The device ID is reset at each
        ' entry boundary, and each closing response tag adds one history entry for the current
        ' device, then resets the time and answer. Responses outside an entry with a device ID are
        ' dropped.
        Dim sDeviceID As String = ""
        Dim dTime As DateTime = Nothing
        Dim sResponse As String = Nothing

        srData.Read()
        EatWhiteSpace(srData)
        ' Make sure there aren't any past ResponseHistories before adding from the file
        oResponseHistory.Clear()

        Do Until (srData.NodeType = System.Xml.XmlNodeType.EndElement) AndAlso _
            (srData.Name = "responsehistory")
            Select Case srData.Name
                Case "entry"
                    If (srData.NodeType = System.Xml.XmlNodeType.EndElement) Then
                        sDeviceID = ""
                    ElseIf (srData.NodeType = System.Xml.XmlNodeType.Element) Then
                        sDeviceID = ""
                    End If
                    srData.Read()
                Case "responses"
                    ' The inner responses wrapper carries no data, so both its start and end tags
                    ' are simply stepped over.
                    srData.Read()
                Case "response"
                    If (srData.NodeType = System.Xml.XmlNodeType.EndElement) Then
                        If (sDeviceID <> "") Then
                            AddResponseEntry(sDeviceID, sResponse, dTime)
                        End If
                        dTime = Nothing
                        sResponse = Nothing
                    End If
                    srData.Read()
                Case "deviceid"
                    ' Device IDs are normalised with LTrimZeros here, matching the keys
                    ' AddResponseEntry uses.
                    sDeviceID = LTrimZeros(ReadXMLString(srData))
                Case "elapsed"
                    dTime = StartTime.AddMilliseconds(ReadXMLDouble(srData))
                Case "responsestring"
                    sResponse = XMLUnEscape(ReadXMLString(srData))
                Case Else
                    DestroyUnknownNode(srData)
            End Select
            EatWhiteSpace(srData)
        Loop
        srData.Read()
    End Sub

    ' Save ResponseHistory
    Protected Overridable Sub SaveResponseHistory(ByRef xWriter As System.Xml.XmlWriter)
        ' History is written only when there are both responses and history entries. Anonymous
        ' questions write a counter instead of the device ID.
        If ResponseCount > 0 And oResponseHistory.Count > 0 Then
            xWriter.WriteStartElement("responsehistory")
            Dim iCount As Int32
            For Each rHistory As ResponseHistory In oResponseHistory.Values
                iCount += 1
                xWriter.WriteStartElement("entry")
                If (Anonymous) Then
                    SimpleNode(xWriter, "deviceid", CStr(iCount))
                Else
                    SimpleNode(xWriter, "deviceid", rHistory.DeviceID)
                End If
                xWriter.WriteStartElement("responses")
                For Each rEntry As ResponseEntry In rHistory.Entries
                    xWriter.WriteStartElement("response")
                    ' Each entry's time is saved as whole milliseconds since StartTime, the same
                    ' format LoadResponseHistory adds back.
                    SimpleNode(xWriter, "elapsed", CStr(CLng(Math.Floor((rEntry._Time - StartTime).TotalMilliseconds))))
                    SimpleNode(xWriter, "responsestring", rEntry._Response)
                    xWriter.WriteEndElement()
                Next
                xWriter.WriteEndElement()
                xWriter.WriteEndElement()
            Next
            xWriter.WriteEndElement()
        End If
    End Sub

    ''' <summary>
    ''' Nothing is written when there is no wager, so on reload the wagering case in LoadChild never
    ''' runs and Wager stays Nothing.
    ''' </summary>
    Protected Overridable Sub SaveWager(ByRef xWriter As System.Xml.XmlWriter)
        If _Wager IsNot Nothing Then
            _Wager.Save(xWriter)
        End If
    End Sub
End Class
