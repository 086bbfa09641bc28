' Shared helpers for the participant editor: loading participant lists from disk, checking the
' editor's grid, and small string tests. The grid functions work through the module-level
' g_oParticipantEditor and skip their grid work while it is Nothing, so it must be set before they
' can do anything. LoadParticipantList reads the whole file through LoadFile first and then parses
' that text in the way its extension selects.
Option Explicit On

Module Common

    'define the global application object
    Friend g_oParticipantEditor As TTParticipantEditor

    ''' <summary>
    ''' These are compared against the upper-cased column Name, so a column named colVoting Weight
    ''' becomes COLVOTING WEIGHT and matches; the values must stay upper case for the Select Case to
    ''' match.
    ''' </summary>
    Public Const kDeviceIDColName As String = "COLDEVICE ID(S)"
    Public Const kFirstNameColName As String = "COLFIRST NAME"
    Public Const kLastNameColName As String = "COLLAST NAME"
    Public Const kUserIDColName As String = "COLUSER ID"
    Public Const kVotingWeightColName As String = "COLVOTING WEIGHT"
    Public Const kInitialPointsColName As String = "COLINITIAL POINTS"

    ''' <summary>
    ''' The extension check is case-sensitive, and any other extension returns a new, empty list.
    ''' A file that cannot be read returns Nothing, after LoadFile has shown its message.
    ''' </summary>
    Public Function LoadParticipantList(ByVal sFile As String) As Lorvonia.TTSessionLibrary.TTParticipantList

        Dim oParticipantList As New Lorvonia.TTSessionLibrary.TTParticipantList
        Dim sFileContent As String = ""
        Dim oReader As System.Xml.XmlReader
        Dim oTPZReader As Lorvonia.TTCore.TTImport.TTImportTPZ
        Dim oDoc As System.Xml.XmlDocument

        'Load this into a string for safety
        If LoadFile(sFile, sFileContent) = False Then Return Nothing

        If sFile.EndsWith(".tplx") = True Then

            'Load the file
            oReader = System.Xml.XmlReader.Create(New System.IO.StringReader(sFileContent))
            ' Parses the in-memory text, passing participantlist as the element name; the .tptx
            ' branch below does the same.
            Call oParticipantList.Load(oReader, "participantlist")

        ElseIf sFile.EndsWith(".tpl") = True Then

            'Convert the legacy file
            oTPZReader = New Lorvonia.TTCore.TTImport.TTImportTPZ
            oDoc = New System.Xml.XmlDocument
            ' Clearing the resolver stops LoadXml from fetching any external DTD or entity the
            ' legacy document refers to.
            oDoc.XmlResolver = Nothing
            Call oDoc.LoadXml(sFileContent)
            ' The importer's result replaces the empty list created at the top.
            oParticipantList = oTPZReader.LoadParticipantList(oDoc)

        ElseIf sFile.EndsWith(".tptx") = True Then

            'Load the file
            oReader = System.Xml.XmlReader.Create(New System.IO.StringReader(sFileContent))
            Call oParticipantList.Load(oReader, "participantlist")

        End If

        Return oParticipantList

    End Function

    Public Function LoadFile(ByVal fileName As String, ByRef fileContent As String) As Boolean
        ' Text is appended to whatever the caller passes in, so pass an empty string to get only
        ' the file's content; Nothing is first turned into an empty string.
        If IsNothing(fileContent) = True Then
            fileContent = ""
        End If
        Dim reader As System.IO.StreamReader = Nothing
        Try
            reader = New System.IO.StreamReader(fileName)
            fileContent = fileContent & reader.ReadToEnd()
            LoadFile = True
        Catch ex As Exception
            ' Any exception, not only a file held by another program, shows this message and
            ' returns False.
            Call CYVIRO.DradaVan.ShowForm("The file may be in use by another application. Please close the file and try again.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            Return False
        Finally
            ' Closing in Finally releases the file whether or not the read succeeded.
            If IsNothing(reader) = False Then reader.Close()
        End Try
    End Function

    Public Function ValidateGrid() As Boolean

        Dim iVoteWeightColNum As Integer = -1
        Dim iInitialPointsColNum As Integer = -1
        Dim iColIndex As Integer, iRowIndex As Integer

        If g_oParticipantEditor IsNot Nothing Then
            'Check the following:
            '1. Duplicate names for the various special 
            '2. Invalid Voting weights/initial points
            For iColIndex = 0 To g_oParticipantEditor.TtDataGridView1.ColumnCount - 1
                ' Only the Name property is matched here, not the header text that ColumnExists
                ' compares.
                Select Case g_oParticipantEditor.TtDataGridView1.Columns(iColIndex).Name.ToUpper
                    Case kDeviceIDColName
                        'Call this with the value 'False' because we want to check for device ID name duplicates in all cases
                        Call g_oParticipantEditor.HasDuplicateIDsColumn(iColIndex, False)
                    Case kVotingWeightColName
                        ' If several columns share this name, the last index seen is the one
                        ' validated.
                        iVoteWeightColNum = iColIndex
                    Case kInitialPointsColName
                        iInitialPointsColNum = iColIndex
                End Select
            Next iColIndex

            ' Rows are walked only when at least one of the two numeric columns exists, and each
            ' row is passed to the editor's check for that column.
            If iVoteWeightColNum <> -1 OrElse iInitialPointsColNum <> -1 Then
                For iRowIndex = 0 To g_oParticipantEditor.TtDataGridView1.RowCount - 1
                    If iVoteWeightColNum <> -1 Then g_oParticipantEditor.HasInvalidVoteWeight(iVoteWeightColNum, iRowIndex)
                    If iInitialPointsColNum <> -1 Then g_oParticipantEditor.HasInvalidInitialPoints(iInitialPointsColNum, iRowIndex)
                Next iRowIndex
            End If

        End If

        ' Returns True whenever it finishes; the outcome of the editor's checks does not change
        ' this value.
        Return True

    End Function

    Public Function ColumnExists(ByVal sColName As String) As Boolean

        Dim iColIndex As Integer
        Dim oCurColState As TTParticipantEditor.GroupColumnState

        ' With no match, or no editor, the function ends without a Return and so yields the
        ' default False.
        If g_oParticipantEditor IsNot Nothing Then
            For iColIndex = 0 To g_oParticipantEditor.TtDataGridView1.ColumnCount - 1
                ' The test is on the exact type, so only plain combo box columns take their name
                ' from the GroupColumnState in Tag.
                If g_oParticipantEditor.TtDataGridView1.Columns(iColIndex).GetType Is GetType(System.Windows.Forms.DataGridViewComboBoxColumn) Then
                    oCurColState = CType(g_oParticipantEditor.TtDataGridView1.Columns(iColIndex).Tag, TTParticipantEditor.GroupColumnState)
                    If oCurColState IsNot Nothing Then
                        ' Only the argument is trimmed: a request for " group " matches a header
                        ' Group, but a header with its own surrounding spaces never matches.
                        If Trim(sColName.ToUpper) = oCurColState.HeaderName.ToUpper Then
                            Return True
                        End If
                    End If
                Else
                    If Trim(sColName.ToUpper) = g_oParticipantEditor.TtDataGridView1.Columns(iColIndex).HeaderText.ToUpper Then
                        Return True
                    End If
                End If
            Next

        End If

    End Function

    Public Sub RemoveControlChars(ByRef CurString As String)
        ' Carriage returns and line feeds are each removed on their own first, so text such as A,
        ' CrLf, B becomes AB before the CrLf pass runs.
        CurString = Replace(CurString, Chr(13), "")     ' Carriage Return
        CurString = Replace(CurString, Chr(10), "")     ' Line Feed
        CurString = Replace(CurString, Chr(13) & Chr(10), "") ' CrLf
        CurString = Replace(CurString, Chr(9), "")      ' Tab
        CurString = Replace(CurString, Chr(11), "") 'Vertical Tab
    End Sub

    Public Function FilenameHasInvalidChars(ByVal CurString As String) As Boolean
        ' Directory separators are among the platform's invalid file name characters, so a full
        ' path counts as invalid; pass only the name.
        If CurString.IndexOfAny(IO.Path.GetInvalidFileNameChars) = -1 Then
            Return False
        Else
            Return True
        End If
    End Function

End Module
