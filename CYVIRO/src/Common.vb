''' <summary>
''' Declares shared enumerations for corner flags, button states, image tint choices, menu arrows
''' and text alignment, and an interface whose implementers raise four events and answer close,
''' state-change, re-show and help calls.
''' </summary>
Public Module Common

    <Flags()> _
    Public Enum Corners
        None = 0
        TopLeft = 1
        TopRight = 2
        BottomLeft = 4
        BottomRight = 8
        ''' <summary>
        ''' All is 15, the union of the four single-bit corners, so test a corner with And rather
        ''' than equality.
        ''' </summary>
        All = TopLeft Or TopRight Or BottomLeft Or BottomRight
    End Enum

    Public Enum CustomButtonState
        Normal = 1
        Hot = 2
        Pressed = 3
        Disabled = 4
        Focused = 5
    End Enum

    Public Enum DefaultImageColor
        White = 1
        Black = 2
        ''' <summary>
        ''' Dark shares the value 2 with Black, so the two are equal and cannot be told apart at run
        ''' time.
        ''' </summary>
        Dark = Black
        Gray = 3
        ColorImage = 4
        DarkStyle = 5
        Image_Disabled_Color = 6
        None = 7
    End Enum

    Public Enum MenuArrow
        None = 0
        Left = 1
        Right = 2
        Triangle = 3
    End Enum

End Module

''' <summary>
''' Members take implicit values 0 to 8 in row order, TopLeft first.
''' </summary>
Public Enum LabelTextAlignment
    TopLeft
    TopCenter
    TopRight
    MiddleLeft
    MiddleCenter
    MiddleRight
    BottomLeft
    BottomCenter
    BottomRight
End Enum

Public Interface iTTPhoenixChild
    Event ShowSubForm(ByVal oNewForm As iTTPhoenixChild)
    Event ShowAltForm(ByVal oNewForm As iTTPhoenixChild)
    Event StatusChange(ByVal StateType As iTTPhoenixChild.eTTStateType, ByVal StateText As String)
    Event CloseMe()

    Function RequestClose() As Boolean
    Sub StateChange(ByVal StateChange As eTTStateType)
    Sub ShowingAgain()
    Sub DisplayHelp()

    Enum eTTStateType
        Saved = 0
        Unsaved = 1
        Unsavable = 2
        'These new items are for the startscreen.
        LMSLoggedOut = 1000
        LMSLoggedIn = 1001
        LorvoniaWebLoggedOut = 2000
        LorvoniaWebLoggedIn = 2001
        RWPollLoggedIn = 3000
        RWPollLoggedOut = 3001
    End Enum

End Interface
