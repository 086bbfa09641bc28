''' <summary>
''' Offers shared entry points to log a message and to show or hide a log, all with empty bodies;
''' the private constructor keeps outside code from creating an instance.
''' </summary>
Public Class TPLog

#Region "Class Properties"

#End Region

#Region "Class Interface"
    Public Shared Sub LogMessage(ByVal Message As String, Optional ByVal Body As String = Nothing)
    End Sub
    Public Shared Sub ShowLog()
    End Sub
    Public Shared Sub HideLog()
    End Sub
#End Region

#Region "Class Data"

#End Region

#Region "Constructors"
    Private Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "Private functions"

#End Region
End Class
