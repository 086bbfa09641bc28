' A single shared window lists device IDs that have been reported invalid, together with the
' participant name. A shared sorted list keeps the entries even after the window is closed.
' AddInvalid recreates a closed or disposed window and refills it from that list. RemoveInvalid
' removes an entry from both the list and the window, and Clear closes the window and empties the
' list.
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia

Public Class frmInvalidDevice
    Private Shared oForm As frmInvalidDevice

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Sorted by device ID, so a recreated window shows the rows in key order.
    ''' </summary>
    Private Shared oInvalid As New SortedList(Of String, TTParticipant)

    Public Shared Sub AddInvalid(ByVal DeviceID As String, ByVal oPart As TTSessionLibrary.TTParticipant)
        ' A closed form is disposed, so a new one is built and every stored entry is added to it
        ' again before the new ID is handled.
        If oForm Is Nothing OrElse oForm.IsDisposed Then
            oForm = New frmInvalidDevice()
            Dim i As Integer
            For i = 0 To oInvalid.Keys.Count - 1
                oForm.AddItem(oInvalid.Keys(i), oInvalid(oInvalid.Keys(i)))
            Next
        End If
        oForm.Show()
        ' The check comes after Show, so a repeated ID still brings the window up but adds no
        ' second row.
        If oInvalid.ContainsKey(DeviceID) = True Then Return
        oForm.AddItem(DeviceID, oPart)
        oInvalid.Add(DeviceID, oPart)
    End Sub

    Private Sub AddItem(ByVal DeviceID As String, ByVal oPart As TTSessionLibrary.TTParticipant)
        Dim Lvi As ListViewItem = lstvUsers.Items.Add(DeviceID)
        ' A missing participant gives an empty name column.
        If oPart Is Nothing = False Then
            Lvi.SubItems.Add(Trim(oPart.FirstName + " " + oPart.LastName))
        Else
            Lvi.SubItems.Add("")
        End If
    End Sub

    Public Shared Sub RemoveInvalid(ByVal DeviceID As String)
        If Not oInvalid.ContainsKey(DeviceID) Then
            Return
        End If


        oInvalid.Remove(DeviceID)
        Dim i As Integer
        ' Only the first row whose ID column matches is removed.
        With frmInvalidDevice.oForm.lstvUsers
            For i = 0 To .Items.Count - 1
                If .Items(i).SubItems(0).Text = DeviceID Then
                    .Items.RemoveAt(i)
                    Return
                End If
            Next
        End With
    End Sub

    Public Shared Sub Clear()
        If Not (oForm Is Nothing OrElse oForm.IsDisposed) Then
            oForm.Close()
        End If
        oInvalid.Clear()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
