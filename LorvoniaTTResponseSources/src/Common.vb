' Converts between device byte codes and Unicode text, and holds module-wide state shared by the
' response source. BuildCharacterMappings must run once before any map is used. It fills the
' 256-slot NXT, Russian NXT and XR decode arrays, the per-language XR copies in oXRMaps, and the
' reverse char-to-byte lookups. GetNXTMap, GetLookup and GetXRMap pick a table by device or
' language name. BuildString decodes bytes through a chosen array, and BuildStringDown encodes
' text through a chosen lookup. GetValue turns a letter-and-digit code into a number.
Option Explicit On

Imports System
Imports Lorvonia
Imports System.Collections.Generic

Friend Module Common
Public Const RC As String = "ResponseCard"
Public Const RCRF As String = "ResponseCard RF"
Public Const RCXR As String = "ResponseCard XR"
Public Const RC_R_RF As String = "ResponseCard(R) RF"
Public caNXTMap() As Char = Nothing
Public caXRMap() As Char = Nothing
Public caNXTRussianMap() As Char = Nothing
''' <summary>
''' Filled only by BuildCharacterMappings, with CZECH-CZ, FRENCH-FR, GERMAN-DE, PORTUGUESE-BR and
''' SPANISH-ES; GetXRMap uppercases its argument before looking here.
''' </summary>
Public oXRMaps As SortedList(Of String, Char()) = New SortedList(Of String, Char())   'key is the lang string (caps) and the value is the 255 char array for said language
''' <summary>
''' Reverse of caNXTMap for characters registered through MapCharacter; characters absent here go
''' through the ASCII fallback in BuildStringDown.
''' </summary>
Private oNXTLookup As SortedList(Of Char, Byte) = New SortedList(Of Char, Byte)
Private oNXTRussianLookup As SortedList(Of Char, Byte) = New SortedList(Of Char, Byte)
''' <summary>
''' Device ID to language code; GetNXTMap and GetLookup treat a value of RUS in any letter case as
''' Russian, and any other value or a missing ID as the default tables.
''' </summary>
Public oDeviceLanguage As SortedList(Of String, String) = New SortedList(Of String, String)
Friend m_oLanguageEntries As SortedList(Of String, String)
Friend m_oResponseSource As TTResponseSource
Friend m_oSettings As ITTResponseSourceSettings
Friend m_oRPInfoCollection As SortedList(Of String, RemotePollInfo) = New SortedList(Of String, RemotePollInfo)   'Contains RP information for each CR


''' <summary>
''' Skips characters until the first letter A to J, then processes every remaining character by
''' position. Odd positions become the letter's index digit (A=0 through J=9) and even positions are
''' copied as they are. Val then reads the leading number. Example: "XB5C7" starts at B, giving 1,
''' 5, 2, 7 and so "1527"; a code with no letter A to J yields "0".
''' </summary>
Public Function GetValue(ByVal Code As String) As String
    Dim cLetters As String = "ABCDEFGHIJ"
    Dim sValue As String = ""
    Dim iCnt, iSequence As Integer
    Dim bFound As Boolean = False

    iSequence = 1
    For iCnt = 1 To Code.Length
        ' InStr is 1-based and returns 0 when the character is not one of the letters, so the test
        ' passes for a letter or for any character once bFound is set.
        If Not InStr(cLetters, Code.Substring(iCnt - 1, 1)) = 0 Or bFound Then
            bFound = True
            If iSequence Mod 2 <> 0 Then
                sValue = sValue & cLetters.IndexOf(Code.Substring(iCnt - 1, 1))
            Else
                sValue = sValue & Code.Substring(iCnt - 1, 1)
            End If
            iSequence = iSequence + 1
        End If
    Next iCnt

    GetValue = (Val(sValue)).ToString
End Function
''' <summary>
''' Substitutes Param1 for every {1} placeholder in Message.
''' </summary>
Public Function DisplayString(ByVal Message As String, ByVal Param1 As String)
    Return Message.Replace("{1}", Param1)
End Function
''' <summary>
''' Uppercases sLang and returns the matching per-language copy from oXRMaps; names not in that list
''' fall back to caXRMap. Example: "german-de" yields a map where 128 decodes to ö, while the base
''' map gives é.
''' </summary>
Public Function GetXRMap(Optional ByVal sLang As String = "") As Char()  'default to English
    If oXRMaps.ContainsKey(UCase$(sLang)) Then
        Return oXRMaps.Item(UCase(sLang))
    End If
    Return caXRMap
End Function
''' <summary>
''' Returns Nothing until BuildCharacterMappings has run, since caNXTMap starts as Nothing.
''' </summary>
Public Function GetNXTMap(ByVal DeviceID As String) As Char()
    If oDeviceLanguage.ContainsKey(DeviceID) Then
        Select Case UCase$(oDeviceLanguage.Item(DeviceID))
            Case "RUS"
                Return caNXTRussianMap
            Case Else
                Return caNXTMap
        End Select
    End If
    Return caNXTMap
End Function

''' <summary>
''' Uses the same rule as GetNXTMap, so for a given device the encode lookup and the decode array
''' belong to the same language.
''' </summary>
Public Function GetLookup(ByVal DeviceID As String) As SortedList(Of Char, Byte)
    If oDeviceLanguage.ContainsKey(DeviceID) Then
        Select Case UCase$(oDeviceLanguage.Item(DeviceID))
            Case "RUS"
                Return oNXTRussianLookup
            Case Else
                Return oNXTLookup
        End Select
    End If
    Return oNXTLookup
End Function

''' <summary>
''' Writes both directions for one character: the decode slot and the char-to-byte lookup entry.
''' With bRussian True only the Russian tables change; otherwise both the NXT and the Russian tables
''' get the entry. SortedList.Add throws on a repeated key, so each Unicode character can pass
''' through here only once per lookup.
''' </summary>
Private Sub MapCharacter(ByVal iUnicode As Integer, ByVal bASCII As Byte, Optional ByVal bRussian As Boolean = False)
    If Not bRussian Then
        caNXTMap(bASCII) = ChrW(iUnicode)
        oNXTLookup.Add(ChrW(iUnicode), bASCII)
    End If

    caNXTRussianMap(bASCII) = ChrW(iUnicode)
    oNXTRussianLookup.Add(ChrW(iUnicode), bASCII)
End Sub

''' <summary>
''' Sets only the decode slots and adds no lookup entry, so a byte can decode to a character that
''' encodes to another byte. For example, byte 233 decodes to E, while E still encodes as 69 through
''' the ASCII fallback.
''' </summary>
Private Sub MapCharacterUpOnly(ByVal iUnicode As Integer, ByVal bASCII As Byte, Optional ByVal bRussian As Boolean = False)
    If Not bRussian Then
        caNXTMap(bASCII) = ChrW(iUnicode)
    End If

    caNXTRussianMap(bASCII) = ChrW(iUnicode)
End Sub

''' <summary>
''' Runs only once: a second call would add duplicate keys to oXRMaps and the lookups, which throws.
''' It builds a plain ASCII table first, then layers the XR extras, the language copies, the
''' extended NXT range and the Russian overrides in that order, with later writes winning.
''' </summary>
Public Sub BuildCharacterMappings()
    Dim iCnt As Integer
    Dim cTemp() As Char

    'Set default mapping
    ReDim caNXTMap(255)
    ReDim caNXTRussianMap(255)
    ReDim caXRMap(255)
    ' Control codes and the upper half start as spaces in both NXT arrays; caXRMap leaves those
    ' slots at the default Char value unless they are set below.
    For iCnt = 0 To 31
        caNXTMap(iCnt) = " "
        caNXTRussianMap(iCnt) = " "
    Next iCnt
    For iCnt = 32 To 127
        caNXTMap(iCnt) = Chr(iCnt)
        caNXTRussianMap(iCnt) = Chr(iCnt)
        caXRMap(iCnt) = Chr(iCnt)
    Next iCnt
    For iCnt = 128 To 255
        caNXTMap(iCnt) = " "
        caNXTRussianMap(iCnt) = " "
    Next iCnt
    'Now the RF mapping
    caXRMap(125) = "}"
    caXRMap(126) = "√"
    caXRMap(127) = "á"
    caXRMap(128) = "é"
    caXRMap(129) = "í"
    caXRMap(130) = "ó"
    caXRMap(131) = "ú"
    caXRMap(132) = "ý"
    caXRMap(134) = "€"

    ' ReDim gives each language its own array, so the Add calls store separate tables rather than
    ' one shared array.
    ReDim cTemp(255)
    System.Array.Copy(caXRMap, cTemp, 255)
    cTemp(133) = "č"
    cTemp(135) = "ě"
    cTemp(136) = "ř"
    cTemp(137) = "š"
    cTemp(138) = "ž"
    cTemp(139) = "ď"
    oXRMaps.Add("CZECH-CZ", cTemp)

    ReDim cTemp(255)
    System.Array.Copy(caXRMap, cTemp, 255)
    cTemp(133) = "º"
    cTemp(135) = "à"
    cTemp(136) = "è"
    oXRMaps.Add("FRENCH-FR", cTemp)

    ReDim cTemp(255)
    System.Array.Copy(caXRMap, cTemp, 255)
    cTemp(127) = "ä"
    cTemp(128) = "ö"
    cTemp(129) = "ü"
    oXRMaps.Add("GERMAN-DE", cTemp)

    ReDim cTemp(255)
    System.Array.Copy(caXRMap, cTemp, 255)
    cTemp(133) = "º"
    cTemp(135) = "ã"
    cTemp(136) = "õ"
    cTemp(137) = "ç"
    oXRMaps.Add("PORTUGUESE-BR", cTemp)

    ReDim cTemp(255)
    System.Array.Copy(caXRMap, cTemp, 255)

    cTemp(132) = "¿"
    cTemp(133) = "º"
    oXRMaps.Add("SPANISH-ES", cTemp)

    '-----------------------------------------------------
    ' Radio frequency extended character map
    '-----------------------------------------------------
    MapCharacter(&H221A, 127)                             '√
    MapCharacter(&HA1, 128)                               '¡
    MapCharacter(&H20AC, 129)                             '€
    MapCharacter(&HA3, 130)                               '£
    MapCharacter(&HAB, 131)                               '«
    MapCharacter(&HBB, 132)                               '»
    MapCharacter(&HBF, 133)                               '¿
    MapCharacter(&HC0, 134)                               'À
    MapCharacter(&HC1, 135)                               'Á
    MapCharacter(&HC2, 136)                               'Â
    MapCharacter(&HC3, 137)                               'Ã
    MapCharacter(&HC4, 138)                               'Ä
    MapCharacter(&HC5, 139)                               'Å
    MapCharacter(&HC6, 140)                               'Æ
    MapCharacter(&HC7, 141)                               'Ç
    MapCharacter(&HC8, 142)                               'È
    MapCharacter(&HC9, 143)                               'É
    MapCharacter(&HCA, 144)                               'Ê
    MapCharacter(&HCB, 145)                               'Ë
    MapCharacter(&HCC, 146)                               'Ì
    MapCharacter(&HCD, 147)                               'Í
    MapCharacter(&HCE, 148)                               'Î
    MapCharacter(&HCF, 149)                               'Ï
    MapCharacter(&HD1, 150)                               'Ñ
    MapCharacter(&HD2, 151)                               'Ò
    MapCharacter(&HD3, 152)                               'Ó
    MapCharacter(&HD4, 153)                               'Ô
    MapCharacter(&HD5, 154)                               'Õ
    MapCharacter(&HD6, 155)                               'Ö
    MapCharacter(&HD8, 156)                               'Ø
    MapCharacter(&HD9, 157)                               'Ù
    MapCharacter(&HDA, 158)                               'Ú
    MapCharacter(&HDB, 159)                               'Û
    MapCharacter(&HDC, 160)                               'Ü
    MapCharacter(&HDD, 161)                               'Ý
    MapCharacter(&HDF, 162)                               'ß
    MapCharacter(&HE0, 163)                               'à
    MapCharacter(&HE1, 164)                               'á
    MapCharacter(&HE2, 165)                               'â
    MapCharacter(&HE3, 166)                               'ã
    MapCharacter(&HE4, 167)                               'ä
    MapCharacter(&HE5, 168)                               'å
    MapCharacter(&HE6, 169)                               'æ
    MapCharacter(&HE7, 170)                               'ç
    MapCharacter(&HE8, 171)                               'è
    MapCharacter(&HE9, 172)                               'é
    MapCharacter(&HEA, 173)                               'ê
    MapCharacter(&HEB, 174)                               'ë
    MapCharacter(&HEC, 175)                               'ì
    MapCharacter(&HED, 176)                               'í
    MapCharacter(&HEE, 177)                               'î
    MapCharacter(&HEF, 178)                               'ï
    MapCharacter(&HF1, 179)                               'ñ
    MapCharacter(&HF2, 180)                               'ò
    MapCharacter(&HF3, 181)                               'ó
    MapCharacter(&HF4, 182)                               'ô
    MapCharacter(&HF5, 183)                               'õ
    MapCharacter(&HF6, 184)                               'ö
    MapCharacter(&HF8, 185)                               'ø
    MapCharacter(&HF9, 186)                               'ù
    MapCharacter(&HFA, 187)                               'ú
    MapCharacter(&HFB, 188)                               'û
    MapCharacter(&HFC, 189)                               'ü
    MapCharacter(&HFD, 190)                               'ý
    MapCharacter(&HFF, 191)                               'ÿ
    MapCharacter(&H104, 192)                              'Ą
    MapCharacter(&H105, 193)                              'ą
    MapCharacter(&H106, 194)                              'Ć
    MapCharacter(&H107, 195)                              'ć
    MapCharacter(&H10C, 196)                              'Č
    MapCharacter(&H10D, 197)                              'č
    MapCharacter(&H10E, 198)                              'Ď
    MapCharacter(&H10F, 199)                              'ď
    MapCharacter(&H118, 200)                              'Ę
    MapCharacter(&H119, 201)                              'ę
    MapCharacter(&H11A, 202)                              'Ě
    MapCharacter(&H11B, 203)                              'ě
    MapCharacter(&H141, 204)                              'Ł
    MapCharacter(&H142, 205)                              'ł
    MapCharacter(&H143, 206)                              'Ń
    MapCharacter(&H144, 207)                              'ń
    MapCharacter(&H147, 208)                              'Ň
    MapCharacter(&H148, 209)                              'ň
    MapCharacter(&H150, 210)                              'Ő
    MapCharacter(&H151, 211)                              'ő
    MapCharacter(&H152, 212)                              'Œ
    MapCharacter(&H153, 213)                              'œ
    MapCharacter(&H158, 214)                              'Ř
    MapCharacter(&H159, 215)                              'ř
    MapCharacter(&H15A, 216)                              'Ś
    MapCharacter(&H15B, 217)                              'ś
    MapCharacter(&H160, 218)                              'Š
    MapCharacter(&H161, 219)                              'š
    MapCharacter(&H164, 220)                              'Ť
    MapCharacter(&H165, 221)                              'ť
    MapCharacter(&H16E, 222)                              'Ů
    MapCharacter(&H16F, 223)                              'ů
    MapCharacter(&H170, 224)                              'Ű
    MapCharacter(&H171, 225)                              'ű
    MapCharacter(&H178, 226)                              'Ÿ
    MapCharacter(&H179, 227)                              'Ź
    MapCharacter(&H17A, 228)                              'ź
    MapCharacter(&H17B, 229)                              'Ż
    MapCharacter(&H17C, 230)                              'ż
    MapCharacter(&H17D, 231)                              'Ž
    MapCharacter(&H17E, 232)                              'ž


    '-----------------------------------------------------
    '  - map the Russian-specific NXT characters
    '-----------------------------------------------------
    MapCharacter(&H410, 65, True)        'A
    MapCharacterUpOnly(&H45, 233)        'E
    MapCharacter(&H413, 234)       'г
    MapCharacter(&H414, 235)       'д
    MapCharacter(&H415, 69, True)        'E
    ' Overrides slot 145 in the Russian array only; the Russian lookup keeps both U+00CB and
    ' U+0401 pointing at 145.
    MapCharacter(&H401, 145, True)        'Ë
    MapCharacter(&H416, 236)       'ж
    MapCharacter(&H417, 51, True)        '3
    MapCharacter(&H418, 237)       'и
    MapCharacter(&H419, 238)       'й
    MapCharacter(&H41A, 239)       'к
    MapCharacter(&H41B, 240)       'л
    MapCharacter(&H41C, 77, True)        'M
    MapCharacter(&H41D, 72, True)        'H
    MapCharacter(&H41E, 79, True)        'O
    MapCharacter(&H41F, 241)       'п
    MapCharacter(&H420, 80, True)        'P
    MapCharacter(&H421, 67, True)        'C
    MapCharacter(&H422, 84, True)        'T
    MapCharacter(&H423, 242)       'у
    MapCharacter(&H424, 243)       'ф
    MapCharacter(&H425, 88, True)        'X
    MapCharacter(&H426, 244)       'ц
    MapCharacter(&H427, 245)       'ч
    MapCharacter(&H428, 246)       'ш
    MapCharacter(&H429, 247)       'щ
    MapCharacter(&H42A, 248)       'ъ
    MapCharacter(&H42B, 249)       'ы
    MapCharacter(&H42C, 250)       'ь
    MapCharacter(&H42D, 251)       'э
    MapCharacter(&H42E, 252)       'ю
    MapCharacter(&H42F, 253)       'я
    MapCharacter(&H430, 97, True)        'a
    MapCharacter(&H431, 254)       'б
    MapCharacter(&H432, 255)       'в
    MapCharacter(&H433, 8, False)
    MapCharacter(&H434, 9, False)
    MapCharacter(&H435, 101, True)        'e
    MapCharacter(&H451, 174, True)       'ë
    MapCharacter(&H436, 10, False)
    MapCharacter(&H437, 11, False)
    MapCharacter(&H438, 12, False)
    MapCharacter(&H439, 13, False)
    MapCharacter(&H43A, 14, False)
    MapCharacter(&H43B, 15, False)
    MapCharacter(&H43C, 16, False)
    MapCharacter(&H43D, 17, False)
    MapCharacter(&H43E, 111, True)        'о
    MapCharacter(&H43F, 18, False)
    MapCharacter(&H440, 112, True)        'p
    MapCharacter(&H441, 99, True)        'c
    MapCharacter(&H442, 19, False)
    MapCharacter(&H443, 121, True)        'y
    MapCharacter(&H444, 20, False)
    MapCharacter(&H445, 120, True)        'x
    MapCharacter(&H446, 21, False)
    MapCharacter(&H447, 22, False)
    MapCharacter(&H448, 23, False)
    MapCharacter(&H449, 24, False)
    MapCharacter(&H44A, 25, False)
    MapCharacter(&H44B, 26, False)
    MapCharacter(&H44C, 27, False)
    MapCharacter(&H44D, 29, False)
    MapCharacter(&H44E, 30, False)
    MapCharacter(&H44F, 31, False)

End Sub

''' <summary>
''' Decodes iLength bytes starting at iStart by indexing oMap with each byte value, so bData must
''' hold at least iStart + iLength bytes. Example: bytes 72 and 105 through caNXTMap give "Hi". A
''' length of 0 yields an empty string.
''' </summary>
Public Function BuildString(ByVal bData() As Byte, ByVal oMap() As Char, ByVal iStart As Integer, ByVal iLength As Integer) As String
    Dim cResult(iLength - 1) As Char
    Dim iCnt As Integer

    For iCnt = 0 To iLength - 1
        cResult(iCnt) = oMap(bData(iStart + iCnt))
    Next iCnt

    Return New String(cResult)
End Function

''' <summary>
''' Encodes each character through oLookup first. Otherwise codes below 32 become a space, codes 32
''' to 125 keep their own value, and anything else stays 0. The array is one byte longer than the
''' string, and its last byte stays 0. Example: "é~" with the default lookup gives 172, 0, 0.
''' </summary>
Public Function BuildStringDown(ByVal sData As String, ByVal oLookup As SortedList(Of Char, Byte)) As Byte()
    Dim iCnt As Integer
    Dim cFoundChr As Char
    Dim bResult(sData.Length) As Byte

    For iCnt = 0 To sData.Length - 1
        cFoundChr = sData.Chars(iCnt)
        If oLookup.ContainsKey(cFoundChr) Then
            bResult(iCnt) = oLookup.Item(cFoundChr)
        Else
            Select Case AscW(cFoundChr)
                Case Is < 32
                    bResult(iCnt) = 32
                Case Is < 126
                    bResult(iCnt) = AscW(cFoundChr)
            End Select
        End If
    Next iCnt

    Return bResult
End Function


End Module
