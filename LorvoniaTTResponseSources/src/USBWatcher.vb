' Reports USB receiver arrivals and removals by listening to WMI instance events. The constructor
' configures five ManagementEventWatchers that share one connected root\CIMV2 scope. They cover
' creation, deletion and modification of Win32_USBHub, and creation and deletion of
' Win32_PnPEntity. Each query polls every RENEWTIME seconds, and this object is registered as the
' remoting lease sponsor of each watcher. Handlers filter instances by name or device ID, raise
' DeviceInserted or DeviceRemoved, and set a flag that callers consume through NeedsUpdate. Any
' exception during setup leaves Enabled False, and Terminate then does nothing.
Imports System.Management
Imports System.Threading
Imports System.Windows.Forms

Friend Class USBWatcher
    Implements System.Runtime.Remoting.Lifetime.ISponsor
    ''' <summary>
    ''' Used both as the WQL polling interval in seconds and as the lease renewal span in minutes.
    ''' </summary>
    Private Const RENEWTIME As Integer = 2
    Private Const REFRESHTIME As Integer = 1
    Public Event DeviceInserted(ByVal Name As String, ByVal Data As String)
    Public Event DeviceRemoved(ByVal Name As String, ByVal Data As String)
    Public Event DeviceModified(ByVal Name As String, ByVal Data As String)
    Public Event HIDDeviceInserted(ByVal Name As String, ByVal Data As String)
    Dim WithEvents Watcher As New ManagementEventWatcher()
    Dim WithEvents WatchDisp As New ManagementEventWatcher()
    Dim WithEvents WatchMod As New ManagementEventWatcher()
    Dim WithEvents WatchHID As New ManagementEventWatcher()
    Dim WithEvents WatchHIDDisp As New ManagementEventWatcher()
    Dim bStarted As Boolean = False
    Private bWatchEnabled As Boolean = True
    Private _NeedsUpdate As Boolean = False
    Private _FTDIDevice As Boolean = False
    Public ReadOnly Property Enabled As Boolean
        Get
            Return bWatchEnabled
        End Get
    End Property
    Friend Sub New()
        Try
            ' A within-interval query: WMI checks for new instances every RENEWTIME seconds, so an
            ' arrival can be reported up to about two seconds late.
            Dim EventQuery As New WqlEventQuery("__InstanceCreationEvent", New TimeSpan(0, 0, RENEWTIME), _
                "TargetInstance isa ""Win32_USBHub""")
            Watcher.Query = EventQuery
            ' Only this scope is connected; the other four watchers are given the same scope
            ' object, so one connection serves all of them.
            Watcher.Scope = New ManagementScope("root\CIMV2")
            Watcher.Scope.Connect()
            ' Each watcher's lease waits up to 5 seconds for this sponsor to answer and is
            ' registered with an initial renewal of 1 minute; after that, Renewal supplies the
            ' extensions.
            Dim lease As System.Runtime.Remoting.Lifetime.ILease = CType(Watcher.InitializeLifetimeService(), System.Runtime.Remoting.Lifetime.ILease)
            lease.SponsorshipTimeout = System.TimeSpan.FromSeconds(5)
            lease.Register(Me, System.TimeSpan.FromMinutes(1))

            EventQuery = New WqlEventQuery("__InstanceDeletionEvent", New TimeSpan(0, 0, RENEWTIME), _
                "TargetInstance isa ""Win32_USBHub""")
            WatchDisp.Query = EventQuery
            WatchDisp.Scope = Watcher.Scope
            lease = CType(WatchDisp.InitializeLifetimeService(), System.Runtime.Remoting.Lifetime.ILease)
            lease.SponsorshipTimeout = System.TimeSpan.FromSeconds(5)
            lease.Register(Me, System.TimeSpan.FromMinutes(1))

            EventQuery = New WqlEventQuery("__InstanceModificationEvent", New TimeSpan(0, 0, RENEWTIME), _
                "TargetInstance isa ""Win32_USBHub""")
            WatchMod.Query = EventQuery
            WatchMod.Scope = Watcher.Scope
            lease = CType(WatchMod.InitializeLifetimeService(), System.Runtime.Remoting.Lifetime.ILease)
            lease.SponsorshipTimeout = System.TimeSpan.FromSeconds(5)
            lease.Register(Me, System.TimeSpan.FromMinutes(1))

            ' **** Watch for HID device
            Dim HIDQuery As New WqlEventQuery("__InstanceCreationEvent", New TimeSpan(0, 0, RENEWTIME), _
                "TargetInstance isa ""Win32_PnPEntity""")
            WatchHID.Query = HIDQuery
            WatchHID.Scope = Watcher.Scope
            lease = CType(WatchHID.InitializeLifetimeService(), System.Runtime.Remoting.Lifetime.ILease)
            lease.SponsorshipTimeout = System.TimeSpan.FromSeconds(5)
            lease.Register(Me, System.TimeSpan.FromMinutes(1))

            'WMI, dammit!!!!!!  Please remember:  Caption in the WMI is "Description" in Device Manager!
            HIDQuery = New WqlEventQuery("__InstanceDeletionEvent", New TimeSpan(0, 0, RENEWTIME), _
                "TargetInstance isa ""Win32_PnPEntity""")
            ' Deletions go to the same handler as arrivals, and that handler tells the two apart
            ' by the sending watcher.
            WatchHIDDisp.Query = HIDQuery
            WatchHIDDisp.Scope = Watcher.Scope
            lease = CType(WatchHIDDisp.InitializeLifetimeService(), System.Runtime.Remoting.Lifetime.ILease)
            lease.SponsorshipTimeout = System.TimeSpan.FromSeconds(5)
            lease.Register(Me, System.TimeSpan.FromMinutes(1))

            Initiate()
            bWatchEnabled = True
        Catch ex As Exception
            bWatchEnabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Called by the lease manager when a sponsored lease is about to expire; each call extends it
    ''' by RENEWTIME minutes, that is two.
    ''' </summary>
    Public Function Renewal(ByVal lease As System.Runtime.Remoting.Lifetime.ILease) As TimeSpan Implements System.Runtime.Remoting.Lifetime.ISponsor.Renewal
        Return System.TimeSpan.FromMinutes(RENEWTIME)
    End Function

    ''' <summary>
    ''' Stops all five watchers only when the constructor finished without an exception.
    ''' </summary>
    Public Sub Terminate()
        If bWatchEnabled Then
            Watcher.Stop()
            WatchDisp.Stop()
            WatchMod.Stop()
            WatchHID.Stop()
            WatchHIDDisp.Stop()
            bStarted = False
        End If

    End Sub
    Public Sub Initiate()

    End Sub
    ''' <summary>
    ''' Read-and-clear: the first read after an event returns True and resets the flag, and later
    ''' reads return False until another event sets it again. Two callers polling this property
    ''' therefore split the notifications between them.
    ''' </summary>
    Public ReadOnly Property NeedsUpdate() As Boolean
        Get
            If _NeedsUpdate Then
                _NeedsUpdate = False
                Return True
            End If
            Return False
        End Get
    End Property
    Private Sub WatchMod_EventArrived(ByVal sender As Object, ByVal e As System.Management.EventArrivedEventArgs) Handles WatchMod.EventArrived
        Dim sData As String = ""

        Dim oInstance As ManagementBaseObject = CType(e.NewEvent.Properties("TargetInstance").Value(), ManagementBaseObject)

        ' Because of Or, an instance is dropped unless its name contains both the vendor text and
        ' "Receiver". A passing modification is reported through DeviceInserted with a " MODIFIED"
        ' suffix, so listeners cannot tell it from an arrival by event alone.
        If oInstance.Properties("Name").Value.IndexOf("Responsive Innovations") = -1 Or _
        Not oInstance.Properties("Name").Value.ToString.Contains("Receiver") Then
            Exit Sub
        End If
        Dim sLine As String = oInstance.Properties("Name").Value.ToString & " MODIFIED"
        _FTDIDevice = True
        _NeedsUpdate = True
        RaiseEvent DeviceInserted(sLine, sData)
    End Sub
    Private Sub Watcher_EventArrived(ByVal sender As Object, ByVal e As System.Management.EventArrivedEventArgs) Handles Watcher.EventArrived
        Dim sData As String = ""

        Dim oInstance As ManagementBaseObject = CType(e.NewEvent.Properties("TargetInstance").Value(), ManagementBaseObject)
        If oInstance.Properties("Name").Value.IndexOf("Responsive Innovations") = -1 Then
            Exit Sub
        End If
        Dim sLine As String = oInstance.Properties("Name").Value.ToString & " INSERTED"
        ' The one-second sleep runs on the WMI callback thread, so the flag and the event both
        ' come a second after the notification arrives.
        Thread.Sleep(1000)
        _FTDIDevice = True
        _NeedsUpdate = True
        RaiseEvent DeviceInserted(sLine, sData)
    End Sub
    Private Sub WatchDisp_EventArrived(ByVal sender As Object, ByVal e As System.Management.EventArrivedEventArgs) Handles WatchDisp.EventArrived
        Dim sData As String = ""

        Dim oInstance As ManagementBaseObject = CType(e.NewEvent.Properties("TargetInstance").Value(), ManagementBaseObject)
        If oInstance.Properties("Name").Value.IndexOf("Responsive Innovations") = -1 Then
            Exit Sub
        End If
        Dim sLine As String = oInstance.Properties("Name").Value.ToString & " REMOVED"

        ' Removal sets only the update flag; _FTDIDevice is left as it was.
        _NeedsUpdate = True
        RaiseEvent DeviceRemoved(sLine, sData)
    End Sub
    Private Sub WatchHID_EventArrived(ByVal sender As Object, ByVal e As System.Management.EventArrivedEventArgs) Handles WatchHID.EventArrived, WatchHIDDisp.EventArrived
        Dim sData As String = ""
        Dim sName As String = ""

        Dim oInstance As ManagementBaseObject = CType(e.NewEvent.Properties("TargetInstance").Value(), ManagementBaseObject)
        ' Only entities whose DeviceID starts with one of the two prefixes are reported. Any other
        ' entity exits here, but if its Caption starts with the vendor text, it still sets
        ' _FTDIDevice without raising an event.
        If Not CStr(oInstance.Properties("DeviceID").Value).StartsWith("HID\VID_04D8&PID_FEAF") And _
            Not CStr(oInstance.Properties("DeviceID").Value).StartsWith("HID\VID_04D8&PID_FF2A") Then
            If CStr(oInstance.Properties("Caption").Value).StartsWith("Responsive Innovations") Then
                _FTDIDevice = True
            End If
            Exit Sub
        End If

        ' Name and data are raised as empty strings, and any exception thrown by a listener is
        ' swallowed here.
        Try
            _NeedsUpdate = True
            If sender Is WatchHIDDisp Then
                RaiseEvent DeviceRemoved(sName, sData)
            Else
                RaiseEvent DeviceInserted(sName, sData)
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
