''' <summary>
''' Holds the tag names used when session, question list, participant, response, wager and scoring
''' data are read from and written to XML. XmlReader.Name comparisons are case-sensitive, so each
''' value must match the stored text exactly. Changing a value changes both what existing data loads
''' as and what new output contains. Several constants share one value, so a tag name alone does not
''' always tell which constant produced it.
''' </summary>
Module XMLTags
    ''' <summary>
    ''' Several of these container names have a singular partner further down, such as
    ''' questions/question, events/event, responders/responder and rankingdatas/rankingdata.
    ''' </summary>
    Public Const kSession As String = "session"
    Public Const kProperties As String = "properties"
    Public Const kQuestionList As String = "questionlist"
    Public Const kQuestions As String = "questions"
    Public Const kVersions As String = "versions"
    Public Const kParticipantList As String = "participantlist"
    Public Const kEvents As String = "events"
    Public Const kRankingDatas As String = "rankingdatas"
    Public Const kFeedback As String = "feedback"
    Public Const kResponders As String = "responders"

    ''' <summary>
    ''' kGUID shares "guid" with kQuestionID, and kCreationDate shares "datecreated" with
    ''' kDateCreated. Editing the text of one constant in a pair leaves the other still producing
    ''' the old name.
    ''' </summary>
    Public Const kGUID As String = "guid"
    Public Const kSourceID As String = "sourceid"
    Public Const kCreationDate As String = "datecreated"


    ''' <summary>
    ''' kTTXMLVersion and kProductVersion are distinct names, "ttxmlversion" and "productversion",
    ''' so the XML format version and the program version are stored apart.
    ''' </summary>
    Public Const kTTXMLVersion As String = "ttxmlversion"
    Public Const kProduct As String = "product"
    Public Const kProductVersion As String = "productversion"
    Public Const kOS As String = "os"
    Public Const kAnonymous As String = "anonymous"
    Public Const kSimulated As String = "simulated"
    Public Const kMerged As String = "merged"

    ''' <summary>
    ''' kVersionCode is only "code". kVersionQuestion is "question", the same string as kQuestion in
    ''' the scoring group.
    ''' </summary>
    Public Const kVersion As String = "version"
    Public Const kVersionCode As String = "code"
    Public Const kVersionQuestion As String = "question"
    Public Const kQuestionID As String = "guid"
    Public Const kAnswerMap As String = "answermap"
    Public Const kAnswer As String = "answer"

    ''' <summary>
    ''' Events use separate "date" and "time" names, unlike the combined "starttime" and "endtime"
    ''' names of a question.
    ''' </summary>
    Public Const kEvent As String = "event"
    Public Const kDescription As String = "description"
    Public Const kDate As String = "date"
    Public Const kTime As String = "time"

    Public Const kUserFeedback As String = "userfeedback"
    ''' <summary>
    ''' kDeviceID is the only constant whose value is "deviceid"; kDeviceIndex, kAssignedDevice and
    ''' kDevice are different names.
    ''' </summary>
    Public Const kDeviceID As String = "deviceid"
    Public Const kMessage As String = "message"
    Public Const kRepollGUID As String = "repollguid"
    Public Const kReadOnly As String = "readonly"

    Public Const kQuestionText As String = "questiontext"
    ''' <summary>
    ''' kQuestionHTML is "questiontexthtml", not "questionhtml", while answers and matches use
    ''' "answerhtml" and "matchhtml".
    ''' </summary>
    Public Const kQuestionHTML As String = "questiontexthtml"
    Public Const kStartTime As String = "starttime"
    Public Const kEndTime As String = "endtime"
    Public Const kCountdownTime As String = "countdowntime"
    Public Const kFirstResponseOnly As String = "firstresponseonly"
    Public Const kShowResults As String = "showresults"
    Public Const kResponseGrid As String = "responsegrid"
    Public Const kMultiChoice As String = "multichoice"
    Public Const kCorrectValue As String = "correctvalue"
    Public Const kIncorrectValue As String = "incorrectvalue"
    Public Const kResponseLimit As String = "responselimit"
    Public Const kAllowDuplicates As String = "allowduplicates"
    Public Const kAllOrNothingScoring As String = "allornothingscoring"
    Public Const kBulletStyle As String = "bulletstyle"
    Public Const kCorrectAnswerIndicator As String = "correctanswerindicator"
    Public Const kSpeedScoring As String = "speedscoring"
    Public Const kDemographic As String = "demographic"
    ''' <summary>
    ''' kTeam is "team", the same string as kPLTeam in the participant-list group.
    ''' </summary>
    Public Const kTeam As String = "team"
    Public Const kGroupName As String = "groupname"
    Public Const kTrueFalse As String = "truefalse"
    Public Const kIncludeInParticipantList As String = "includeinparticipantlist"
    Public Const kAnswers As String = "answers"
    Public Const kAnswerText As String = "answertext"
    Public Const kAnswerHTML As String = "answerhtml"
    Public Const kValueType As String = "valuetype"
    Public Const kManualValue As String = "manualvalue"
    Public Const kRecordHistory As String = "recordhistory"

    ''' <summary>
    ''' kEssay, kPriorityRanking, kM2M, kShortAnswer, kNumeric and kMatching are lower-case forms of
    ''' eQuestionType member names; kM2MData "m2mdata" is a separate name from "m2m".
    ''' </summary>
    Public Const kEssay As String = "essay"
    Public Const kPriorityRanking As String = "priorityranking"
    Public Const kResponseWeights As String = "responseweights"
    Public Const kWeight As String = "weight"
    Public Const kM2M As String = "m2m"
    Public Const kPeriodLength As String = "periodlength"
    Public Const kPeriodCount As String = "periodcount"
    Public Const kM2MData As String = "m2mdata"
    Public Const kTags As String = "tags"
    Public Const kTag As String = "tag"
    Public Const kName As String = "name"
    Public Const kShortAnswer As String = "shortanswer"
    ''' <summary>
    ''' kKeywordValueType and kNumericValueType are separate from kValueType, so each of these
    ''' question kinds keeps its own value-type name.
    ''' </summary>
    Public Const kKeywordValueType As String = "keywordvaluetype"
    Public Const kCaseSensitive As String = "casesensitive"
    Public Const kKeywords As String = "keywords"
    Public Const kKeyword As String = "keyword"
    Public Const kNumeric As String = "numeric"
    Public Const kAcceptableValue As String = "acceptablevalue"
    Public Const kMinValue As String = "minvalue"
    Public Const kMaxValue As String = "maxvalue"
    Public Const kNumericValueType As String = "numericvaluetype"
    Public Const kMatching As String = "matching"
    Public Const kMatches As String = "matches"
    Public Const kMatch As String = "match"
    Public Const kMatchText As String = "matchtext"
    Public Const kMatchHTML As String = "matchhtml"
    Public Const kFiles As String = "files"
    Public Const kFile As String = "file"
    Public Const kPath As String = "path"

    Public Const kStandards As String = "standards"
    Public Const kStandard As String = "standard"
    Public Const kSource As String = "source"
    ''' <summary>
    ''' kText is "text", the same string as kCustomText in the custom options group.
    ''' </summary>
    Public Const kText As String = "text"

    Public Const kResponses As String = "responses"
    Public Const kResponse As String = "response"
    Public Const kResponseString As String = "responsestring"
    Public Const kRawResponse As String = "rawresponse"
    ''' <summary>
    ''' kElapsedTime is stored as the shorter "elapsed". kResponseHistory and kEntry,
    ''' "responsehistory" and "entry", match ITTQuestion.ResponseHistoryEntries by name.
    ''' </summary>
    Public Const kElapsedTime As String = "elapsed"
    Public Const kResponseHistory As String = "responsehistory"
    Public Const kEntry As String = "entry"
    Public Const kAuto As String = "auto"
    Public Const kLMSSource As String = "lmssource"
    Public Const kCreated As String = "created"
    Public Const kModified As String = "modified"
    Public Const kRevision As String = "revision"

    '* Participant List 
    Public Const kHeaders As String = "headers"
    ''' <summary>
    ''' Several header names are lower-case forms of TTStandardHeaders members (FirstName, LastName,
    ''' VotingWeight, InitialPoints, Custom), while kUserId, kGroup and kPLTeam have no member of
    ''' that name.
    ''' </summary>
    Public Const kFirstname As String = "firstname"
    Public Const kLastname As String = "lastname"
    Public Const kUserId As String = "userid"
    Public Const kVotingWeight As String = "votingweight"
    Public Const kInitialPoints As String = "initialpoints"
    Public Const kCustom As String = "custom"
    Public Const kGroup As String = "group"
    Public Const kPLTeam As String = "team"

    '* custom options
    Public Const kOptions As String = "options"
    Public Const kOption As String = "option"
    ''' <summary>
    ''' kCustomID is "id", a value no other constant uses; kCustomText repeats kText's "text".
    ''' </summary>
    Public Const kCustomID As String = "id"
    Public Const kCustomText As String = "text"

    '*Demographic Data
    Public Const kParticipants As String = "participants"
    Public Const kParticipant As String = "participant"
    ''' <summary>
    ''' kParticipantId "participantid" is distinct from kUserId "userid" and kDeviceID "deviceid".
    ''' </summary>
    Public Const kParticipantId As String = "participantid"
    Public Const kAssignedDevice As String = "assigneddevice"
    Public Const kDevices As String = "devices"
    Public Const kDevice As String = "device"

    '*Wagers
    Public Const kWagering As String = "wagering"
    Public Const kWagers As String = "wagers"
    Public Const kWager As String = "wager"
    Public Const kPercentage As String = "percentage"
    Public Const kPoints As String = "points"
    Public Const kOriginalWager As String = "originalwager"

    '* Responses
    Public Const kResponder As String = "responder"
    ''' <summary>
    ''' kVCode is "versioncode", while kVersionCode in the versions group is just "code".
    ''' </summary>
    Public Const kVCode As String = "versioncode"
    Public Const kDeviceIndex As String = "deviceindex"
    Public Const kTestState As String = "teststate"
    Public Const kIsManual As String = "ismanual"

    '*Meta data
    Public Const kSessionMetaData As String = "sessionmetadata"
    '* On a session this is the GUID of the QL that the session was created from.  Might not be set
    '   if it was not created with a QL.  On a QL it is always set to the GUID of the QL it was
    '   loaded from so question data is preserved across reloads.  Not set for session files.
    Public Const kQuestionListGUID As String = "questionlistguid"

    '*Question List Template
    Public Const kExcluded As String = "excluded"

    '*Session
    Public Const kSessionType As String = "sessiontype"
    ''' <summary>
    ''' kDateCreated repeats kCreationDate's "datecreated". The calculated and overridden names for
    ''' score and for max points are separate, so both values in each pair have their own tag.
    ''' </summary>
    Public Const kQuestionCount As String = "questioncount"
    Public Const kAverageScore As String = "averagescore"
    Public Const kGradeEntries As String = "gradeentries"
    Public Const kGradeEntry As String = "gradeentry"
    Public Const kCalculatedScore As String = "calculatedscore"
    Public Const kOverriddenScore As String = "overriddenscore"
    Public Const kResponseCount As String = "responsecount"
    Public Const kAttendancePoints As String = "attendancepoints"
    Public Const kAttendanceThreshold As String = "attendancethreshold"
    Public Const kCalculatedMaxPoints As String = "calculatedmaxpoints"
    Public Const kOverriddenMaxPoints As String = "overriddenmaxpoints"
    Public Const kDateCreated As String = "datecreated"
    Public Const kLMSDescription As String = "lmsdescription"

    ''*Scoring
    Public Const kScoring As String = "scoring"
    Public Const kQuestionGroups As String = "questiongroups"
    Public Const kQuestionGroup As String = "questiongroup"
    Public Const kQuestion As String = "question"
    Public Const kContentFile As String = "contentfile"
    ''' <summary>
    ''' By their names, kQuestionListTemplate and the constants after it are template settings.
    ''' kCountdownTimer "countdowntimer" differs from kCountdownTime "countdowntime" by one letter.
    ''' </summary>
    Public Const kQuestionListTemplate As String = "questionlisttemplate"
    Public Const kNumberOfQuestions As String = "numberofquestions"
    Public Const kQuestionType As String = "questiontype"
    Public Const kNumberOfChoices As String = "numberofchoices"
    Public Const kQuestionFont As String = "questionfont"
    Public Const kQuestionFontSize As String = "questionfontsize"
    Public Const kAnswerFont As String = "answerfont"
    Public Const kAnswerFontSize As String = "answerfontsize"
    Public Const kCountdownTimer As String = "countdowntimer"

    '* Ranking Data 
    Public Const kRankingData As String = "rankingdata"
    Public Const kIsPaired As String = "ispaired"
    Public Const kScale As String = "scale"
    Public Const kXCriteria As String = "xcriteria"
    Public Const kYCriteria As String = "ycriteria"
    Public Const kZCriteria As String = "zcriteria"
    Public Const kItems As String = "items"
    Public Const kItem As String = "item"
    ''' <summary>
    ''' kQuestionGUID "questionguid" is distinct from kQuestionID "guid" and from kQuestionListGUID
    ''' "questionlistguid".
    ''' </summary>
    Public Const kQuestionGUID As String = "questionguid"
    Public Const kCriteria As String = "criteria"
    Public Const kFirstItem As String = "firstitem"
    Public Const kSecondItem As String = "seconditem"

    '* Question List Source 
    Public Const kQuestionListSource As String = "questionlistsource"
    ''' <summary>
    ''' kSourceName's text is "lmsname", not "sourcename", and it differs from kLMSSource
    ''' "lmssource" defined earlier.
    ''' </summary>
    Public Const kSourceName As String = "lmsname"
    Public Const kTestId As String = "testid"
End Module
