''' <summary>
''' Lets the user choose a column header name: the fixed "Voting Weight" or a custom typed name. The
''' caller sets HeaderName, and Load preselects the matching option. OK checks the choice and sets
''' DialogResult to OK only when it passes, so the caller can then read HeaderName. The radio
''' handlers keep at most one option checked and enable the text box only for the custom option.
''' </summary>
Public Class frmHeaderName
    Private _HeaderName As String
    Private _OriginalName As String
    Public Property HeaderName() As String
        Get
            Return _HeaderName
        End Get
        Set(ByVal value As String)
            _HeaderName = value
        End Set
    End Property


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub frmHeaderName_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Keeps the starting name so that confirming an unchanged name is not reported as a
        ' duplicate.
        _OriginalName = _HeaderName
        ' With a Nothing name, neither option is checked, so OK keeps asking for a name until one
        ' is chosen.
        If _HeaderName IsNot Nothing Then
            If _HeaderName = "Voting Weight" Then
                rdoVotingWeight.Checked = True
            ElseIf _HeaderName = "" Then
                rdoCustom.Checked = True
            Else
                txtName.Text = _HeaderName
                rdoCustom.Checked = True
            End If
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' If neither option is checked, the user is asked for a name and the form stays open.
        If rdoVotingWeight.Checked Then
            _HeaderName = "Voting Weight"
        ElseIf rdoCustom.Checked Then
            ' A name of only spaces counts as empty, and " Age " is stored as "Age".
            If Trim(txtName.Text) <> "" Then
                _HeaderName = Trim(txtName.Text)
            Else
                CYVIRO.DradaVan.ShowForm("Please enter a name", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
                Exit Sub
            End If
        Else
            CYVIRO.DradaVan.ShowForm("Please enter a name", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            Exit Sub
        End If
        'first look and see if a column with that name already exists
        If _HeaderName <> _OriginalName AndAlso Common.ColumnExists(_HeaderName) = True Then CYVIRO.DradaVan.ShowForm("Header already exists", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK") : Exit Sub
        ' The duplicate check is skipped when the name is unchanged. Setting DialogResult closes a
        ' form that was shown modally.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txtName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtName.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Enter Then
            ' Pressing Enter in the text box runs the same checks as clicking OK.
            btnOK_Click(Me, New EventArgs)
        End If
    End Sub

    Private Sub rdoVotingWeight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoVotingWeight.CheckedChanged
        If rdoVotingWeight.Checked Then rdoCustom.Checked = False : txtName.Enabled = False
    End Sub

    Private Sub rdoCustom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoCustom.CheckedChanged
        If rdoCustom.Checked Then rdoVotingWeight.Checked = False : txtName.Enabled = True : txtName.Focus() : txtName.SelectAll()
    End Sub
End Class
