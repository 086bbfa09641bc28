''' <summary>
''' Keeps at most one live frmTPActivity in the shared Instance, making a new one only when none
''' exists or the old one was disposed. CloseForm only hides it, so ShowForm shows that same window
''' again. GetHandle gives its window handle, or -1 with no live form.
''' </summary>
Public Class frmTPActivity

    Friend Shared Instance As frmTPActivity

    Public Shared Sub ShowForm()
        If Instance Is Nothing OrElse Instance.IsDisposed Then
            Instance = New frmTPActivity()
        End If

        Instance.Show()
    End Sub

    Public Shared Sub CloseForm()
        If Instance IsNot Nothing AndAlso Instance.IsDisposed = False Then
            Instance.Hide()
        End If
    End Sub

    Public Shared ReadOnly Property GetHandle As IntPtr
        Get
            If Instance IsNot Nothing AndAlso Instance.IsDisposed = False Then
                Return Instance.Handle
            Else
                Return -1
            End If
        End Get
    End Property

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Centering.CenterToPowerPoint(Me)
    End Sub
End Class
