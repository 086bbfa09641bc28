' Builds the score XML sent to an LMS and runs each LMS server call of this form through small
' worker objects. One session's XML lists each participant's session total. A total's XML comes
' from a DataTable built by CalculatePoints, with one column per non-excluded session plus a
' ComputedPoints column, and from the shared _maxpoints field that CalculatePoints sets. Each
' form-side caller disables its controls, shows loadImage, starts a worker and calls DoEvents
' while the worker is busy. It then rethrows the error the worker captured or returns the worker's
' Result. Workers read and write form fields such as objILMSService, oDescriptor, chkcourseid and
' objPartList, so the form must set those before starting them.
Imports System.Net.WebRequestMethods
Imports System.Net
Imports System.IO
Imports ELLEREN.LMS
Imports ELLEREN.LMS.API
Imports ELLEREN.LMS.Business
Imports ELLEREN.Util
Imports ELLEREN.User_Control

Imports Lorvonia.TTSessionLibrary

Imports ELLEREN.UI

Imports Lorvonia.Utils.Encrypt

Imports System.Data.SqlClient
Imports Lorvonia.Utils

Imports System.Threading
Imports System.Threading.WaitHandle

Imports Repository = Lorvonia.Repository
Imports Lorvonia.Repository

Partial Public Class frmLMS
    Inherits System.Windows.Forms.Form

#Region "Variables & Objects"

#End Region


#Region "Export Session Code"
    '***************Code For Exporting Sessions *****************          

        'Exporting a session to the LMS

        Private Function Create_ExportSessionXmlData_New(ByVal SessionItem As CCBoxItem) As String

            ' On any exception the message box is shown and the function falls through, so the
            ' caller receives Nothing rather than partial XML.
            Try

                Dim _ExportSessionXmlData As String = ""
                Dim _TotalPoints As Decimal = 0.0

                Dim strSessionPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TTRepositoryBeta\ActiveSession\"

                Dim sessionId As String = ""
                Dim IsClassSession As Boolean = False
                ' oCourse.LMSSource holds fields split on the pilcrow character. Index 0 is
                ' written as courseId for every LMS, and index 1 as lessonId only for the one LMS
                ' name tested below. A source with no separator makes index 1 throw, which ends in
                ' the Catch.
                Dim SplitLMSSource() As String = Split(oCourse.LMSSource, "¶")

                Dim SessionMD As TTSessionMetaData = Nothing

                ' A Value of "Session" marks an item that stands for one session, found by name.
                ' Any other item is a total, scored through CalculatePoints.
                If SessionItem.Value = "Session" Then
                    ' The loop does not stop at the first match, so when two sessions share a
                    ' name, the last one in oCourse.Sessions is exported.
                    For Each ttsessionmd As TTSessionMetaData In oCourse.Sessions
                        If ttsessionmd.Name = SessionItem.Name Then
                            SessionMD = ttsessionmd
                        End If
                    Next
                    ' An unknown session name yields an empty string, not Nothing, so callers can
                    ' tell this case apart from a failure.
                    If SessionMD Is Nothing Then
                        Return ""
                    End If

                    _ExportSessionXmlData = "<ExportData>"

                    _ExportSessionXmlData &= "<courseId>" & Trim(SplitLMSSource(0)) & "</courseId>"
                    If cboLMS.SelectedItem.ToString() = "Angel" Then
                        _ExportSessionXmlData &= "<lessonId>" & Trim(SplitLMSSource(1)) & "</lessonId>"
                    End If
                    ' SecurityElement.Escape turns &, <, >, quote and apostrophe into entities so
                    ' a name cannot break the attribute. The maxscore here is the session's
                    ' TotalPoints, which matches each participant's Total written below.
                    _ExportSessionXmlData &= "<exportobject name=""" & System.Security.SecurityElement.Escape(SessionItem.Name) & """ maxscore=""" & SessionMD.TotalPoints & """></exportobject>"
                    _ExportSessionXmlData &= "<participants>"
                    Dim cnt As Integer
                    Dim gEntry As TTGradeEntry
                    For cnt = 0 To SessionMD.GradeEntryCount - 1
                    gEntry = SessionMD.GradeEntry(cnt)
                    ' Entries without a participant ID, and IDs absent from the master list, are
                    ' left out of the XML rather than sent with an empty user.
                    If gEntry.ParticipantID <> "" Then
                            Dim participant As TTParticipant = oCourse.MasterList.FindParticipantByID(gEntry.ParticipantID)
                            If participant Is Nothing Then
                            Else
                                _ExportSessionXmlData &= "<participant userid=""" & System.Security.SecurityElement.Escape(participant.Userinfo) & """ score=""" & gEntry.Total & """></participant>"

                            End If
                        End If
                    Next


                Else
                Dim dset As DataSet = New DataSet()
                Dim _rowCnt As Integer
                Dim _colCnt As Integer

                ' CalculatePoints also resets and fills _maxpoints, so it must run before the
                ' maxscore line below reads that field.
                dset = CalculatePoints(SessionItem)
                If dset Is Nothing Then
                    Return Nothing
                End If

                ' Column 0 of the table is UserID and the last column is ComputedPoints, which is
                ' why each row reads index 0 and index _colCnt - 1.
                _rowCnt = dset.Tables(0).Rows.Count
                _colCnt = dset.Tables(0).Columns.Count

                _ExportSessionXmlData = "<ExportData>"

                _ExportSessionXmlData &= "<courseId>" & Trim(SplitLMSSource(0)) & "</courseId>"
                If cboLMS.SelectedItem.ToString() = "Angel" Then
                    _ExportSessionXmlData &= "<lessonId>" & Trim(SplitLMSSource(1)) & "</lessonId>"
                End If
                _ExportSessionXmlData &= "<exportobject name=""" & System.Security.SecurityElement.Escape(SessionItem.Name) & """ maxscore=""" & _maxpoints & """></exportobject>"
                _ExportSessionXmlData &= "<participants>"
                For i As Integer = 0 To _rowCnt - 1
                    ' Example: a row with UserID u1, S1 = 5, S2 = 3 and ComputedPoints = 8 writes
                    ' userid="u1" score="8".
                    _ExportSessionXmlData &= "<participant" & " userid=""" & System.Security.SecurityElement.Escape(dset.Tables(0).Rows(i)(0).ToString()) & """ score=""" & dset.Tables(0).Rows(i)(_colCnt - 1) & """></participant>"

                Next

                End If

                ' Both branches leave the participants element open, so the closing tags are
                ' appended once here.
                _ExportSessionXmlData &= "</participants>"
                _ExportSessionXmlData &= "</ExportData>"

                Return _ExportSessionXmlData

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
            End Try
        End Function

        ''' <summary>
        ''' Toggles every login input together. LoginToServer, LoginToServer_WRT and BrowserLogin
        ''' call it with False before starting their worker.
        ''' </summary>
        Private Sub EnableDisableControlsWhilelogin(ByVal sval As Boolean)
            btnConnect.Enabled = sval
            btnCancel.Enabled = sval
            txtServerName.Enabled = sval
            txtUname.Enabled = sval
            txtPwd.Enabled = sval
            cboLMS.Enabled = sval
            chkRemInfo.Enabled = sval
        End Sub


#End Region


    '***************Code For Exporting Sessions Over******************

#Region "Added For Export Seesion support"
    Private Function Create_ExportSessionXmlData(ByVal SessionItem As CCBoxItem) As String


    End Function
    ''' <summary>
    ''' Returns a DataSet holding one table whose rows are participants. Its columns are UserID,
    ''' then S1..Sn for the n non-excluded sessions in course order, then ComputedPoints. On
    ''' exception it shows the message and returns Nothing.
    ''' </summary>
    Private Function CalculatePoints(ByVal SessionItem As CCBoxItem) As DataSet

        Try
            Dim _TotalPoints As Decimal = 0.0
            Dim _CurrPoints As Decimal = 0.0
            Dim strSessionPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TTRepositoryBeta\ActiveSession\"
            Dim SessionCount As Integer = 0
            Dim SessionName As String = ""
            ' _maxpoints is a form field read by the export builder, and resetting it here keeps
            ' totals from an earlier call from adding up.
            _maxpoints = 0.0
            Dim SessionDataSet As DataSet = New DataSet()
            Dim SessionDataTable As DataTable = New DataTable()

            ' New column declaration for UserId column
            Dim userIdColumn As DataColumn = New DataColumn()
            userIdColumn.DataType = System.Type.GetType("System.String")
            userIdColumn.ColumnName = ("UserID")
            SessionDataTable.Columns.Add(userIdColumn)
            Dim SessionMD As TTSessionMetaData = Nothing
            ' Rows start from the first session in oCourse.Sessions, whether or not that
            ' session is excluded. Later sessions add a row for a user not already listed
            ' here.
            For Each ttsessionmd As TTSessionMetaData In oCourse.Sessions
                ' With no sessions, SessionMD stays Nothing and the next loop throws, ending in
                ' the Catch with Nothing returned.
                SessionMD = ttsessionmd
                Exit For
            Next
            Dim cnt As Integer
            Dim gEntry As TTGradeEntry
            For cnt = 0 To SessionMD.GradeEntryCount - 1
                gEntry = SessionMD.GradeEntry(cnt)
                If gEntry.ParticipantID <> "" Then
                    Dim participant As TTParticipant = oCourse.MasterList.FindParticipantByID(gEntry.ParticipantID)
                    If participant IsNot Nothing Then
                        Dim dRow As DataRow
                        dRow = SessionDataTable.NewRow()
                        ' DataRow column lookup ignores case when the name is unique, so "userid"
                        ' reaches the UserID column.
                        dRow("userid") = participant.Userinfo
                        SessionDataTable.Rows.Add(dRow)
                    End If
                End If
            Next

            For Each ttsessionmd As TTSessionMetaData In oCourse.Sessions
                If Not ttsessionmd.IsExcluded Then
                    SessionMD = ttsessionmd
                    ' The item's display name picks the measure. The performance total uses Points
                    ' and Score, the attendance total uses AttendancePoints, and any other name
                    ' uses TotalPoints and Total.
                    If SessionItem.Name = Language.DISPLAYTEXT("TotalPerformance") Then
                        _maxpoints = _maxpoints + SessionMD.Points
                    ElseIf SessionItem.Name = Language.DISPLAYTEXT("TotalAttendance") Then
                        _maxpoints = _maxpoints + SessionMD.AttendancePoints
                    Else
                        _maxpoints = _maxpoints + SessionMD.TotalPoints
                    End If

                    SessionCount = SessionCount + 1
                    ' Names run S1, S2, and so on, counted only over non-excluded sessions, so the
                    ' summing loop below can rebuild each name from a column index.
                    SessionName = "S" & SessionCount

                    Dim newColumn As DataColumn = New DataColumn()
                    newColumn.DataType = System.Type.GetType("System.Decimal")
                    newColumn.ColumnName = (SessionName)
                    newColumn.DefaultValue = 0
                    SessionDataTable.Columns.Add(newColumn)
                    Dim sessionIdx As Integer = 0
                    For cnt = 0 To SessionMD.GradeEntryCount - 1
                        gEntry = SessionMD.GradeEntry(cnt)
                        If gEntry.ParticipantID <> "" Then
                            Dim participant As TTParticipant = oCourse.MasterList.FindParticipantByID(gEntry.ParticipantID)
                            If participant IsNot Nothing Then
                                If SessionItem.Name = Language.DISPLAYTEXT("TotalPerformance") Then
                                    _CurrPoints = gEntry.Score
                                ElseIf SessionItem.Name = Language.DISPLAYTEXT("TotalAttendance") Then
                                    _CurrPoints = gEntry.AttendancePoints
                                Else
                                    _CurrPoints = gEntry.Total
                                End If

                                ' Apostrophes are doubled because Select parses the filter as an
                                ' expression, so a Userinfo of ab'c becomes 'ab''c'.
                                Dim rowFilter() As DataRow = SessionDataTable.Select("userid = '" & Replace(participant.Userinfo, "'", "''") & "'")
                                ' sessionIdx is always 0, so only the first row with this Userinfo
                                ' gets the score. A participant who had no row built from the
                                ' first session gets a new row here, with zero for earlier sessions.
                                If rowFilter.Length = 0 Then
                                    Dim newRow As DataRow = SessionDataTable.NewRow()
                                    newRow("userid") = participant.Userinfo
                                    SessionDataTable.Rows.Add(newRow)
                                    rowFilter = New DataRow() {newRow}
                                End If
                                rowFilter(sessionIdx)(SessionName) = _CurrPoints
                            End If
                        End If
                    Next
                End If
            Next

            Dim scoreColumn As DataColumn = New DataColumn()
            scoreColumn.DataType = System.Type.GetType("System.Decimal")
            scoreColumn.ColumnName = ("ComputedPoints")
            scoreColumn.DefaultValue = 0
            SessionDataTable.Columns.Add(scoreColumn)

            For Each dRow As DataRow In SessionDataTable.Rows
                Dim columnCount As Integer = SessionDataTable.Columns.Count
                _TotalPoints = 0
                ' Column 0 is UserID and the last is ComputedPoints, so indexes 1 to Count - 2 are
                ' exactly S1..Sn. With two sessions, Count is 4: colIndex 1 and 2 read S1 and S2,
                ' and 3 is skipped.
                For colIndex As Integer = 1 To columnCount - 1
                    If colIndex <> columnCount - 1 Then
                        _TotalPoints = _TotalPoints + Convert.ToDouble(dRow("S" & colIndex))
                    End If
                Next
                dRow("ComputedPoints") = _TotalPoints
            Next
            SessionDataSet.Tables.Add(SessionDataTable)

            Return SessionDataSet

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
        End Try

    End Function

    ''' <summary>
    ''' Dispatches by question type. Single and multiple response questions go to the multi-choice
    ''' overload through a cast, and short-answer questions match a case with no body.
    ''' </summary>
    Protected Sub AddResponse(ByVal question As ITTQuestion)
        Select Case question.TPQuestionType
            Case eQuestionType.SingleResponse, eQuestionType.MultiResponse
                AddResponse(CType(question, ITTMultiChoiceQuestion))
            Case eQuestionType.ShortAnswer
        End Select
    End Sub

    Protected Sub AddResponse(ByVal multipleChoiceQuestion As ITTMultiChoiceQuestion)
        Dim responseCount As Integer = CType(multipleChoiceQuestion, ITTQuestion).ResponseCount
    End Sub

#End Region


    '***********Added for Support For Export Sessions*************

#Region "export sessions"
    ''' <summary>
    ''' Keeps the back, export and cancel buttons of the export page in step, so they are enabled or
    ''' disabled together.
    ''' </summary>
    Private Sub ExportControlsEnableDisable(ByVal sval As Boolean)
        btnBackExportSession.Enabled = sval
        btnExportSession.Enabled = sval
        btnCancelExportSession.Enabled = sval
    End Sub

#End Region


#Region "Support for Threading"

    ''' <summary>
    ''' Blocks the caller without freezing the UI, since DoEvents keeps messages flowing until the
    ''' worker stops being busy. A login failure captured by the worker is rethrown here. When
    ''' objILMSService is Nothing, the worker does no work and this returns False with no exception.
    ''' </summary>
    Private Function LoginToServer(ByVal descp As ELLEREN.LMSDescriptor.LMSDescriptor) As Boolean
        EnableDisableControlsWhilelogin(False)
        loadImage.BringToFront()
        loadImage.Visible = True
        Dim worker As LoginWorker = New LoginWorker(Me, descp)
        worker.Start()
        While worker.IsBusy
            System.Windows.Forms.Application.DoEvents()
        End While
        If (Not (worker.LoginError) Is Nothing) Then
            Throw worker.LoginError
        End If
        Return worker.Result
    End Function

    ' Binding Intitute
    Private Function BindInstitute() As Integer
        ' Returns the number of institutions the worker loaded. An LMSException is shown, and the
        ' function then returns 0, the Integer default.
        Try
            btnConnect.Enabled = False
            loadImage.BringToFront()
            loadImage.Visible = True
            Dim worker As Instituteworker = New Instituteworker(Me, oDescriptor)
            worker.Start()
            While worker.IsBusy
                System.Windows.Forms.Application.DoEvents()
            End While
            If (Not (worker.InstituteError) Is Nothing) Then
                Throw worker.InstituteError
            End If
            Return worker.Result
        Catch ex As LMSException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
        End Try
    End Function

    ' Importing Particpant list
    Public Sub ImportParticipantList()
        Try
            Dim ImportedCourseCount As Integer = 0
            loadImage.BringToFront()
            loadImage.Visible = True
            btnImportback.Enabled = False
            BtnImportCancel.Enabled = False
            chkSelectDeselctAll.Enabled = False
            chkCourseImport.Enabled = False
            btnImport.Enabled = False
            If (objILMSService Is Nothing) = False Then
                If oDescriptor Is Nothing = False Then
                End If
            End If

            ' One worker instance is restarted for each checked course. It reads the course
            ' through the form's chkcourseid and chkcoursename fields, so those are set just
            ' before each Start.
            Dim worker As ImportParticipantworker = New ImportParticipantworker(Me, oDescriptor)
            For i As Integer = 0 To chkCourseImport.Items.Count - 1
                loadImage.Visible = True
                If chkCourseImport.GetItemChecked(i) = True Then
                    Dim obj As CCBoxItem = TryCast(chkCourseImport.Items(i), CCBoxItem)
                    chkcourseid = obj.Value
                    chkcoursename = obj.Name
                    worker.Start()
                    While worker.IsBusy
                        System.Windows.Forms.Application.DoEvents()
                    End While
                    ' The first failing course stops the loop. Courses imported before it stay
                    ' imported, and the Catch re-enables the controls so the user can try again.
                    If (Not (worker.ImportParticipantError) Is Nothing) Then
                        Throw worker.ImportParticipantError
                    End If
                    help.CreateAssemblyObject("TTCoreTestApp.frmCourseListView", "Sync")
                    ImportedCourseCount = ImportedCourseCount + 1
                End If
            Next
            loadImage.Visible = False
            ' The <COUNT> token in the localized message is replaced with the number of courses
            ' imported; for example, two checked courses give 2.
            MsgBox(Replace(Language.DISPLAYTEXT("IMPORT-PARTICIPANT-SUCCESSFUL"), "<COUNT>", ImportedCourseCount), MsgBoxStyle.Information, "DraleZa")
            Me.Close()
        Catch ex As LMSException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
            loadImage.Visible = False
            btnImportback.Enabled = True
            BtnImportCancel.Enabled = True
            btnImport.Enabled = True
            chkSelectDeselctAll.Enabled = True
            chkCourseImport.Enabled = True
        End Try
    End Sub

    ' Update Participant
    Public Function UpdateParticipant(ByVal CourseId As String, ByVal CourseName As String, ByVal Institute As String) As Boolean
        ' On success, oCourse is handed to a results manager and the worker's Result is returned.
        ' An LMSException is shown, and False is returned.
        Try
            btnUpdateParticipant.Enabled = False
            loadImage.BringToFront()
            loadImage.Visible = True
            BtnUpdateCancel.Enabled = False
            BtnBack.Enabled = False
            Dim worker As UpdateParticipantworker = New UpdateParticipantworker(Me, oDescriptor, CourseId, CourseName, Institute)
            worker.Start()
            While worker.IsBusy
                System.Windows.Forms.Application.DoEvents()
            End While
            If (Not (worker.UpdateParticipantError) Is Nothing) Then
                ' An error whose text mentions "download" is replaced with the localized
                ' no-connection message, and any other captured error is rethrown unchanged.
                If worker.UpdateParticipantError.ToString.Contains("download") Then
                    Throw New LMSException(Common.Messages.getMessage("NO-CONNECTION-FOR-UPDATE", Nothing, Nothing, Nothing), LMSException.Type.LMSGeneral)
                Else
                    Throw worker.UpdateParticipantError
                End If
            End If
            Dim oParamet(0) As Object
                oParamet(0) = oCourse
                help.CreatePrarameterisedAssemblyObject("TTCoreTestApp.frmResultsManager", "ShowCourse", oParamet)
            Return worker.Result
        Catch ex As LMSException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")

        End Try
    End Function
#End Region

#Region "export to LMS "
    ''' <summary>
    ''' Has no handler, so a captured export error is rethrown to the caller. On success the
    ''' worker's Result string is returned.
    ''' </summary>
    Public Function ExportSessionToLMS(ByVal descp As ELLEREN.LMSDescriptor.LMSDescriptor, ByVal _ExportSessionXmlData As String) As String
        loadImage.BringToFront()
        loadImage.Visible = True

        Dim worker As ExportSessionworker = New ExportSessionworker(Me, descp, _ExportSessionXmlData)
        worker.Start()
        While worker.IsBusy
            System.Windows.Forms.Application.DoEvents()
        End While
        If (Not (worker.ExportSessionError) Is Nothing) Then
            Throw worker.ExportSessionError
        End If
        Return worker.Result
    End Function

#End Region

#Region "WRT"

    ''' <summary>
    ''' Follows the same blocking pattern as LoginToServer, but the worker is given only the WRT
    ''' URL.
    ''' </summary>
    Private Function LoginToServer_WRT(ByVal WRTURL As String) As Boolean
        EnableDisableControlsWhilelogin(False)
        loadImage.BringToFront()
        loadImage.Visible = True
        Dim worker As LoginWorker_WRT = New LoginWorker_WRT(Me, WRTURL)
        worker.Start()
        While worker.IsBusy
            System.Windows.Forms.Application.DoEvents()
        End While
        If (Not (worker.LoginError) Is Nothing) Then
            Throw worker.LoginError
        End If
        Return worker.Result
    End Function
    ''' <summary>
    ''' Username and password stay disabled whatever sval is, since this path logs in with a URL
    ''' alone.
    ''' </summary>
    Private Sub EnableDisableControlsWhilelogin_WRT(ByVal sval As Boolean)
        btnConnect.Enabled = sval
        btnCancel.Enabled = sval
        txtServerName.Enabled = sval
        txtUname.Enabled = False
        txtPwd.Enabled = False
        cboLMS.Enabled = sval
        chkRemInfo.Enabled = sval
    End Sub

    ''' <summary>
    ''' Returns True only when the endpoint answers with status description OK at exactly the
    ''' requested URL. A redirect, an HTTP error status (GetResponse throws), a timeout or a Nothing
    ''' URL all give False.
    ''' </summary>
    Public Function CheckURLExist(ByVal WRTURL As String) As Boolean
        Dim result As Boolean = False
        Dim response As HttpWebResponse = Nothing
        Try
            Dim request As WebRequest
            Dim sp As ServicePoint
            Dim strURL As String = help.AdjustServerName(Trim(WRTURL))
            If Not strURL Is Nothing Then
                If (strURL.EndsWith("wrt.wrtHttpSoap11Endpoint/")) Then
                    'just do nothing
                Else
                    If strURL.EndsWith("/") Then
                        strURL = strURL + "/services/wrt.wrtHttpSoap11Endpoint/".Substring(1)
                    Else
                        strURL = strURL + "/services/wrt.wrtHttpSoap11Endpoint/"
                    End If
                End If
            End If
            'Creating Request.
            request = WebRequest.Create(strURL)
            'Making proxy for that particulr request as null.
            request.Proxy = Nothing
            ' The request gives up after 10000 ms, and with the proxy cleared it goes straight to
            ' the server.
            request.Timeout = 10000
            'GetResponse
            response = request.GetResponse
            'Getting ServicePoint for that request
            sp = ServicePointManager.FindServicePoint(New Uri(strURL))
            'Settings for that perticular Servicepoint.
            sp.ConnectionLimit = 1
            ' A lease timeout of 0 closes the connection after each request, and a MaxIdleTime of
            ' 1 ms drops idle connections (0 sets Mono's connection scheduler spinning). The last
            ' assignment leaves ConnectionLimit at 10.
            sp.ConnectionLeaseTimeout = 0
            sp.MaxIdleTime = 1
            sp.ConnectionLimit = 10

            If response.StatusDescription = "OK" Then
                ' Comparing ResponseUri with the request treats any redirect as a missing
                ' endpoint.
                If Trim(response.ResponseUri.ToString) = Trim(strURL) Then
                    result = True
                    Return result
                Else
                    result = False
                    Return result
                End If
            Else
                result = False
                Return result
            End If

        Catch ex As Exception
            result = False
            Return result
        Finally
            ' The Finally closes the response on every return path, including the early returns
            ' inside the Try.
            If response IsNot Nothing Then response.Close()
        End Try
    End Function

    ''' <summary>
    ''' Follows the same pattern as UpdateParticipant, passing the participant list string and the
    ''' course to the WRT worker. It has no download-error translation and no results-manager call,
    ''' and returns False after showing an LMSException.
    ''' </summary>
    Public Function UpdateParticipantWRT(ByVal partlist As String, ByVal Course As TTCourse) As Boolean
        Try
            btnUpdateParticipant.Enabled = False
            loadImage.BringToFront()
            loadImage.Visible = True
            BtnUpdateCancel.Enabled = False
            BtnBack.Enabled = False
            Dim worker As UpdateParticipantworkerWRT = New UpdateParticipantworkerWRT(Me, partlist, Course)
            worker.Start()
            While worker.IsBusy
                System.Windows.Forms.Application.DoEvents()
            End While
            If (Not (worker.UpdateParticipantError) Is Nothing) Then

                Throw worker.UpdateParticipantError

            End If
            Return worker.Result
        Catch ex As LMSException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
        End Try
    End Function


#End Region

#Region "BROWSER"

    ''' <summary>
    ''' Follows the same blocking pattern as LoginToServer; the browser worker takes only the form.
    ''' </summary>
    Private Function BrowserLogin() As Boolean
        EnableDisableControlsWhilelogin(False)
        loadImage.BringToFront()
        loadImage.Visible = True
        Dim worker As BrowserLoginWorker = New BrowserLoginWorker(Me)
        worker.Start()
        While worker.IsBusy
            System.Windows.Forms.Application.DoEvents()
        End While
        If (Not (worker.LoginError) Is Nothing) Then
            Throw worker.LoginError
        End If
        Return worker.Result
    End Function

#End Region


#Region "Control Box Item class"

    ''' <summary>
    ''' List item holding a display Name and a Value. ToString returns Name so list controls show
    ''' it. Value holds a course ID in the import list, or "Session" for an export item that stands
    ''' for one session.
    ''' </summary>
    Public Class CCBoxItem

        Private val As String
        Public Property Value() As String
            Get
                Return val
            End Get
            Set(ByVal Value As String)
                val = Value
            End Set
        End Property

        Private m_name As String
        Public Property Name() As String
            Get
                Return m_name
            End Get
            Set(ByVal Value As String)
                m_name = Value
            End Set
        End Property

        Public Sub New()

        End Sub

        Public Sub New(ByVal name As String, ByVal val As String)
            m_name = name
            Me.val = val
        End Sub

        Public Overrides Function ToString() As String
            Return m_name
        End Function

    End Class

#End Region

#Region "Web Worker"

    '''''WORKER CLASSES'''''

    ' Start of Login Worker
    Private Class LoginWorker
        Inherits Worker
        Private form As frmLMS
        Private ex As LMSException
        Private lms As ELLEREN.LMSDescriptor.LMSDescriptor

        ''' <summary>
        ''' Stays False when objILMSService is Nothing or when login throws.
        ''' </summary>
        Private ok As Boolean = False

        Public Sub New(ByRef form As frmLMS, ByVal lms As ELLEREN.LMSDescriptor.LMSDescriptor)
            MyBase.New()
            Me.form = form
            Me.lms = lms

        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Return ok
            End Get
        End Property

        Public ReadOnly Property LoginError() As System.Exception
            Get
                Return ex
            End Get
        End Property

        Protected Overrides Sub Work()
            If Not (form.objILMSService Is Nothing) Then
                Try

                    ' Cleared before each attempt so an error from an earlier run is not reported
                    ' again.
                    ex = Nothing
                    ok = form.objILMSService.login(lms)
                Catch ex As LMSException
                    Me.ex = ex
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Runs on completion whether or not login succeeded. It hides the spinner and re-enables
        ''' only the connect button, leaving the other login inputs to the form.
        ''' </summary>
        Private Sub WorkDone(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles MyBase.WorkCompleted
            form.loadImage.Visible = False
            form.btnConnect.Enabled = True
        End Sub

      End Class
    ' End Of Login Worker

    ' Start of Intitute Worker
    Private Class Instituteworker
        Inherits Worker
        Private form As frmLMS
        Private ex As LMSException
        Private lms As ELLEREN.LMSDescriptor.LMSDescriptor
        Private inst As ILMSInstitution
        ''' <summary>
        ''' Starts as an empty list so the completion handler can iterate it even when the call
        ''' fails.
        ''' </summary>
        Private InstList As New List(Of ILMSInstitution)
        Private errorMessage As String
        Private ok As Integer
        Public Sub New(ByRef form As frmLMS, ByVal lms As ELLEREN.LMSDescriptor.LMSDescriptor)
            MyBase.New()
            Me.form = form
            Me.lms = lms
        End Sub

        Public ReadOnly Property Result() As Integer
            Get
                Return ok
            End Get
        End Property

        Public ReadOnly Property InstituteError() As System.Exception
            Get
                Return ex
            End Get
        End Property

        Protected Overrides Sub Work()
            If (form.objILMSService Is Nothing) = False Then
                Dim ooDescriptor As ELLEREN.LMSDescriptor.LMSDescriptor = form.oDescriptor
            End If
            Try

                errorMessage = Nothing
                InstList = form.objILMSService.getInstitutions(lms)
                ' Result is the number of institutions, which BindInstitute returns.
                ok = InstList.Count
            Catch ex As LMSException

                ' errorMessage also serves as the failure flag that WorkDone checks.
                errorMessage = ex.Message()
                Me.ex = ex
            End Try
        End Sub

        Private Sub WorkDone(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles MyBase.WorkCompleted
            If Not (errorMessage Is Nothing) Then
                MsgBox(ex.Message(), MsgBoxStyle.Critical, "DraleZa")
            End If
            ' The combo is refilled with institution names and the first is selected. It is
            ' enabled only when there is more than one, so a single institution ends up selected
            ' and locked.
            form.cboInstitution.Items.Clear()
            Dim inst As ILMSInstitution
            For Each inst In InstList
                form.cboInstitution.Items.Add(inst.Name)
            Next
            If (form.cboInstitution.Items.Count > 0) Then
                form.cboInstitution.SelectedIndex = 0
            End If
            If InstList.Count > 1 Then
                form.cboInstitution.Enabled = True
            Else
                form.cboInstitution.Enabled = False
            End If
            form.loadImage.Visible = False
        End Sub
    End Class
    ' End Of Intitute Worker

    ' Start of Import Participant Worker
    Private Class ImportParticipantworker
        Inherits Worker
        Private form As frmLMS
        Private ex As LMSException
        Private lms As ELLEREN.LMSDescriptor.LMSDescriptor
        Private inst As ILMSInstitution
        Private InstList As New List(Of ILMSInstitution)
        Private errorMessage As String
        Private ok As Integer
        Private help As New ELLEREN.Helper.LMSHelper()
        Public Sub New(ByRef form As frmLMS, ByVal lms As ELLEREN.LMSDescriptor.LMSDescriptor)
            MyBase.New()
            Me.form = form
            Me.lms = lms
        End Sub

        Public ReadOnly Property Result() As Integer
            Get
                Return ok
            End Get
        End Property

        Public ReadOnly Property ImportParticipantError() As System.Exception
            Get
                Return ex
            End Get
        End Property

        Protected Overrides Sub Work()

                Try
                    errorMessage = Nothing
                    ' The participant list is fetched with the form's oDescriptor,
                    ' selected_institute and current course fields, not with this worker's lms
                    ' field, and is stored on form.objPartList.
                    form.objPartList = form.objILMSService.getParticipantList(form.oDescriptor, form.selected_institute.ToString(), form.chkcourseid.ToString(), form.chkcoursename.ToString())

                ' After each course's fetch, the list is saved into the repository through the
                ' service adapter.
                Dim objSave As ELLEREN.LMS.Services.Blackboard.BlackboardServiceAdapter = New ELLEREN.LMS.Services.Blackboard.BlackboardServiceAdapter
                objSave.SaveIntoRepository(form.objPartList)
                ok = InstList.Count()

            Catch ex As LMSException

                Me.ex = ex
            End Try

        End Sub

        Private Sub WorkDone(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles MyBase.WorkCompleted

        End Sub
    End Class
    ' End Of Import Participant Worker
#End Region

#Region "Updating Participants Workers"
    Partial Private Class UpdateParticipantworker
        Inherits Worker
        ''' <summary>
        ''' Captured at construction, so the work runs with the course ID, name and institute passed
        ''' to UpdateParticipant.
        ''' </summary>
        Private form As frmLMS
        Private ex As LMSException
        Private lms As ELLEREN.LMSDescriptor.LMSDescriptor
        Private inst As String
        Private _CourseID As String
        Private _CourseName As String
        Private errorMessage As String

        ''' <summary>
        ''' Read through Result and stays False until set.
        ''' </summary>
        Private ok As Boolean = False

        Public Sub New(ByRef form As frmLMS, ByVal lms As ELLEREN.LMSDescriptor.LMSDescriptor, ByVal CourseId As String, ByVal CourseName As String, ByVal Institute As String)
            MyBase.New()
            Me.form = form
            Me.lms = lms
            Me.inst = Institute
            Me._CourseID = CourseId
            Me._CourseName = CourseName
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Return ok
            End Get
        End Property


    End Class
#End Region



End Class
