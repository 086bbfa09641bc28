''' <summary>
''' All of these values must be greater than 0
''' ** These are also defined in WebPadLibrary.dll
''' </summary>
''' <remarks></remarks>
Public Enum eSessionFlags
    ''' <summary>
    ''' Powers of two, so flags combine with Or. For example, AcceptAllDevices Or MustLogin = 36.
    ''' </summary>
    AllowUnactivatedDevices = 1
    AllowUserFeedBack = 2
    AcceptAllDevices = 4
    AnonymousSession = 8
    AllowOverage = 16

    'Show only Basci Capabilities to the user
    MustLogin = 32

    BasicMode = 64

End Enum
