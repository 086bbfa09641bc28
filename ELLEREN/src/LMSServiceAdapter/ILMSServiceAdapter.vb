' Contract for learning-system adapters: each call takes the descriptor picking the target system,
' course lookups narrow by institution string, and participant lookups also narrow by course id
' and name. Results are institution and course lists, a participant list, an export result string
' and a hashtable.
Imports ELLEREN.LMSDescriptor
Imports ELLEREN.LMS.API
Imports Lorvonia.TTSessionLibrary

Namespace LMSServiceAdapter

    Public Interface ILMSServiceAdapter
        Function login(ByVal lmsType As LMSDescriptor.LMSDescriptor) As Boolean
        Function getInstitutions(ByVal lmsType As LMSDescriptor.LMSDescriptor) As List(Of ILMSInstitution)
        Function GetCourse(ByVal lmsType As LMSDescriptor.LMSDescriptor, ByVal institution As String) As List(Of ILMSCourse)
        Function getParticipantList(ByVal lmsType As LMSDescriptor.LMSDescriptor, ByVal institution As String, ByVal courseid As String, ByVal coursename As String) As TTParticipantList
        Function ExportSessionData(ByVal lmsType As LMSDescriptor.LMSDescriptor, ByVal strxmlsessiondata As String) As String
        Function GetLDAPData(ByVal lmsType As LMSDescriptor.LMSDescriptor) As Hashtable
    End Interface

End Namespace
