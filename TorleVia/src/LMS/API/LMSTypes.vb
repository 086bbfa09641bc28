Namespace LMS.API

    ''' <summary>
    ''' One learning system as lms_properties_torlevia.xml lists it: Service names the adapter class
    ''' under the root namespace.
    ''' </summary>
    Public Interface ILMSDescriptor
        ReadOnly Property Name() As String
        ReadOnly Property Service() As String
    End Interface

    Public Class LMSDescriptor
        Implements ILMSDescriptor

        Private ReadOnly _ID, _Name, _Version, _Description, _Service As String

        Public Sub New(ByVal id As String, ByVal name As String, ByVal version As String, ByVal desc As String, ByVal service As String)
            _ID = id
            _Name = name
            _Version = version
            _Description = desc
            _Service = service
        End Sub

        Public ReadOnly Property ID() As String
            Get
                Return _ID
            End Get
        End Property
        Public ReadOnly Property Name() As String Implements ILMSDescriptor.Name
            Get
                Return _Name
            End Get
        End Property
        Public ReadOnly Property Version() As String
            Get
                Return _Version
            End Get
        End Property
        Public ReadOnly Property Description() As String
            Get
                Return _Description
            End Get
        End Property
        Public ReadOnly Property Service() As String Implements ILMSDescriptor.Service
            Get
                Return _Service
            End Get
        End Property
        Public Property URL As String
        Public Property CanChangeURL As Boolean = True
        Public Property LanguageID As String
        Public Property ShowPreview As Boolean = True
    End Class

    ''' <summary>
    ''' An institution the user may pick at login (cboInstitution shows Name, keeps Id).
    ''' </summary>
    Public Class LMSInstitution
        Public Property Id As String
        Public Property Name As String
    End Class

    ''' <summary>
    ''' The wizard's steps: the adapter's CurrentStep names the panel frmNewLMS shows.
    ''' </summary>
    Public Enum LMSStep
        Authenticate
        SelectLMS
        SelectCourse
        SelectLMSTask
        ExportTest
        Acuity_SelectTest
        TestExported
    End Enum

    ''' <summary>
    ''' The tasks an adapter may support; one shared instance per task.
    ''' </summary>
    Public Class LMSTask
        Public Enum Type
            ImportParticipantList
            ExportGrades
            ImportTests
            ExportTests
        End Enum

        Public Shared ReadOnly ImportParticipantList As New LMSTask(Type.ImportParticipantList)
        Public Shared ReadOnly ExportGrades As New LMSTask(Type.ExportGrades)
        Public Shared ReadOnly ImportTests As New LMSTask(Type.ImportTests)
        Public Shared ReadOnly ExportTests As New LMSTask(Type.ExportTests)

        Private ReadOnly _TaskType As Type

        Private Sub New(ByVal eType As Type)
            _TaskType = eType
        End Sub

        Public ReadOnly Property TaskType() As Type
            Get
                Return _TaskType
            End Get
        End Property
    End Class

End Namespace
