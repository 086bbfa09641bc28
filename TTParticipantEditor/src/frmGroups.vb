''' <summary>
''' Dialog for defining a group: a name, a team/competition flag and a list of option strings with
''' no case-insensitive repeats among those added here. Callers set HeaderName, IsTeam and Options
''' before showing it, since the Load handler copies them into the text box, check box and list box
''' only once. On OK the validated controls are written back to the same fields and DialogResult
''' becomes OK, so the caller reads the properties afterward. Options is shared by reference, so the
''' caller's list is cleared and refilled in place.
''' </summary>
Public Class frmGroups

#Region " Properties "

    Private _IsTeam As Boolean
    Private _HeaderName As String
    Private _Options As New List(Of String)

    ''' <summary>
    ''' Defaults to True, so OK rejects a name for which Common.ColumnExists returns true; setting
    ''' it False skips that test.
    ''' </summary>
    Private _CheckIfExists As Boolean = True

    Public Property HeaderName() As String
        Get
            Return _HeaderName
        End Get
        Set(ByVal value As String)
            _HeaderName = value
        End Set
    End Property

    Public Property Options() As List(Of String)
        Get
            Return _Options
        End Get
        Set(ByVal value As List(Of String))
            _Options = value
        End Set
    End Property

    Public Property IsTeam() As Boolean
        Get
            Return _IsTeam
        End Get
        Set(ByVal value As Boolean)
            _IsTeam = value
        End Set
    End Property

    ''' <summary>
    ''' Typed as Object but stored as Boolean: the setter runs CBool, so True, "True" or a nonzero
    ''' number all work, while a value CBool cannot convert throws an InvalidCastException.
    ''' </summary>
    Public Property CheckIfExists() As Object
        Get
            Return _CheckIfExists
        End Get
        Set(ByVal value As Object)
            _CheckIfExists = CBool(value)
        End Set
    End Property

#End Region

#Region " Constructors + Loading "

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frmGroups_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If _HeaderName IsNot Nothing Then
            txtGroupName.Text = _HeaderName
        End If

        If IsTeam = True Then
            cbxCompetition.Checked = True
        Else
            cbxCompetition.Checked = False
        End If

        ' Items are added as given, untrimmed, so AddOption's duplicate test compares new trimmed
        ' text against them unchanged.
        If _Options.Count > 0 Then
            Dim i As Integer
            For i = 0 To _Options.Count - 1
                lbxGroups.Items.Add(_Options(i))
            Next
        End If
    End Sub

#End Region

#Region " Event Handlers "

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Trim(txtGroupName.Text) <> "" Then
            If lbxGroups.Items.Count <> 0 Then
                ' Assigned before the column test, so even when that test fails, HeaderName
                ' already holds the new trimmed name.
                _HeaderName = Trim(txtGroupName.Text)
                ' Checks run in order: blank name, empty list, then this existing-column test;
                ' each failure returns without setting DialogResult to OK.
                If _CheckIfExists AndAlso Common.ColumnExists(_HeaderName) Then
                    CYVIRO.DradaVan.ShowForm("Column already exists", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
                    Exit Sub
                End If

                ' Clearing mutates the list the caller passed through Options, which is then
                ' refilled in list-box order.
                _Options.Clear()
                Dim i As Integer
                For i = 0 To lbxGroups.Items.Count - 1
                    _Options.Add(lbxGroups.Items(i).ToString)
                Next

                If cbxCompetition.Checked = True Then
                    IsTeam = True
                Else
                    IsTeam = False
                End If
                DialogResult = Windows.Forms.DialogResult.OK
            Else
                CYVIRO.DradaVan.ShowForm("Please enter at least one option", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
                txtGroupName.SelectAll()
                Exit Sub
            End If
        Else
            CYVIRO.DradaVan.ShowForm("Please enter a group name", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            txtGroupName.SelectAll()
            Exit Sub
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        AddOption()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        RemoveOption()
    End Sub

    Private Sub txtGroupOptions_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtGroupOptions.KeyDown
        ' Keys.Return and Keys.Enter are the same key value; pressing it adds the option without
        ' clicking btnAdd.
        If e.KeyCode = Keys.Return OrElse e.KeyCode = Keys.Enter Then
            AddOption()
        End If
    End Sub

#End Region

#Region " Private Methods "

    Private Sub AddOption()
        If Trim(txtGroupOptions.Text) <> "" Then
            Dim i As Integer
            For i = 0 To lbxGroups.Items.Count - 1
                ' Case-insensitive: with "Red" listed, typing " red " trims to "red", upper-cases
                ' to "RED" and matches, so nothing is added.
                If Trim(txtGroupOptions.Text).ToUpper = lbxGroups.Items(i).ToString.ToUpper Then
                    CYVIRO.DradaVan.ShowForm("Option already exists.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
                    Exit Sub
                End If
            Next

            lbxGroups.Items.Add(Trim(txtGroupOptions.Text))
            ' Emptying the box after a successful add readies it for the next option; blank input
            ' skips the whole method.
            txtGroupOptions.Text = ""
            txtGroupOptions.SelectAll()
        End If
    End Sub

    Private Sub RemoveOption()
        Dim i As Integer
        For i = 0 To lbxGroups.SelectedItems.Count - 1
            lbxGroups.Items.Remove(lbxGroups.SelectedItems(i))
        Next
    End Sub

#End Region

End Class
