Imports Lorvonia.TTSessionLibrary

''' <summary>
''' Two parallel sets of grid settings, advanced (ZENRODOR) and standard (TP). Each set has an on/off
''' flag, grid type, rotation time, font size, four cell colours and cell text. The advanced flag is
''' named AWResponseGrid, without the TP prefix.
''' </summary>
Public Interface iTTGridSettings

    'Advanced Response Grid
    Property AWResponseGrid As Boolean
    Property ZENRODORResponseGridType As TTQuestion.eResponseGrid
    Property ZENRODORRotationTime As Integer
    Property ZENRODORFontSize As Integer
    Property ZENRODORCellColor1 As System.Drawing.Color
    Property ZENRODORCellColor2 As System.Drawing.Color
    Property ZENRODORCellColor3 As System.Drawing.Color
    Property ZENRODORCellColor4 As System.Drawing.Color
    Property ZENRODORCellText As eCellText

    'Standard Response Grid
    Property TPResponseGrid As Boolean
    Property TPResponseGridType As TTQuestion.eResponseGrid
    Property TPRotationTime As Integer
    Property TPFontSize As Integer
    Property TPCellColor1 As System.Drawing.Color
    Property TPCellColor2 As System.Drawing.Color
    Property TPCellColor3 As System.Drawing.Color
    Property TPCellColor4 As System.Drawing.Color
    Property TPCellText As eCellText

    Sub SaveFormLocation(ByVal oForm As Windows.Forms.Form)
    Sub LoadFormLocation(ByVal oForm As Windows.Forms.Form)

    ''' <summary>
    ''' Both (3) equals Name + DeviceID. ParticipantNumber (4) is a separate choice and is not
    ''' combined with them.
    ''' </summary>
    Enum eCellText
        Null = 0
        Name = 1
        DeviceID = 2
        Both = 3
        ParticipantNumber = 4
    End Enum
End Interface
