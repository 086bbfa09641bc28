''' <summary>
''' Tracks participants by device ID in a shared sorted list and shows them in one reusable window.
''' AddInvalid rebuilds the window from the list whenever none exists or the last one was disposed,
''' shows it, then records a new device once. RemoveInvalid drops an entry from both list and
''' window. Clear closes the window and empties the list. Because the list outlives the window,
''' closing it with OK loses no entries.
''' </summary>
Public Class frmInvalidResponse

    Private Shared oForm As frmInvalidResponse
    Private Shared oInvalid As New SortedList(Of String, Lorvonia.TTSessionLibrary.TTParticipant)
    Shared Sub AddInvalid(ByVal DeviceID As String, ByVal oPart As Lorvonia.TTSessionLibrary.TTParticipant)
        If oForm Is Nothing OrElse oForm.IsDisposed Then
            oForm = New frmInvalidResponse
            For i As Integer = 0 To oInvalid.Keys.Count - 1
                oForm.AddItem(oInvalid.Keys(i), oInvalid(oInvalid.Keys(i)))
            Next
        End If
        oForm.Show()
        ' A repeated device ID still brings the window forward, but it adds no second row and no
        ' second key.
        If oInvalid.ContainsKey(DeviceID) Then Exit Sub
        oForm.AddItem(DeviceID, oPart)
        oInvalid.Add(DeviceID, oPart)
    End Sub
    Private Sub AddItem(ByVal DeviceID As String, ByVal oPart As Lorvonia.TTSessionLibrary.TTParticipant)
        Dim oItem As ListViewItem = lstvUsers.Items.Add(DeviceID)
        If Not oPart Is Nothing Then
            ' Trim drops the joining space when a part is empty, so first name "Ann" with an empty
            ' last name shows as "Ann".
            oItem.SubItems.Add(Trim(oPart.FirstName & " " & oPart.LastName))
        Else
            oItem.SubItems.Add("")  'blank name
        End If
    End Sub
    Shared Sub RemoveInvalid(ByVal DeviceID As String)
        If oInvalid.ContainsKey(DeviceID) = False Then Exit Sub
        oInvalid.Remove(DeviceID)
        ' Keys are unique, so at most one row matches, and the loop stops right after removing it.
        For i As Integer = 0 To oForm.lstvUsers.Items.Count - 1
            If oForm.lstvUsers.Items(i).SubItems(0).Text = DeviceID Then
                oForm.lstvUsers.Items.RemoveAt(i)
                Exit Sub
            End If
        Next
    End Sub

    Shared Sub Clear()

        If Not oForm Is Nothing AndAlso oForm.IsDisposed = False Then
            oForm.Close()
        End If
        oInvalid.Clear()
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
