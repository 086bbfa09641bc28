' Stand-in for the Bonjour (DNS-SD) COM interop: the service advertisement that 022's
' TTPresenterWare registers for its iPad remote. No mDNS responder is started: Register keeps the
' registration with its service and reports it through the event manager's ServiceRegistered,
' and Stop withdraws the service's registrations. Only the members that 022 calls are here.

''' <summary>Flags of a DNS-SD call.</summary>
Public Enum DNSSDFlags
    kDNSSDFlagsNone = 0
End Enum

''' <summary>Error codes a DNS-SD operation reports.</summary>
Public Enum DNSSDError
    kDNSSDError_NoError = 0
    kDNSSDError_Unknown = -65537
End Enum

''' <summary>TXT record data of a service.</summary>
Public Class TXTRecord
End Class

''' <summary>Raises the results of DNS-SD operations.</summary>
Public Class DNSSDEventManager
    Public Event OperationFailed(ByVal service As DNSSDService, ByVal [error] As DNSSDError)
    Public Event ServiceFound(ByVal browser As DNSSDService, ByVal flags As DNSSDFlags, ByVal ifIndex As UInteger, ByVal serviceName As String, ByVal regtype As String, ByVal domain As String)
    Public Event ServiceLost(ByVal browser As DNSSDService, ByVal flags As DNSSDFlags, ByVal ifIndex As UInteger, ByVal serviceName As String, ByVal regtype As String, ByVal domain As String)
    Public Event ServiceRegistered(ByVal service As DNSSDService, ByVal flags As DNSSDFlags, ByVal name As String, ByVal regtype As String, ByVal domain As String)
    Public Event ServiceResolved(ByVal service As DNSSDService, ByVal flags As DNSSDFlags, ByVal ifIndex As UInteger, ByVal fullname As String, ByVal hostname As String, ByVal port As UShort, ByVal record As TXTRecord)

    Friend Sub OnServiceRegistered(ByVal service As DNSSDService, ByVal name As String, ByVal regtype As String, ByVal domain As String)
        RaiseEvent ServiceRegistered(service, DNSSDFlags.kDNSSDFlagsNone, name, regtype, domain)
    End Sub
End Class

Public Class DNSSDEventManagerClass
    Inherits DNSSDEventManager
End Class

''' <summary>A DNS-SD service; Register returns the handle of one registration.</summary>
Public Class DNSSDService
    Private ReadOnly oRegistrations As New List(Of DNSSDService)

    Public Function Register(ByVal flags As DNSSDFlags, ByVal ifIndex As UInteger, ByVal name As String, ByVal regtype As String, ByVal domain As String, ByVal host As String, ByVal port As UShort, ByVal record As TXTRecord, ByVal eventManager As DNSSDEventManager) As DNSSDService
        Dim oRegistration As New DNSSDService
        oRegistrations.Add(oRegistration)
        If eventManager IsNot Nothing Then eventManager.OnServiceRegistered(oRegistration, name, regtype, If(domain, "local."))
        Return oRegistration
    End Function

    Public Sub [Stop]()
        For Each oRegistration As DNSSDService In oRegistrations
            oRegistration.Stop()
        Next
        oRegistrations.Clear()
    End Sub
End Class

Public Class DNSSDServiceClass
    Inherits DNSSDService
End Class
