Option Strict Off
Option Explicit On

Imports System.Globalization
Imports System.IO
Imports System.Xml

''' <summary>
''' A downloaded state standards set and the date the server gave for it when it was downloaded.
''' </summary>
Public Class Standard
    ''' <summary>
    ''' Stored upper case by LoadStandardsXML, which also drops any entry whose code is empty, so a
    ''' loaded entry never has an empty code.
    ''' </summary>
    Public StateCode As String = ""
    ''' <summary>
    ''' Written with the round-trip "o" format and read back with RoundtripKind, so a save and load
    ''' keep both the value and its UTC or local kind.
    ''' </summary>
    Public UpdateDate As Date
End Class

''' <summary>
''' The standards settings: the state, topic, subject and grade last chosen, the update preferences and the
''' downloaded sets, kept in Common.g_StandardsSettingsFile as
''' standards/settings/(defaultstate|defaulttopic|defaultsubject|defaultgrade|promptforupdate|autoupdate) and
''' standards/standardslist/standard/(statecode|updatedate).
''' </summary>
Module Standards
    ''' <summary>
    ''' These four hold the last choices; LoadStandardsXML passes each current value as the default,
    ''' so an element missing from the file leaves that value unchanged.
    ''' </summary>
    Public g_DefaultStandardState As String = ""
    Public g_DefaultStandardTopic As String = ""
    Public g_DefaultStandardSubject As String = ""
    Public g_DefaultStandardGrade As String = ""
    ''' <summary>
    ''' Both flags are saved as Boolean.ToString text ("True" or "False") and read back with CBool.
    ''' </summary>
    Public g_PromptForStandardUpdate As Boolean = True
    Public g_AutomaticallyUpdateStandards As Boolean = False
    ''' <summary>
    ''' LoadStandardsXML replaces this list only after the file parses; a missing or unreadable file
    ''' leaves it untouched.
    ''' </summary>
    Public g_DownloadedStandards As New List(Of Standard)

    ''' <summary>Reads the settings file; without one (or with an unreadable one) the values stay as they are.</summary>
    Public Sub LoadStandardsXML()
        ' Without a file every setting keeps its current value, including the downloaded list.
        If Not File.Exists(g_StandardsSettingsFile) Then Exit Sub

        Dim xmlDoc As New XmlDocument
        ' With no resolver, external DTDs and entities in the file are not fetched.
        xmlDoc.XmlResolver = Nothing
        Try
            xmlDoc.Load(g_StandardsSettingsFile)
        Catch ex As Exception
            ' Exiting here, before any assignment, means a file that fails to parse changes
            ' nothing.
            Exit Sub
        End Try

        ' Item returns the first child element of the root with this name; the root's own name is
        ' not checked.
        Dim oSettings As XmlNode = xmlDoc.DocumentElement.Item(kSettings)
        If Not oSettings Is Nothing Then
            g_DefaultStandardState = NodeText(oSettings, kDefaultState, g_DefaultStandardState)
            g_DefaultStandardTopic = NodeText(oSettings, kDefaultTopic, g_DefaultStandardTopic)
            g_DefaultStandardSubject = NodeText(oSettings, kDefaultSubject, g_DefaultStandardSubject)
            g_DefaultStandardGrade = NodeText(oSettings, kDefaultGrade, g_DefaultStandardGrade)
            ' The current flag goes in as text, so a missing element goes through ToString and
            ' CBool and comes back the same.
            g_PromptForStandardUpdate = CBool(NodeText(oSettings, kPromptForUpdate, g_PromptForStandardUpdate.ToString))
            g_AutomaticallyUpdateStandards = CBool(NodeText(oSettings, kAutoUpdate, g_AutomaticallyUpdateStandards.ToString))
        End If

        ' Cleared only once the file has loaded, so each load replaces the list instead of
        ' appending, even when the file has no standardslist element.
        g_DownloadedStandards.Clear()
        Dim oList As XmlNode = xmlDoc.DocumentElement.Item(kStandardsList)
        If Not oList Is Nothing Then
            ' A plain name in SelectNodes matches only direct children of the list element with
            ' that name.
            For Each oNode As XmlNode In oList.SelectNodes(kStandard)
                Dim oStandard As New Standard
                ' Upper-cased so codes match whatever their case in the file; "ca" becomes "CA".
                oStandard.StateCode = NodeText(oNode, kStateCode, "").ToUpper
                ' A missing updatedate element gives the fixed fallback text shown here, so every
                ' loaded entry has a date.
                oStandard.UpdateDate = Date.Parse(NodeText(oNode, kUpdateDate, "2000-01-01"), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
                ' Entries without a state code are skipped, so they do not reach the list or the
                ' next save.
                If oStandard.StateCode <> "" Then g_DownloadedStandards.Add(oStandard)
            Next
        End If
    End Sub

    Public Sub WriteStandardsXML()
        ' Backslashes become the platform separator before the folder is taken, so
        ' GetDirectoryName still finds it where the separator is "/".
        Dim sFolder As String = Path.GetDirectoryName(g_StandardsSettingsFile.Replace("\"c, Path.DirectorySeparatorChar))
        ' An empty folder means a bare file name, which goes to the current directory, so nothing
        ' is created.
        If sFolder <> "" AndAlso Not Directory.Exists(sFolder) Then Directory.CreateDirectory(sFolder)

        Dim oSettings As New XmlWriterSettings
        oSettings.Indent = True
        ' The whole file is rewritten from the current globals each time, so LoadStandardsXML
        ' should have run first or saved values are lost.
        Using xWriter As XmlWriter = XmlWriter.Create(g_StandardsSettingsFile, oSettings)
            xWriter.WriteStartElement(kStandards)
            xWriter.WriteStartElement(kSettings)
            xWriter.WriteElementString(kDefaultState, g_DefaultStandardState)
            xWriter.WriteElementString(kDefaultTopic, g_DefaultStandardTopic)
            xWriter.WriteElementString(kDefaultSubject, g_DefaultStandardSubject)
            xWriter.WriteElementString(kDefaultGrade, g_DefaultStandardGrade)
            xWriter.WriteElementString(kPromptForUpdate, g_PromptForStandardUpdate.ToString)
            xWriter.WriteElementString(kAutoUpdate, g_AutomaticallyUpdateStandards.ToString)
            xWriter.WriteEndElement()
            xWriter.WriteStartElement(kStandardsList)
            For Each oStandard As Standard In g_DownloadedStandards
                xWriter.WriteStartElement(kStandard)
                xWriter.WriteElementString(kStateCode, oStandard.StateCode)
                ' Same "o" format that LoadStandardsXML parses with RoundtripKind.
                xWriter.WriteElementString(kUpdateDate, oStandard.UpdateDate.ToString("o", CultureInfo.InvariantCulture))
                xWriter.WriteEndElement()
            Next
            ' Closes the standards list; the next call closes the root element.
            xWriter.WriteEndElement()
            xWriter.WriteEndElement()
        End Using
    End Sub

    ''' <summary>The name of the state or country with this code (the names of frmStandardsSelection's boxes).</summary>
    Public Function StateNameFromAbbrev(ByVal sAbbrev As String) As String
        ' UCase makes the lookup ignore case; "tx" returns "Texas".
        Select Case UCase(sAbbrev)
            Case "CC" : Return "Common Core"
            Case "AL" : Return "Alabama"
            Case "AK" : Return "Alaska"
            Case "AZ" : Return "Arizona"
            Case "AR" : Return "Arkansas"
            Case "AU" : Return "Australia"
            Case "CA" : Return "California"
            Case "CN" : Return "Canada"
            Case "CO" : Return "Colorado"
            Case "CT" : Return "Connecticut"
            Case "DC" : Return "District Of Columbia"
            Case "DE" : Return "Delaware"
            Case "FL" : Return "Florida"
            Case "GA" : Return "Georgia"
            Case "HI" : Return "Hawaii"
            Case "ID" : Return "Idaho"
            Case "IL" : Return "Illinois"
            Case "IN" : Return "Indiana"
            Case "IE" : Return "Ireland"
            Case "KS" : Return "Kansas"
            Case "KY" : Return "Kentucky"
            Case "LA" : Return "Louisiana"
            Case "ME" : Return "Maine"
            Case "MD" : Return "Maryland"
            Case "MA" : Return "Massachusetts"
            Case "MI" : Return "Michigan"
            Case "MN" : Return "Minnesota"
            Case "MS" : Return "Mississippi"
            Case "MO" : Return "Missouri"
            Case "MT" : Return "Montana"
            Case "NE" : Return "Nebraska"
            Case "NV" : Return "Nevada"
            Case "NH" : Return "New Hampshire"
            Case "NJ" : Return "New Jersey"
            Case "NM" : Return "New Mexico"
            Case "NY" : Return "New York"
            Case "NC" : Return "North Carolina"
            Case "ND" : Return "North Dakota"
            Case "OH" : Return "Ohio"
            Case "OK" : Return "Oklahoma"
            Case "OR" : Return "Oregon"
            Case "PA" : Return "Pennsylvania"
            Case "RI" : Return "Rhode Island"
            Case "SC" : Return "South Carolina"
            Case "SD" : Return "South Dakota"
            Case "TN" : Return "Tennessee"
            Case "TX" : Return "Texas"
            Case "UK" : Return "United Kingdom"
            Case "UT" : Return "Utah"
            Case "VT" : Return "Vermont"
            Case "VA" : Return "Virginia"
            Case "WA" : Return "Washington"
            Case "WV" : Return "West Virginia"
            Case "WI" : Return "Wisconsin"
            Case "WY" : Return "Wyoming"
        End Select
        ' Unknown codes come back exactly as passed, not upper-cased; "xx" returns "xx".
        Return sAbbrev
    End Function

    Private Function NodeText(ByVal oParent As XmlNode, ByVal sName As String, ByVal sDefault As String) As String
        Dim oNode As XmlNode = oParent.Item(sName)
        ' Only an absent element gives the default; an element that is present but empty returns
        ' "".
        If oNode Is Nothing Then Return sDefault
        Return oNode.InnerText
    End Function
End Module
