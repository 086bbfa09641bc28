' Filters a text box so it keeps only characters listed in ValidCharacters, an empty list
' accepting everything. Each text change, and each change of the list, runs ValidateText, which
' strips the other characters and moves the caret back by the number removed.
Imports System.ComponentModel
Imports System.Windows.Forms
Public Class TTRestrictedTextBox
    Inherits TextBox

    Public Sub New()
        MyBase.New()
    End Sub

    Private _ValidCharacters As String = ""
    <Category("Data"), DefaultValue(""), Description("Set the valid characters that can be typed or pasted into this textbox. If left blank, all characters will be accepted.")> _
    Public Property ValidCharacters() As String
        Get
            Return _ValidCharacters
        End Get
        Set(ByVal value As String)
            If _ValidCharacters = value Then Exit Property
            _ValidCharacters = value
            ValidateText()
        End Set
    End Property

    Private Sub TTRestrictedTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        ValidateText()
    End Sub

    Private Sub ValidateText()
        If _ValidCharacters = "" Then Exit Sub

        Dim sText As String = Me.Text
        Dim iCurStartPosition As Integer = Me.SelectionStart
        Dim iLengthDifference As Integer = 0

        ' E.g. with "0123456789", "1a2b" and the caret at 4 becomes "12" with the caret at 2;
        ' removing the first remaining occurrence is right because earlier invalid ones are
        ' already gone.
        For Each c As Char In Me.Text
            If Not _ValidCharacters.Contains(c.ToString) Then
                sText = sText.Remove(sText.IndexOf(c), 1)
                iLengthDifference += 1
            End If
        Next
        Me.Text = sText

        If iLengthDifference > 0 Then Me.SelectionStart = Math.Max(0, iCurStartPosition - iLengthDifference)

    End Sub

End Class
