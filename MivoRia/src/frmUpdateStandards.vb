Option Strict Off
Option Explicit On

''' <summary>
''' Asks whether the standards sets named in the list, for which the server has newer versions, are to be updated now.
''' Result is Yes or No by the button clicked (Cancel when the window is closed otherwise); cbDontAskAgain stops the question.
''' </summary>
Public Class frmUpdateStandards

    Private m_Result As DialogResult = DialogResult.Cancel

    Public Sub New(ByVal StateNames As List(Of String))
        InitializeComponent()
        lstStandards.Items.AddRange(StateNames.ToArray)
    End Sub

    Public ReadOnly Property Result() As DialogResult
        Get
            Return m_Result
        End Get
    End Property

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        m_Result = DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        m_Result = DialogResult.No
        Me.Close()
    End Sub

End Class
