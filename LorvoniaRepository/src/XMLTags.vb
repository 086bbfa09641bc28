''' <summary>
''' Reader and writer share these tag names. Changing a value stops older files from being read.
''' </summary>
Module XMLTags
    Public Const kCourse = "course"
    Public Const kGUID = "guid"
    Public Const kDateCreated = "datecreated"
    Public Const kDateModified = "datemodified"
    Public Const kName = "name"
    Public Const kDescription = "description"
    Public Const kLMSDescription = "lmsdescription"
    Public Const kLMSSource = "lmssource"
    Public Const kReadOnly = "readonly"

    Public Const kScoring = "scoring"
    Public Const kAttendancePoints = "attendancepoints"
    Public Const kAttendanceThreshold = "attendancethreshold"
    Public Const kCalculatedMaxPoints = "calculatedmaxpoints"
    Public Const kOverriddenMaxPoints = "overriddenmaxpoints"

    Public Const kBenchmark = "benchmark"
    Public Const kPerformanceScale = "performancescale"
    Public Const kRange = "range"
    Public Const kRangeMin = "minimum"
    ''' <summary>
    ''' Has the same text as kName, so "name" is told apart only by its enclosing range element.
    ''' </summary>
    Public Const kRangeText = "name"

    Public Const kMasterList = "masterlist"
    Public Const kRemovedList = "removedlist"

    Public Const kColumns = "columns"
    Public Const kSessionMetaData = "sessionmetadata"
    Public Const kQuestionListGUID = "questionlistguid"
    Public Const kExcluded = "excluded"
    Public Const kSessionType = "sessiontype"
    Public Const kQuestionListSource = "questionlistsource"
    Public Const kTags = "tags"
    Public Const kTag = "tag"
    Public Const kQuestionCount = "questioncount"
    Public Const kAverageScore = "averagescore"

    Public Const kGradeEntries = "gradeentries"
    Public Const kGradeEntry = "gradeentry"

    ''' <summary>
    ''' The tag is the short "id", not "participantid".
    ''' </summary>
    Public Const kParticipantID = "id"
    Public Const kAssignedDevice = "assigneddevice"
    Public Const kCalculatedScore = "calculatedscore"
    Public Const kOverriddenScore = "overriddenscore"

    Public Const kResponseCount = "responsecount"

    Public Const kRepository = "repository"
    Public Const kCourses = "courses"
    Public Const kParticipantCount = "participantcount"

    Public Const kLMSBased = "lmsbased"

    Public Const kSession = "session"
    Public Const kStats = "stats"
    Public Const kAuto = "auto"
    Public Const kAnonymous = "anonymous"
    Public Const kMerged = "merged"
    Public Const kSimulated = "simulated"
    Public Const kAcuity = "acuity"
    Public Const kResponderCount = "respondercount"

    Public Const kMaxPoints = "maxpoints"


    ''' <summary>
    ''' The constant name differs from its tag: kFiles writes "sessionfiles" and each entry is
    ''' "file".
    ''' </summary>
    Public Const kFiles = "sessionfiles"
    Public Const kSessionFile = "file"
    Public Const kPath = "path"

    Public Const kQuestionListTemplates = "questionlisttemplates"

End Module
