' Holds an institution's id, name and type as plain strings behind the ILMSInstitution properties,
' without validation; each property just reads or replaces its field.
Namespace LMS.API
    Public Class LMSInstitution
        Implements ILMSInstitution

#Region "Properties of LMSInstitution"

        Dim iId As String
        Dim iName As String
        Dim iType As String

#End Region

        ''' <summary>
        ''' Sets only id and name; the type stays Nothing until Type is assigned.
        ''' </summary>
        Sub New(ByVal newId As String, ByVal newName As String)
            iId = newId
            iName = newName
        End Sub
        ''' <summary>
        ''' Leaves all three fields Nothing for callers that fill the properties afterwards.
        ''' </summary>
        Sub New()

        End Sub
        Public Property Name() As String Implements ILMSInstitution.Name
            Get
                Return iName
            End Get
            Set(ByVal Value As String)
                iName = Value
            End Set
        End Property
        Public Property Id() As String Implements ILMSInstitution.Id
            Get
                Return iId
            End Get
            Set(ByVal Value As String)
                iId = Value
            End Set
        End Property
        Public Property Type() As String Implements ILMSInstitution.Type
            Get
                Return iType
            End Get
            Set(ByVal Value As String)
                iType = Value
            End Set
        End Property

    End Class

End Namespace
