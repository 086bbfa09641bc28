' Institution record contract with name, identifier and type, all strings.
Namespace LMS.API

    Public Interface ILMSInstitution

        Property Name() As String
        Property Id() As String
        Property Type() As String

    End Interface
End Namespace
