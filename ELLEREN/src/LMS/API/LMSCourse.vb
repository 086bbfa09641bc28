Namespace LMS.API
    ''' <summary>
    ''' All course fields are strings, including StudentCount.
    ''' </summary>
    Public Class LMSCourse
        Implements ILMSCourse


#Region "Properties of LMSCourse"
        ''' <summary>
        ''' The four backing fields are written only by the constructor and the property setters,
        ''' and none of them is validated or trimmed.
        ''' </summary>
        Dim iId As String
        Dim iName As String
        Dim iBuildingId As String
        Dim iStudentCount As String


#End Region
        ''' <summary>
        ''' BuildingId and StudentCount start as Nothing. Only the two constructor arguments are
        ''' stored here.
        ''' </summary>
        Sub New(ByVal newId As String, ByVal newName As String)
            ' Arguments are stored as given, so Nothing or empty values pass through unchanged.
            iId = newId
            iName = newName
        End Sub
        Public Property Id() As String Implements ILMSCourse.Id
            Get
                Return iName
            End Get
            Set(ByVal Value As String)
                iName = Value
            End Set
        End Property

        Public Property Name() As String Implements ILMSCourse.Name
            Get
                Return iId
            End Get
            Set(ByVal Value As String)
                iId = Value
            End Set
        End Property

        ''' <summary>
        ''' BuildingId passes straight through to its field, so a read returns exactly the last
        ''' value set, Nothing included.
        ''' </summary>
        Public Property BuildingId As String Implements ILMSCourse.BuildingId
            Get
                Return iBuildingId
            End Get
            Set(ByVal value As String)
                iBuildingId = value
            End Set
        End Property

        ''' <summary>
        ''' StudentCount keeps the text as supplied, so a caller that needs a number must convert it
        ''' and handle text that does not parse.
        ''' </summary>
        Public Property StudentCount As String Implements ILMSCourse.StudentCount
            Get
                Return iStudentCount
            End Get
            Set(ByVal value As String)
                iStudentCount = value
            End Set
        End Property
    End Class

End Namespace
