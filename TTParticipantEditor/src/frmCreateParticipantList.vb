''' <summary>
''' Dialog for starting a participant list, either by typing a new name or by choosing the LMS
''' option. The constructor makes Cancel the default result and selects the create-new option, and
''' Load fills in a timestamped name. When creating new, OK checks the trimmed name: it must be
''' non-empty, contain no invalid characters and not already exist in the repository. Only then does
''' it fill ParticipantListName and DefaultNumParticipants and set the result to OK. Callers read
''' those two properties after an OK result.
''' </summary>
Public Class frmCreateParticipantList
    Public Property DefaultNumParticipants() As Integer
    Public Property ParticipantListName() As String

    Public Sub New()
        InitializeComponent()

        ' Cancel is the default, so closing the dialog any other way never reports success.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        rdoCreateNew.Checked = True
    End Sub

    Private Sub frmCreateParticipantList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The date and time separators "/" and ":" become "-" because they are not allowed in file
        ' names.
        txtName.Text = "New List " & Now.ToShortDateString.Replace("/", "-") & " " & Now.ToShortTimeString.Replace(":", "-")

        txtName.SelectAll()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If rdoCreateNew.Checked = True Then

            ' Each failed check shows a message and exits while DialogResult is still Cancel.
            If Trim(txtName.Text) = "" Then
                CYVIRO.DradaVan.ShowForm("Name is a required field.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
                Exit Sub
            End If

            If Common.FilenameHasInvalidChars(txtName.Text) Then
                CYVIRO.DradaVan.ShowForm("Name contains invalid characters.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
                Exit Sub
            End If

            ' The name is trimmed before the duplicate lookup, so surrounding spaces cannot make
            ' an existing name look new.
            Me.ParticipantListName = Trim(txtName.Text)

            If Lorvonia.Repository.Repository.CourseNameExists(Me.ParticipantListName) Then
                CYVIRO.DradaVan.ShowForm("A participant list with that name already exists.  Please choose a different name.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
                Exit Sub
            End If

            Me.DefaultNumParticipants = 1
            Me.DialogResult = Windows.Forms.DialogResult.OK
        ElseIf rdoLMS.Checked Then
            Me.DialogResult = Windows.Forms.DialogResult.OK

        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txtName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub

    Private Sub nudNumParticipants_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Enter runs the same validation as clicking OK.
        If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Return Then
            btnOK_Click(Me, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Only a typed name needs the name field, so it is disabled for the LMS option.
    ''' </summary>
    Private Sub rdoLMS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoLMS.CheckedChanged
        lblName.Enabled = False
        txtName.Enabled = False
    End Sub

    Private Sub rdoCreateNew_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoCreateNew.CheckedChanged
        lblName.Enabled = True
        txtName.Enabled = True
    End Sub
End Class
