' Keeps a shared dictionary of display strings keyed by name and returns them with numbered
' placeholders filled in. SetEnglish loads the default entries through AddLanguageEntry, whose
' overloads all reach one four-argument version. DISPLAYTEXT then looks up keys and substitutes
' {1} to {5}. The dictionary is module state, so it must be filled before any lookup, and later
' loads can change only the keys passed with the override flag. The D2L login worker reads
' _D2L_Request_URL from here.
Imports System.Collections.Generic

''' <summary>
''' Represents a display string and any comments.
''' </summary>
Public Class TPLanguageEntry
    ''' <summary>
    ''' Text is what DISPLAYTEXT returns; Comment is only stored and is not read by any of the
    ''' lookups.
    ''' </summary>
    Public Text As String
    Public Comment As String
End Class
''' <summary>
''' Provides routines for managing the display strings thoughout the DraleZa application.
''' </summary>
Public Module Language

    Public Const PROJNAME As String = "DraleZa"
    Public Const BBNAME As String = "Blackboard"
    Public Const MOODLENAME As String = "Moodle"
    Public Const D2LNAME As String = "Desire2Learn"
    Public Const CANVASNAME As String = "Canvas"
    Public Const ANGELNAME As String = "Angel"
    Public Const LORVONIA As String = "Lorvonia"

    ''' <summary>
    ''' Most endpoint constants are paths starting with a slash, which only form a full address when
    ''' joined to a server name.
    ''' </summary>
    Public Const _BB_Endpoint As String = "/webapps/bb32-Blackboard-DraleZa-bb_bb60/services/bbtp_v3_2"
    Public Const _WRT As String = "Web Registration Tool"
    Public Const _WRTURL As String = "http://webreg.example/"
    Public Const _WRT_Endpoint As String = "/services/wrt.wrtHttpSoap11Endpoint/"
    Public Const _Moodle_Auth_Endpoint As String = "/mod/garbeno/soap/functionalCapabilityService.php"
    Public Const _Moodle_Course_Endpoint As String = "/mod/garbeno/soap/coursesService.php"
    Public Const _Moodle_Grades_Endpoint As String = "/mod/garbeno/soap/gradesService.php"
    Public Const _D2L_Endpoint As String = "/registrationsystem/services/d2LSync.d2LSyncHttpSoap11Endpoint/"
    Public Const _Canvas_Endpoint As String = "/CanvasRegistrationSystem/services/canvasSync.canvasSyncHttpSoap11Endpoint/"
    Public Const _D2L_Request_URL As String = "http://ldap.example"
    Public Const _Angel_EndPoint As String = "/api/V8.0/Phoenix.asmx?wsdl"
    ''' <summary>
    ''' SortedList keeps keys ordered with the default string comparer, so lookups are
    ''' case-sensitive and "LOGIN-FAILED" and "login-failed" would be different entries.
    ''' </summary>
    Friend LanguageDictionary As New SortedList(Of String, TPLanguageEntry)

    ''' <summary>
    ''' Procedure to populates the display string dictionary with DraleZa's default display strings.
    ''' </summary>
    Public Sub SetEnglish()


        ' The first five entries are added without override, so an existing key keeps its older
        ' text; all the rest pass True and replace any existing text. Calling SetEnglish twice
        ' therefore refreshes only the overriding entries.
        AddLanguageEntry("NO-INSTITUTE-NAME", "There is no Institute name found.")
        AddLanguageEntry("LOGIN-FAILED", "Connection cannot be made. Please verify your information and try again.")
        AddLanguageEntry("LOGIN-FAILED-WRT", "Connection cannot be made. Please verify your connection and try again.")
        AddLanguageEntry("LMS-NOT-INTEGRATED", "This LMS is not yet integrated, please select another.")
        ' Angle-bracket markers such as <LMSNAME> are not the {1} to {5} tokens that DISPLAYTEXT
        ' replaces, so callers must substitute them after lookup.
        AddLanguageEntry("UPDATE-PARTICIPANT", "DraleZa will update the participant list with information from <LMSNAME>. This may take several moments and should not be stopped once it has begun.")
        AddLanguageEntry("LMSServices-UnableLogin", "Unable to login. Please verify the server name and username/password.", True)
        AddLanguageEntry("LMSServices-BBPropertiesNotSet", "It appears that the Properties have not been set for the <LMSNAME> - Lorvonia Building Block", True)
        AddLanguageEntry("LMSServices-BBLoaderConstraints", "Received 'Loader Constraints Violated' message, indicating a conflict between the Building Block and the Active Java Environment.", True)
        AddLanguageEntry("LMSServices-UnableConnect", "Unable to connect to server.", True)
        AddLanguageEntry("UnableConnect_WRT", "DraleZa is unable to complete the update due to connectivity problems. Please check the connection and try again.", True)
        AddLanguageEntry("LMSServices-UnableGetInst", "Unable to get institutions.", True)
        AddLanguageEntry("LMSServices-UnableGetCourses", "Unable to get courses.", True)
        AddLanguageEntry("LMSServices-UnableToImport", "Unable to import participant list.", True)
        AddLanguageEntry("LMSServices-UnableToExport", "Unable to Export Session.", True)
        AddLanguageEntry("LMSServices-UnableToExportSession", "Unable to Export Session: <SESSIONNAME>", True)
        AddLanguageEntry("NO-COURSE-SELECTED", "Please select at least one course to import.", True)
        AddLanguageEntry("Update-Participant-Success", "Participant List update complete.", True)
        AddLanguageEntry("Update-Participant-Fail", "Participant list not updated, Please try again later.", True)
        AddLanguageEntry("IMPORT-PARTICIPANT-SUCCESSFUL", "DraleZa has successfully imported <COUNT> participant list(s).", True)
        AddLanguageEntry("EMAIL-INDIVIDUAL-RESULT", "Email Individual Result to students through <LMSNAME> for each session selected.", True)
        AddLanguageEntry("SESSION-EXPORT-MESSAGE", "DraleZa will export <NOOFCOLUMNS> column(s) to <LMSNAME>. This may take several minutes and should not be stopped once it has begun.", True)
        AddLanguageEntry("SESSION-EXPORT-OVERRIDABLE", "Export of previously exported column(s) will create another column in <LMSNAME>.", True)
        AddLanguageEntry("TotalPerformance", "DraleZa Total Performance", True)
        AddLanguageEntry("TotalAttendance", "DraleZa Total Attendance", True)
        AddLanguageEntry("TotalPoints", "DraleZa Total Points", True)
        AddLanguageEntry("EXPORT-SESSION-SUCCESSFUL", "DraleZa has successfully exported <NOOFCOLUMNS> data column(s) to <LMSNAME>.", True)
        AddLanguageEntry("EXPORT-SESSION-SUCCESSFUL-EXCEPT", "DraleZa has successfully exported <NOOFCOLUMNS> data column(s) to <LMSNAME>, except (<EXCEPTSESSIONS>).", True)
        AddLanguageEntry("LMSServices-UnableConnectExport", "DraleZa was unable to complete the export process due to connectivity problems. Please verify with <LMSNAME> which exports were completed and try again.", True)
        AddLanguageEntry("INVALID-EMAILID", "Email id entered is incorrect.", True)
        AddLanguageEntry("NO-EMAILID", "Please enter valid EmailId.", True)
        AddLanguageEntry("NO-COURSES", "No course list available for this user.", True)
        AddLanguageEntry("NO-CONNECTION-FOR-IMPORT", "DraleZa was unable to complete the download. Please check the internet connection and try again.", True)
        AddLanguageEntry("NO-CONNECTION-FOR-UPDATE", "DraleZa is unable to complete the update due to connectivity problems. Please check the connection and try again.", True)
        AddLanguageEntry("NO-PERMISSION-FOR-EXPORT", "You do not have permission to export to <LMSNAME>. Please check your login information and try again.", True)
        AddLanguageEntry("NO-LDAP", "LDAP is not configured, Please enter your username and password to continue.", True)
        AddLanguageEntry("LDAP-INCORRECT-INFO", "LDAP server cannot be connected, Please try later.", True)
        AddLanguageEntry("NO_COURSE", "The participant list does not contain valid course information. Please update the participant list.", True)

    End Sub


    ''' <summary>
    ''' Procedure to add an entry to the display string dictionary.
    ''' </summary>
    Public Sub AddLanguageEntry(ByVal key As String, ByVal text As String)
        ' Comment defaults to Nothing and override to False, so a duplicate key is silently
        ' ignored.
        AddLanguageEntry(key, text, Nothing, False)
    End Sub

    Public Sub AddLanguageEntry(ByVal key As String, ByVal text As String, ByVal comment As String)
        AddLanguageEntry(key, text, comment, False)
    End Sub

    Public Sub AddLanguageEntry(ByVal key As String, ByVal text As String, ByVal [override] As Boolean)
        AddLanguageEntry(key, text, Nothing, [override])
    End Sub

    ''' <summary>
    ''' Adds or replaces one entry. With override True the indexer inserts or overwrites, so the
    ''' last call wins. With override False, Add throws on an existing key and the empty Catch
    ''' swallows it, so the first call wins. Example: adding "X" with "a" and then "X" with "b"
    ''' leaves "a", while adding "X" with "b" and True leaves "b".
    ''' </summary>
    Public Sub AddLanguageEntry(ByVal key As String, ByVal text As String, ByVal comment As String, ByVal [override] As Boolean)
        Dim sEntry As String = ""
        Dim bExists As Boolean = False
        ' Check and see if the entry already exists
        For Each sEntry In LanguageDictionary.Keys
            If LanguageDictionary(sEntry).Text = text Then
                bExists = True
                Exit For
            End If
        Next
        ' A new entry object is built on each call, so no two keys share a TPLanguageEntry
        ' instance.
        Dim newEntry As New TPLanguageEntry()
        newEntry.Text = text
        newEntry.Comment = comment
        If [override] Then
            ' A Nothing key throws here with no handler, unlike the Add path, where the exception
            ' is swallowed.
            LanguageDictionary(key) = newEntry
        Else
            Try
                LanguageDictionary.Add(key, newEntry)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' An unknown key returns Nothing instead of throwing, for example before SetEnglish has run,
    ''' so callers must expect Nothing.
    ''' </summary>
    Public Function DISPLAYTEXT(ByVal key As String) As String
        If (LanguageDictionary.ContainsKey(key)) Then
            Return LanguageDictionary(key).Text
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Without an As clause the result is typed Object. Each "{1}" is replaced, so "Hello {1}" with
    ''' "Ann" gives "Hello Ann". A Nothing argument removes the token, since String.Replace with a
    ''' null replacement deletes the matches.
    ''' </summary>
    Public Function DISPLAYTEXT(ByVal key As String, ByVal Param1 As String)
        If (LanguageDictionary.ContainsKey(key)) Then
            Return LanguageDictionary(key).Text.Replace("{1}", Param1)
        Else
            Return Nothing
        End If
    End Function


    Public Function DISPLAYTEXT(ByVal key As String, ByVal Param1 As String, ByVal Param2 As String)
        If (LanguageDictionary.ContainsKey(key)) Then
            ' Replacements run in order, so if Param1 itself contains "{2}", that text is then
            ' replaced by Param2. Markers with no matching argument, such as {3} here, are left as
            ' they are.
            Return LanguageDictionary(key).Text.Replace("{1}", Param1).Replace("{2}", Param2)
        Else
            Return Nothing
        End If
    End Function


    Public Function DISPLAYTEXT(ByVal key As String, ByVal Param1 As String, ByVal Param2 As String, ByVal Param3 As String)
        If (LanguageDictionary.ContainsKey(key)) Then
            Return LanguageDictionary(key).Text.Replace("{1}", Param1).Replace("{2}", Param2).Replace("{3}", Param3)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' With no access modifier a module procedure is Public, so these two overloads are as visible
    ''' as the others.
    ''' </summary>
    Function DISPLAYTEXT(ByVal key As String, ByVal Param1 As String, ByVal Param2 As String, ByVal Param3 As String, ByVal Param4 As String)
        If (LanguageDictionary.ContainsKey(key)) Then
            Return LanguageDictionary(key).Text.Replace("{1}", Param1).Replace("{2}", Param2).Replace("{3}", Param3).Replace("{4}", Param4)
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Five is the largest count offered, so a string with {6} or higher keeps those markers
    ''' unreplaced.
    ''' </summary>
    Function DISPLAYTEXT(ByVal key As String, ByVal Param1 As String, ByVal Param2 As String, ByVal Param3 As String, ByVal Param4 As String, ByVal Param5 As String)
        If (LanguageDictionary.ContainsKey(key)) Then
            Return LanguageDictionary(key).Text.Replace("{1}", Param1).Replace("{2}", Param2).Replace("{3}", Param3).Replace("{4}", Param4).Replace("{5}", Param5)
        Else
            Return Nothing
        End If
    End Function

End Module
