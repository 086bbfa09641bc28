' TTDeviceInfo records a device in a session: its ID, index, version code and provisional flag.
' Save writes these to a "deviceindex" XML element and Load restores them from one. TestSubmitted
' reports whether the participant on that device submitted validly. TTEvent is a timestamped
' description with an optional device ID.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Random
Imports System.Timers
Imports System.Xml
Public Class TTDeviceInfo

    Private sDeviceID As String
    Private sVersionCode As String
    Private bProvisional As Boolean
    Private iDeviceIndex As Integer
    Private oParent As TTSession

    Public Sub New(ByVal oParentTest As TTSession)
        oParent = oParentTest
        sDeviceID = ""
        iDeviceIndex = 0
        sVersionCode = ""
        bProvisional = True
    End Sub


    ''' <summary>
    ''' The ID passes through LTrimZeros both when stored and when read.
    ''' </summary>
    Public Property ID() As String
        Get
            Return LTrimZeros(sDeviceID)
        End Get
        Set(ByVal value As String)
            sDeviceID = LTrimZeros(value)
        End Set
    End Property


    Public Property Index() As Integer
        Get
            Return iDeviceIndex
        End Get
        Set(ByVal Value As Integer)
            iDeviceIndex = Value
        End Set
    End Property


    Public Property VersionCode() As String
        Get
            Return sVersionCode
        End Get
        Set(ByVal Value As String)
            sVersionCode = Value
        End Set
    End Property


    Public Property Provisional() As Boolean
        Get
            Return bProvisional
        End Get
        Set(ByVal Value As Boolean)
            bProvisional = Value
        End Set
    End Property

    Public ReadOnly Property TestSubmitted() As Boolean
        Get

            Dim oParticipant As TTParticipant
            ' Looks up the participant by this device's ID in the parent session; an unknown
            ' device counts as not submitted, as does any status other than SubmitValid.
            oParticipant = oParent.ParticipantList.Participants(sDeviceID)

            If Not oParticipant Is Nothing Then
                If oParticipant.TestSubmitStatus = TTSubmitStatus.SubmitValid Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Get
    End Property
    Public Function Load(ByVal oRoot As XmlElement) As Boolean

        If Not oRoot Is Nothing Then
            ' All three attributes must be present. Val turns non-numeric inner text into an index
            ' of 0. The provisional value is expected in the "True"/"False" form that Save writes.
            sDeviceID = LTrimZeros(oRoot.Attributes("id").Value)
            sVersionCode = oRoot.Attributes("version").Value
            bProvisional = CBool(oRoot.Attributes("provisional").Value)
            iDeviceIndex = CInt(Val(oRoot.InnerText))
            Return True
        Else
            Return False
        End If

    End Function

    Public Function Save(ByVal oDoc As XmlDocument) As XmlElement
        Dim oRoot As XmlElement

        ' The element is created but not appended; the caller attaches it to the document.
        oRoot = oDoc.CreateElement("deviceindex")
        oRoot.SetAttribute("id", LTrimZeros(sDeviceID))
        oRoot.SetAttribute("version", sVersionCode)
        oRoot.SetAttribute("provisional", bProvisional.ToString())
        oRoot.InnerText = CStr(iDeviceIndex)

        Return oRoot

    End Function


End Class

Public Class TTEvent
    Public Sub New()
        Description = ""
        ' Stamped with the local time at construction.
        Time = Now()
        DeviceId = Nothing
    End Sub

    Public Property Description As String
    Public Property Time As Date
    Public Property DeviceId As String

End Class
