' Holds one set of LMS connection settings and user choices as plain properties with no logic.
' Each getter and setter reads or writes one private field, and nothing is validated, converted or
' derived. The workers in frmLMS pass an instance to objILMSService calls such as
' getParticipantList and ExportSessionData, so those calls see whatever values were set before
' them.
Namespace LMSDescriptor
    Public Class LMSDescriptor

        Private m_LmsName As String
        Private m_LMSDescription As String
        Private m_LMSService As String
        Private m_LMSUrl As String
        ''' <summary>
        ''' UrlAllowChange is a String rather than a Boolean, so the text it holds is interpreted by
        ''' the code that reads it, not here.
        ''' </summary>
        Private m_UrlAllowChange As String
        Private m_UserName As String
        ''' <summary>
        ''' The password is stored and returned exactly as set; this class applies no encryption or
        ''' encoding to it.
        ''' </summary>
        Private m_Password As String
        Private m_InstitutionName As String
        Private m_ChkRemInfo As Boolean
        Private m_ChkEmailing As Boolean
        Private m_ChkOverriding As Boolean
        Private m_CourseName As String
        ''' <summary>
        ''' All session names share one String value, so any list format is up to the code that sets
        ''' and reads it.
        ''' </summary>
        Private m_SessionNames As String
        Private m_ChkLDAP As Boolean
        ''' <summary>
        ''' The explicit False equals the Boolean default, so a new instance starts with every flag
        ''' False and every String Nothing.
        ''' </summary>
        Private m_FIPSCompliant As Boolean = False

        ''' <summary>
        ''' The constructor sets nothing, so callers fill the properties one at a time after
        ''' creating the object.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Property LmsName() As String
            Get
                Return m_LmsName
            End Get
            Set(ByVal value As String)
                m_LmsName = value
            End Set
        End Property

        Public Property LMSDescription As String
            Get
                Return m_LMSDescription
            End Get
            Set(ByVal value As String)
                m_LMSDescription = value
            End Set
        End Property

        Public Property LMSService As String
            Get
                Return m_LMSService
            End Get
            Set(ByVal value As String)
                m_LMSService = value
            End Set
        End Property

        Public Property LMSUrl As String
            Get
                Return m_LMSUrl
            End Get
            Set(ByVal value As String)
                m_LMSUrl = value
            End Set
        End Property

        Public Property UrlAllowChange As String
            Get
                Return m_UrlAllowChange
            End Get
            Set(ByVal value As String)
                m_UrlAllowChange = value
            End Set
        End Property

        Public Property UserName As String
            Get
                Return m_UserName
            End Get
            Set(ByVal value As String)
                m_UserName = value
            End Set
        End Property

        Public Property Password As String
            Get
                Return m_Password
            End Get
            Set(ByVal value As String)
                m_Password = value
            End Set
        End Property

        Public Property InstitutionName As String
            Get
                Return m_InstitutionName
            End Get
            Set(ByVal value As String)
                m_InstitutionName = value
            End Set
        End Property

        ''' <summary>
        ''' These check-style flags stay False until a caller sets them, so code that reads them
        ''' before setup sees them as unchecked.
        ''' </summary>
        Public Property ChkRemInfo As Boolean
            Get
                Return m_ChkRemInfo
            End Get
            Set(ByVal value As Boolean)
                m_ChkRemInfo = value
            End Set
        End Property
        Public Property ChkEmailing As Boolean
            Get
                Return m_ChkEmailing
            End Get
            Set(ByVal value As Boolean)
                m_ChkEmailing = value
            End Set
        End Property
        Public Property ChkOverriding As Boolean
            Get
                Return m_ChkOverriding
            End Get
            Set(ByVal value As Boolean)
                m_ChkOverriding = value
            End Set
        End Property
        Public Property CourseName As String
            Get
                Return m_CourseName
            End Get
            Set(ByVal value As String)
                m_CourseName = value
            End Set
        End Property
        Public Property SessionNames As String
            Get
                Return m_SessionNames
            End Get
            Set(ByVal value As String)
                m_SessionNames = value
            End Set
        End Property

        Public Property ChkLDAP As Boolean
            Get
                Return m_ChkLDAP
            End Get
            Set(ByVal value As Boolean)
                m_ChkLDAP = value
            End Set
        End Property

        ''' <summary>
        ''' FIPSCompliant is stored and returned like the others; no behaviour in this class depends
        ''' on it.
        ''' </summary>
        Public Property FIPSCompliant As Boolean
            Get
                Return m_FIPSCompliant
            End Get
            Set(ByVal value As Boolean)
                m_FIPSCompliant = value
            End Set
        End Property

    End Class
End Namespace
