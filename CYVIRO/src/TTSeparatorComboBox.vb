Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' An owner-drawn combo box that draws a separator line above chosen items.
''' </summary>
Public Class TTSeparatorComboBox
    Inherits ComboBox

    ''' <summary>
    ''' Item indexes that get a separator. The values are positions, not items, so they keep
    ''' pointing at the same positions if items are added or removed.
    ''' </summary>
    Private oSeparators As New List(Of Integer)
    Private oSeparatorColor As Color = Color.Black
    Private eSeparatorStyle As DashStyle = DashStyle.Solid
    Private iSeparatorWidth As Integer = 1
    Private iSeparatorMargin As Integer = 1
    Private oDisabledTextColor As Color = SystemColors.GrayText

    Public Sub New()
        MyBase.New()
        ' OwnerDrawVariable makes the control measure each item separately, which OnMeasureItem
        ' needs in order to give separator items extra height.
        Me.DrawMode = DrawMode.OwnerDrawVariable
    End Sub

    <Category("Appearance")>
    Public Property SeparatorColor As Color
        Get
            Return oSeparatorColor
        End Get
        Set(ByVal value As Color)
            oSeparatorColor = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance")>
    Public Property SeparatorStyle As DashStyle
        Get
            Return eSeparatorStyle
        End Get
        Set(ByVal value As DashStyle)
            eSeparatorStyle = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance")>
    Public Property SeparatorWidth As Integer
        Get
            Return iSeparatorWidth
        End Get
        Set(ByVal value As Integer)
            iSeparatorWidth = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Space kept above and below the separator line.
    ''' </summary>
    <Category("Appearance")>
    Public Property SeparatorMargin As Integer
        Get
            Return iSeparatorMargin
        End Get
        Set(ByVal value As Integer)
            iSeparatorMargin = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance")>
    Public Property DisabledTextColor As Color
        Get
            Return oDisabledTextColor
        End Get
        Set(ByVal value As Color)
            oDisabledTextColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Draws a separator above the item at Index; a negative index counts from the end, so -1 is
    ''' the last item.
    ''' </summary>
    Public Sub SetSeparator(ByVal Index As Integer)
        ' A negative index counts from the end. With 5 items, -1 becomes 4 and -2 becomes 3. An
        ' index still negative after this, such as -7 with 5 items, is dropped, but Invalidate
        ' still runs.
        If Index < 0 Then Index += Items.Count
        If Index >= 0 AndAlso Not oSeparators.Contains(Index) Then oSeparators.Add(Index)
        Invalidate()
    End Sub

    Public Sub ClearSeparators()
        oSeparators.Clear()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Vertical space kept for the separator strip. Width 1 and margin 1 give 1 + 2 * 1 = 3 pixels.
    ''' </summary>
    Private Function SeparatorHeight() As Integer
        Return iSeparatorWidth + 2 * iSeparatorMargin
    End Function

    Protected Overrides Sub OnMeasureItem(ByVal e As MeasureItemEventArgs)
        MyBase.OnMeasureItem(e)
        ' Each item is the font height plus 2 pixels. Separator items add the strip on top of
        ' that.
        e.ItemHeight = Font.Height + 2
        If oSeparators.Contains(e.Index) Then e.ItemHeight += SeparatorHeight()
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
        ' A negative index, as when no item is selected, goes to the base handler, which paints
        ' nothing custom.
        If e.Index < 0 Then
            MyBase.OnDrawItem(e)
            Exit Sub
        End If

        Dim oBounds As Rectangle = e.Bounds
        ' The separator sits above the item in the drop-down list only, not in the edit box.
        If oSeparators.Contains(e.Index) AndAlso (e.State And DrawItemState.ComboBoxEdit) = 0 Then
            Using oBack As New SolidBrush(BackColor)
                ' The strip is filled with BackColor so the selection highlight drawn later does
                ' not cover the separator.
                e.Graphics.FillRectangle(oBack, oBounds.X, oBounds.Y, oBounds.Width, SeparatorHeight())
            End Using
            Using oPen As New Pen(oSeparatorColor, iSeparatorWidth)
                oPen.DashStyle = eSeparatorStyle
                ' Centres the line in its strip. With margin 1 and width 3, y is Y + 1 + 1 = Y +
                ' 2, and the 3-pixel pen covers Y+1 to Y+3 of the 5-pixel strip.
                Dim y As Integer = oBounds.Y + iSeparatorMargin + iSeparatorWidth \ 2
                e.Graphics.DrawLine(oPen, oBounds.Left, y, oBounds.Right, y)
            End Using
            ' The item area is shrunk to below the strip, so the highlight and text never overlap
            ' the separator.
            oBounds = New Rectangle(oBounds.X, oBounds.Y + SeparatorHeight(), oBounds.Width, oBounds.Height - SeparatorHeight())
        End If

        Dim bSelected As Boolean = (e.State And DrawItemState.Selected) = DrawItemState.Selected
        Dim oTextColor As Color
        ' Disabled takes priority over selected. A selected item in a disabled control keeps
        ' BackColor instead of the highlight.
        If Not Enabled Then
            oTextColor = oDisabledTextColor
        ElseIf bSelected Then
            oTextColor = SystemColors.HighlightText
        Else
            oTextColor = ForeColor
        End If
        Using oBack As New SolidBrush(If(bSelected AndAlso Enabled, SystemColors.Highlight, BackColor))
            e.Graphics.FillRectangle(oBack, oBounds)
        End Using
        ' GetItemText applies the control's display formatting. Text that is too long is cut off
        ' with an ellipsis.
        TextRenderer.DrawText(e.Graphics, GetItemText(Items(e.Index)), Font, oBounds, oTextColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
    End Sub

End Class
