''' <summary>
''' Keeps one shared, lazily created instance: ShowForm creates and shows it, and DeleteForm only
''' hides it, so the same window is reused. InstanceHandle and DeleteForm read the shared field
''' without a null check, so ShowForm must run first.
''' </summary>
Public Class frmClosingPowerPoint

    Private Shared oInstance As frmClosingPowerPoint

    Public Shared Function InstanceHandle() As IntPtr
        InstanceHandle = oInstance.Handle
    End Function

    Public Shared Shadows Sub ShowForm()
        If oInstance Is Nothing Then
            oInstance = New frmClosingPowerPoint
        End If

        oInstance.Show()
    End Sub

    Public Shared Sub DeleteForm()
        oInstance.Hide()
    End Sub

    Private Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Centering.CenterToPowerPoint(Me)
    End Sub
End Class
