Imports System.Windows.Forms.Design
Imports System.ComponentModel, System.ComponentModel.Design

''' <summary>
''' A text box that accepts only a limited set of characters.
''' </summary>
''' <remarks>If a disallowed character is pasted into the text
''' box, only the non-allowed characters are removed from the pasted string.</remarks>
Public Class TTRestrictedTextBox
    Inherits System.Windows.Forms.TextBox

    Private _ValidCharacters As String = ""

    <Description("Set the valid characters that can be typed or pasted into this textbox. If left blank, all characters will be accepted.")> _
    <DefaultValue("")> _
    <Category("Data")> _
    Public Property ValidCharacters() As String
        Get
            Return _ValidCharacters
        End Get
        Set(ByVal value As String)
            ' A new value checks the current text at once, while an unchanged value is
            ' skipped.
            If _ValidCharacters = value Then
                Return
            Else
                _ValidCharacters = value
                ValidateText()
            End If
        End Set
    End Property

    Private Sub TTRestrictedTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        ValidateText()
    End Sub

    Private Sub ValidateText()
        If _ValidCharacters = "" Then Exit Sub 'valid characters is an empty string, so don't validate anything

        ' The caret is saved first because assigning Text moves it.
        Dim chr As Char, strText As String = Me.Text, loc As Integer = Me.SelectionStart, diff As Integer = 0
        ' Loops over the original text while deleting from a copy. Each disallowed character
        ' removes its first remaining occurrence, so "a1a" with valid characters "1" ends as
        ' "1".
        For Each chr In Me.Text
            If Not _ValidCharacters.Contains(chr.ToString) Then
                'Found a character not allowed in the text, so it needs to be dumped
                'Matching is case-sensitive: if you want both cases, list both (e.g. 'A-Ca-c')
                strText = strText.Remove(strText.IndexOf(chr), 1)
                diff += 1 'count removed characters so the caret can be restored
            End If
        Next
        ' This assignment raises TextChanged again; that nested pass finds only allowed
        ' characters and removes nothing.
        Me.Text = strText
        ' With the caret at 5 and two characters removed, the caret returns to 3, and never
        ' below 0.
        If diff > 0 Then
            'The text was modified and the caret position snapped, so we need to snap it back
            Me.SelectionStart = Math.Max(0, loc - diff)
        End If
    End Sub

End Class
