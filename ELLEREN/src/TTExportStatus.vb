''' <summary>
''' Outcome of an export to an LMS. ExportSessionData returns it as text, and frmLMS counts only
''' "0" as a successful export.
''' </summary>
Public Enum TTExportStatus
    Successful = 0
    Failed = 1
End Enum
