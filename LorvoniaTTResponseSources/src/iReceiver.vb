Imports Lorvonia.TTSessionLibrary

''' <summary>
''' There is no access modifier, so the interface is Friend and only code in this assembly can
''' implement or use it.
''' </summary>
Interface iReceiver
    ''' <summary>
    ''' Returns the serial number
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property SerialNumber() As String
    ''' <summary>
    ''' This Is the version of the receiver
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Version() As String

    ReadOnly Property Type() As String
    ReadOnly Property Description() As String
    ReadOnly Property IsOpen() As Boolean
    ReadOnly Property USBSerialNumber() As String
    ReadOnly Property UserArea() As String

    Function Open() As Boolean
    Function Close() As Boolean
    Sub Disconnect()

    Function StartPolling() As Boolean
    Function StartCorrectPolling(ByVal Valid As String) As Boolean
    Function StartUserDataPolling() As Boolean

    Function EndPolling() As Boolean
    Function ToggleTestStart(ByVal bShouldAllow As Boolean) As Boolean

    ReadOnly Property LicenseData() As Byte()

    Property Channel() As String

    ' NOTE: With .NET the only way to get multiple events raised in one 
    '       place is to define them somewhere.
    Event Response(ByRef Sender As iReceiver, ByVal DeviceId As String, ByVal Response As String)
    ''' <summary>
    ''' Sender is ByRef in every event, so a handler that assigns to it changes the raiser's
    ''' variable.
    ''' </summary>
    Event MultiDigitResponse(ByRef Sender As iReceiver, ByVal DeviceId As String, ByVal Response As String)
    Event Feedback(ByRef Sender As iReceiver, ByVal DeviceId As String, ByVal Response As String)
    ''' <summary>
    ''' Data arrives as a String array with Control separate, unlike the single Response string of
    ''' the other events.
    ''' </summary>
    Event TestData(ByRef Sender As iReceiver, ByVal DeviceId As String, ByVal Control As String, ByVal Data() As String)
    Event UserData(ByRef Sender As iReceiver, ByVal DeviceId As String, ByVal Control As String, ByVal FName As String, ByVal LName As String, ByVal UserData As String)
    Event PresentationData(ByRef Sender As iReceiver, ByVal DeviceID As String, ByVal Command As String)
    Event PacketError(ByRef Sender As iReceiver, ByVal Data As String)

End Interface
