''' <summary>
''' A dialog that makes the user enter a four-digit code, one digit per combo box, and compares it
''' with the code held by the TTPresenterWare object. Key, KeyUp and selection events on the four
''' boxes all go to ValidateCode, which compares the digits, enables Accept only on a full match and
''' moves focus to the next box. Accept marks the client authenticated. Any other close, whether by
''' Deny or the window's close box, leaves m_bAuthenticated False, so FormClosing marks the client
''' unauthenticated and disconnects.
''' </summary>
Public Class frmAuthentication
    ''' <summary>
    ''' Expected digits, one per box, taken by Val from the first four characters of
    ''' AuthenticationCode; a non-digit character becomes 0.
    ''' </summary>
    Private m_sAuthentication(3) As Integer
    ''' <summary>
    ''' Set True only by Accept; FormClosing reads it to decide whether to disconnect.
    ''' </summary>
    Private m_bAuthenticated As Boolean = False
    Private oPresenterWare As TTPresenterWare

    Public Sub New(ByRef PresenterWare As TTPresenterWare)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim x As Integer

        oPresenterWare = PresenterWare

        For x = 0 To 9
            cmbCode1.Items.Add(x)
            cmbCode2.Items.Add(x)
            cmbCode3.Items.Add(x)
            cmbCode4.Items.Add(x)
        Next

        ' AuthenticationCode needs at least four characters, otherwise Chars throws; for example
        ' "4071" gives 4, 0, 7, 1.
        m_sAuthentication(0) = Val(oPresenterWare.AuthenticationCode.Chars(0))
        m_sAuthentication(1) = Val(oPresenterWare.AuthenticationCode.Chars(1))
        m_sAuthentication(2) = Val(oPresenterWare.AuthenticationCode.Chars(2))
        m_sAuthentication(3) = Val(oPresenterWare.AuthenticationCode.Chars(3))
    End Sub

    Private Sub frmAuthentication_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.cmbCode1.Select()
    End Sub

    Private Sub btnDeny_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeny.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
        m_bAuthenticated = False
        Me.Close()
    End Sub

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        ' Set before Close so FormClosing, which runs during Close, skips the disconnect.
        m_bAuthenticated = True
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        oPresenterWare.oClient.Authenticated = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' SenderName is the name of the box just edited; returns True only when all four boxes match,
    ''' and otherwise moves focus to the next box or to Deny after the fourth.
    ''' </summary>
    Private Function ValidateCode(ByVal SenderName As String) As Boolean
        ValidateCode = False

        ' If any box is empty, nothing is compared and Accept keeps whatever state it already had.
        If Not (cmbCode1.Text <> "") OrElse Not (cmbCode2.Text <> "") OrElse Not (cmbCode3.Text <> "") OrElse Not (cmbCode4.Text <> "") Then
            Select Case SenderName.ToUpper
                Case "CMBCODE1"
                    cmbCode2.Focus()
                Case "CMBCODE2"
                    cmbCode3.Focus()
                Case "CMBCODE3"
                    cmbCode4.Focus()
                Case "CMBCODE4"
                    btnDeny.Focus()
            End Select
            Exit Function
        End If

        If Val(cmbCode1.Text) = Val(m_sAuthentication(0)) AndAlso Val(cmbCode2.Text) = Val(m_sAuthentication(1)) AndAlso Val(cmbCode3.Text) = Val(m_sAuthentication(2)) AndAlso Val(cmbCode4.Text) = Val(m_sAuthentication(3)) Then
            btnAccept.Enabled = True
            btnAccept.TabStop = True
            btnAccept.Focus()
            ValidateCode = True
        Else
            ' On a mismatch, Accept is also taken out of the tab order so Tab skips it.
            btnAccept.TabStop = False
            btnAccept.Enabled = False

            Select Case SenderName.ToUpper
                Case "CMBCODE1"
                    cmbCode2.Focus()
                Case "CMBCODE2"
                    cmbCode3.Focus()
                Case "CMBCODE3"
                    cmbCode4.Focus()
                Case "CMBCODE4"
                    btnDeny.Focus()
            End Select
        End If
    End Function

    Private Sub frmAuthentication_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs for every close, so both Deny and the window's close box end here.
        If Not m_bAuthenticated Then
            oPresenterWare.oClient.Authenticated = False
            oPresenterWare.Disconnect()
        End If
    End Sub

    Private Sub cmbCode1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbCode1.KeyPress, cmbCode2.KeyPress, cmbCode3.KeyPress, cmbCode4.KeyPress
        ' Every non-digit key is swallowed, Backspace included, so boxes only gain digits by
        ' typing.
        If Not Char.IsNumber(e.KeyChar) Then e.Handled = True
    End Sub

    Private Sub cmbCode1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbCode1.KeyUp, cmbCode2.KeyUp, cmbCode3.KeyUp, cmbCode4.KeyUp
        ' On Tab, the focused box's whole text is selected so the next digit typed replaces it.
        If e.KeyCode = Keys.Tab Then
            sender.selectall()
            Exit Sub
        End If

        ' Top-row and numeric-keypad digits both trigger validation.
        If e.KeyValue >= Keys.D0 AndAlso e.KeyValue <= Keys.D9 Then
            ValidateCode(sender.name.ToString)
        ElseIf e.KeyValue >= Keys.NumPad0 AndAlso e.KeyValue <= Keys.NumPad9 Then
            ValidateCode(sender.name.ToString)
        End If
    End Sub

    Private Sub cmbCode1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCode1.SelectedIndexChanged, cmbCode2.SelectedIndexChanged, cmbCode3.SelectedIndexChanged, cmbCode4.SelectedIndexChanged
        ' Picking a digit from the drop-down list validates the same way as typing it.
        ValidateCode(sender.name.ToString)
    End Sub
End Class
