''' <summary>
''' Purpose: Base Class for LMS Specific Exception Handlers
''' </summary>
''' <remarks>Used into LorvoniaLMS Specific Exception Handlers</remarks>
Public Class LMSException
    Inherits Exception
    Public Enum Type
        LMSSuccess = 0
        LMSNotFound = 1
        LMSInstitutionNotFound = 2
        LMSCoursesNotFound = 2
        LMSLoginError = 3
        LMSIncorrectPasswordError = 31
        LMSGradebookError = 4
        LMSEmailError = 5
        LMSRequiresSSOLogin = 7
        LMSGeneral = 6
    End Enum

    ''' <summary>
    ''' The field starts as LMSGeneral, and every constructor overwrites it with its newType
    ''' argument, whose default is also LMSGeneral.
    ''' </summary>
    Private exType As Type = Type.LMSGeneral

    Public Sub New(Optional ByVal newType As Type = Type.LMSGeneral)
        Me.exType = newType
    End Sub

    Public Sub New(ByVal message As String, Optional ByVal newType As Type = Type.LMSGeneral)
        MyBase.New(message)
        Me.exType = newType
    End Sub

    Public Sub New(ByVal message As String, ByVal root As Exception, Optional ByVal newType As Type = Type.LMSGeneral)
        MyBase.New(message, root)
        Me.exType = newType
    End Sub

    ''' <summary>
    ''' With no As clause this property is typed Object, so it returns the Type value boxed, and
    ''' callers compare it through conversion or late binding.
    ''' </summary>
    Public ReadOnly Property ExceptionType
        Get
            Return Me.exType
        End Get
    End Property

End Class
