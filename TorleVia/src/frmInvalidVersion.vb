''' <summary>
''' Tracks participants by device ID in a shared sorted list and displays them in one reusable
''' window. AddInvalid creates a fresh window when the old one is missing or disposed, and refills
''' it from the list so earlier entries reappear. It then shows the window and adds the device only
''' if it is new. RemoveInvalid deletes the matching key and row. Clear closes the window before
''' emptying the list, so the next AddInvalid starts blank.
''' </summary>
Public Class frmInvalidVersion
    Private Shared oForm As frmInvalidVersion
    Private Shared oInvalid As New SortedList(Of String, Lorvonia.TTSessionLibrary.TTParticipant)
    Shared Sub AddInvalid(ByVal DeviceID As String, ByVal oPart As Lorvonia.TTSessionLibrary.TTParticipant)
        If oForm Is Nothing OrElse oForm.IsDisposed Then
            oForm = New frmInvalidVersion
            For i As Integer = 0 To oInvalid.Keys.Count - 1
                oForm.AddItem(oInvalid.Keys(i), oInvalid(oInvalid.Keys(i)))
            Next
        End If
        oForm.Show()
        ' The window is shown before this check, so a duplicate device ID only brings the existing
        ' window forward.
        If oInvalid.ContainsKey(DeviceID) Then Exit Sub
        oForm.AddItem(DeviceID, oPart)
        oInvalid.Add(DeviceID, oPart)
    End Sub
    Private Sub AddItem(ByVal DeviceID As String, ByVal oPart As Lorvonia.TTSessionLibrary.TTParticipant)
        Dim oItem As ListViewItem = lstvUsers.Items.Add(DeviceID)
        If Not oPart Is Nothing Then
            ' With both names empty the text is "", the same as the blank entry used for a missing
            ' participant.
            oItem.SubItems.Add(Trim(oPart.FirstName & " " & oPart.LastName))
        Else
            oItem.SubItems.Add("")  'blank name
        End If
    End Sub
    Shared Sub RemoveInvalid(ByVal DeviceID As String)
        If oInvalid.ContainsKey(DeviceID) = False Then Exit Sub
        oInvalid.Remove(DeviceID)
        ' Scans the rows by their first column, which holds the device ID, and removes the first
        ' match.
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
