Option Strict Off
Option Explicit On

''' <summary>
''' The folders of the standards. Neither path ends with a separator: callers append "\" and the file name.
''' </summary>
Module Common
    ''' <summary>The downloaded state standards sets: XML files whose names begin with the two-letter state code.</summary>
    Public g_StandardsPath As String = Lorvonia.Repository.Repository.RepositoryDataDirectory & "Standards"
    ''' <summary>The custom standards lists (.tps).</summary>
    Public g_CustomStandardsPath As String = Lorvonia.Repository.Repository.CustomStandardsDirectory.TrimEnd("\"c)
    ''' <summary>The standards settings (Standards module). Kept outside g_StandardsPath, where every XML file is a state's.</summary>
    Public g_StandardsSettingsFile As String = Lorvonia.Repository.Repository.RepositoryDataDirectory & "Standards.xml"
End Module
