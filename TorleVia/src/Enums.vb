Public Enum AKProgressType
    UpdateParticipantInfo = 0
    UpdateResponse = 1
    UpdateFeedback = 2
    UpdateAnswer = 3
End Enum

''' <summary>
''' Flags allows members to be combined with Or. All = 15 is TopLeft Or TopRight Or BottomLeft
''' Or BottomRight (1 + 2 + 4 + 8), so a new corner would need the next free bit, 16.
''' </summary>
<Flags()>
Public Enum Corners
    None = 0
    TopLeft = 1
    TopRight = 2
    BottomLeft = 4
    BottomRight = 8
    All = 15
End Enum

Public Enum CustomButtonState
    ''' <summary>
    ''' Members start at 1, so an unassigned CustomButtonState (0) matches no named state.
    ''' DefaultImageColor below works the same way.
    ''' </summary>
    Normal = 1
    Hot = 2
    Pressed = 3
    Disabled = 4
    Focused = 5
End Enum

Public Enum DefaultImageColor
    White = 1
    Black = 2
End Enum

Public Enum LabelTextAlignment
    TopLeft = 0
    TopCenter = 1
    TopRight = 2
    MiddleLeft = 3
    MiddleCenter = 4
    MiddleRight = 5
    BottomLeft = 6
    BottomCenter = 7
    BottomRight = 8
End Enum

Public Enum MenuArrow
    None = 0
    Left = 1
    Right = 2
End Enum

''' <summary>
''' The version code a responder takes when no version is given (the control value 0 of a device
''' that sends none).
''' </summary>
Public Enum eTestVersion
    tvDefault = 0
End Enum

Public Enum TTPollingState
    AcceptingLogins = 0
    PollingOpen = 1
    PollingClosed = 2
End Enum
