Imports Lorvonia.Repository
Imports Lorvonia.TTSessionLibrary
Public Class frmParticipantList
    Private _ParticipantList As TTParticipantList
#Region "Methods"
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Centering.CenterToPowerPoint(Me)
    End Sub
#End Region

#Region " Properties "

    Public ReadOnly Property ParticipantList() As Lorvonia.TTSessionLibrary.TTParticipantList
        Get
            Return _ParticipantList
        End Get
    End Property
    Public Shared Function Display(ByVal oCurrent As TTParticipantList) As TTParticipantList
        Dim f As New frmParticipantList()
        Dim oItem As System.Collections.DictionaryEntry
        Dim nIndex As Integer = -1
        Dim aryList As New Generic.List(Of Collections.DictionaryEntry)
        For Site As Integer = 0 To Lorvonia.Repository.Repository.CourseCount - 1
            oItem = New Collections.DictionaryEntry(Lorvonia.Repository.Repository.Course(Site).CourseID, Lorvonia.Repository.Repository.Course(Site))
            aryList.Add(oItem)

            If oCurrent IsNot Nothing AndAlso Lorvonia.Repository.Repository.Course(Site).CourseID = oCurrent.GUID Then
                nIndex = Site
            End If
        Next
        If oCurrent IsNot Nothing AndAlso nIndex = -1 Then
            ' When no course matches the current list, an extra entry is appended whose Value is the
            ' current list's name, not a TTCourse. The cast at OK then yields Nothing, so no master
            ' roster is taken from it and the current list is kept.
            oItem = New Collections.DictionaryEntry(oCurrent.GUID, oCurrent.Name)
            aryList.Add(oItem)
            f._ParticipantList = oCurrent
            nIndex = aryList.Count - 1
        End If
        f.cboCourse.DataSource = aryList
        ' An index of -1 leaves nothing selected when no list is current.
        f.cboCourse.SelectedIndex = nIndex
        f.cboCourse.DisplayMember = "Value"

        If f.ShowDialog = DialogResult.OK Then
            Return f.ParticipantList
        Else
            Return oCurrent
        End If
    End Function
#End Region


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' No ValueMember is set, so SelectedValue is the whole DictionaryEntry. With nothing
        ' selected, the cast gives an empty entry and the list is left unset.
        Dim oCourse As TTCourse = TryCast(CType(Me.cboCourse.SelectedValue, Collections.DictionaryEntry).Value, TTCourse)
        If oCourse IsNot Nothing Then
            Me._ParticipantList = oCourse.MasterList
        End If
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Open the Dialog
        If Me.dlgOpenPList.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim tblPList As New Lorvonia.TTSessionLibrary.TTParticipantList
            Dim xmlFile As Xml.XmlReader
            Dim xmlString As String = ""
            Dim sr As IO.StreamReader = Nothing
            Try
                sr = New System.IO.StreamReader(Me.dlgOpenPList.FileName)
                xmlString &= sr.ReadToEnd()
            Catch ex As Exception
                ' Failed to load in the file
                MsgBox("Failed to load file: " & ex.Message, MsgBoxStyle.Critical, "Error")
                Return
            Finally
                If Not IsNothing(sr) Then
                    sr.Close()
                End If
            End Try
            ' Only ".tplx" is parsed as XML, in any letter case. Other files leave the list as it
            ' was and keep the dialog open.
            If dlgOpenPList.FileName.EndsWith(".tplx", System.StringComparison.OrdinalIgnoreCase) Then
                xmlFile = Xml.XmlReader.Create(New IO.StringReader(xmlString))
                tblPList.Load(xmlFile, "participantlist")
                Me._ParticipantList = tblPList
            Else
                MsgBox("Failed to load file: " & dlgOpenPList.FileName, MsgBoxStyle.Critical, "Error")
                Return
            End If
            ' This returns OK once a list has been loaded.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
End Class
