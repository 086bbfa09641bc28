''' <summary>
''' Sets the tab order of a form's controls from their positions: DownFirst goes down each column
''' before moving right, AcrossFirst goes along each row before moving down. A container can be
''' given its own scheme for its children.
''' </summary>
Public Class TabOrderManager

    Public Enum TabScheme
        None
        AcrossFirst
        DownFirst
    End Enum

    Private ReadOnly m_Container As Control
    Private ReadOnly m_Schemes As New Dictionary(Of Control, TabScheme)

    Public Sub New(ByVal container As Control)
        m_Container = container
    End Sub

    Public Sub SetSchemeForControl(ByVal ctrl As Control, ByVal scheme As TabScheme)
        m_Schemes(ctrl) = scheme
    End Sub

    Public Sub SetTabOrder(ByVal scheme As TabScheme)
        SetTabOrder(m_Container, scheme)
    End Sub

    Private Sub SetTabOrder(ByVal container As Control, ByVal scheme As TabScheme)
        If m_Schemes.ContainsKey(container) Then scheme = m_Schemes(container)
        Dim children As List(Of Control) = container.Controls.Cast(Of Control)().ToList()
        If scheme = TabScheme.DownFirst Then
            children = children.OrderBy(Function(c) c.Left).ThenBy(Function(c) c.Top).ToList()
        ElseIf scheme = TabScheme.AcrossFirst Then
            children = children.OrderBy(Function(c) c.Top).ThenBy(Function(c) c.Left).ToList()
        End If
        For i As Integer = 0 To children.Count - 1
            If scheme <> TabScheme.None Then children(i).TabIndex = i
            SetTabOrder(children(i), scheme)
        Next
    End Sub
End Class
