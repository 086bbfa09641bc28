''' <summary>
''' A named list of participants that can be marked selected, optionally linked to the demographic
''' that produced it. DisplayName adds that demographic's name in brackets, as in "Yes (Favourite
''' colour)", while ToString returns the bare Name.
''' </summary>
Public Class TTDemographicGroupOption

    Private m_Name As String
    Private m_DisplayName As String
    Private m_Participants As List(Of TTParticipant)
    Private m_Demographic As TTDemographic

    Private m_IsSelected As Boolean = False

    Public Property Name() As String
        Get
            Return Me.m_Name
        End Get
        Set(ByVal value As String)
            Me.m_Name = value
        End Set
    End Property

    Public ReadOnly Property DisplayName() As Object
        Get
            If Not IsNothing(m_Demographic) Then
                Return m_Name + " (" + m_Demographic.Name + ")"
            Else
                Return (m_Name)
            End If
        End Get
    End Property

    Public Property Participants() As List(Of TTParticipant)
        Get
            Return Me.m_Participants
        End Get
        Set(ByVal value As List(Of TTParticipant))
            Me.m_Participants = value
        End Set
    End Property

    Public ReadOnly Property Demographic() As TTDemographic
        Get
            Return m_Demographic
        End Get
    End Property

    Public Property IsSelected() As Boolean
        Get
            Return Me.m_IsSelected
        End Get
        Set(ByVal value As Boolean)
            Me.m_IsSelected = value
        End Set
    End Property

    Public Sub New(ByVal name As String, ByVal participants As List(Of TTParticipant), Optional demographic As TTDemographic = Nothing)
        m_Name = name
        ' The list is stored as given, not copied, so changes made through the demographic's own
        ' list are seen here too.
        m_Participants = participants
        m_Demographic = demographic
    End Sub

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class
