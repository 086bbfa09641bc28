' Shows one TTAnswer of a question as a row with a bullet drawn on a gradient background, an
' answer text box, a value combo box, a points box and a remove button. The constructor fills the
' combo box and calls ShowAnswer, which copies the answer's text, points, value type and bullet
' into the controls while the combo's change handler is muted. User edits flow back into the same
' TTAnswer through the combo, text and points handlers, which raise AnswerChanged; the remove
' button raises ButtonClick instead. Layout and permissions come from the parent AnswerView:
' Redraw derives widths from its client width and flags, then Position places the controls.
' ChangeMyColor chooses the gradient and icon from the combo text and lightens them while the item
' is Selected.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports Lorvonia.TTSessionLibrary

''' <summary>
''' Keeps the parent AnswerView in oAV and the edited answer in _Answer; the constructor assigns the
''' parent before anything else runs, and every layout and permission check reads its flags.
''' </summary>
Public Class AnswerViewItem
    Inherits UserControl

    ''' <summary>
    ''' Raised only from the remove button, carrying the answer so the owner can delete it.
    ''' </summary>
    Public Event ButtonClick(ByVal oAnswer As TTAnswer)
    ''' <summary>
    ''' Raised after a combo value change, after a modified answer text is validated, and after
    ''' every points update.
    ''' </summary>
    Public Event AnswerChanged(ByVal oAnswerViewItem As AnswerViewItem, ByVal oAnswer As TTAnswer)

    Private Shared oDeleteRed As Color = Color.FromArgb(0, 192, 0, 0)

    ''' <summary>
    ''' ShowAnswer writes the backing field _Index, so this reports the position last shown and
    ''' drives the bullet lookup.
    ''' </summary>
    Public Property Index() As Integer = 0
    ''' <summary>
    ''' Label painted at the top-left by OnPaintBackground and chosen in ShowAnswer from the
    ''' question's bullet style.
    ''' </summary>
    Private sBullet As String = ""
    Private COLOR_GREEN As Color = Color.FromArgb(39, 94, 22)
    Private COLOR_RED As Color = Color.FromArgb(153, 0, 0)
    ''' <summary>
    ''' These widths are produced by RecalculatePositions and consumed by Position.
    ''' </summary>
    Private iClientWidth As Integer = 0
    Private iValueWidth As Integer = 0
    Private iTextWidth As Integer = 0
    Private iPointsWidth As Integer = 0
    ''' <summary>
    ''' True only while ShowAnswer sets the combo index itself, so the change handler neither
    ''' rewrites the answer nor raises AnswerChanged.
    ''' </summary>
    Private bIgnoreAnswerChanged As Boolean = False
    ''' <summary>
    ''' Holds the answer's value type from just before the last combo-driven change.
    ''' </summary>
    Private ePreviousValueType As eValueType = eValueType.NoValue
    ''' <summary>
    ''' Each bullet table has ten labels indexed by _Index, so index 0 gives "1", "A", "a", "i" or
    ''' "I".
    ''' </summary>
    Private kBulletNormal() As String = {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"}
    Private kBulletUpperAlpha() As String = {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J"}
    Private kBulletLowerAlpha() As String = {"a", "b", "c", "d", "e", "f", "g", "h", "i", "j"}
    Private kBulletLowerRoman() As String = {"i", "ii", "iii", "iv", "v", "vi", "vii", "viii", "ix", "x"}
    Private kBulletUpperRoman() As String = {"I", "II", "III", "IV", "V", "VI", "VII", "VIII", "IX", "X"}
    ''' <summary>
    ''' Scratch width that RecalculatePositions shrinks step by step as each element takes its
    ''' share.
    ''' </summary>
    Private iPlay As Integer = 0

    Public ReadOnly Property PreviousValueType() As eValueType
        Get
            Return ePreviousValueType
        End Get
    End Property

    ''' <summary>
    ''' Setting this recolours and repaints at once through ChangeMyColor.
    ''' </summary>
    Public Property Selected() As Boolean
        Set(ByVal value As Boolean)
            _Selected = value
            ChangeMyColor()
        End Set
        Get
            Return _Selected
        End Get
    End Property

    Public ReadOnly Property Answer() As TTAnswer
        Get
            Return _Answer
        End Get
    End Property
    Public Overrides Property RightToLeft() As Windows.Forms.RightToLeft
        Get
            Return MyBase.RightToLeft
        End Get
        Set(ByVal value As Windows.Forms.RightToLeft)
            MyBase.RightToLeft = value
        End Set
    End Property

    Private Sub btnRemoveAns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAns.Click
        RaiseEvent ButtonClick(_Answer)
    End Sub

    Private Sub cboAnsValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboAnsValue.KeyPress
        If e.KeyChar.ToString().ToUpper() = "C" Then
            cboAnsValue.SelectedItem = My.Resources.CorrectText
            e.Handled = True
        ElseIf e.KeyChar.ToString().ToUpper() = "I" Then
            cboAnsValue.SelectedItem = My.Resources.IncorrectText
            e.Handled = True
        ElseIf e.KeyChar.ToString().ToUpper() = "N" Then
            cboAnsValue.SelectedItem = My.Resources.NoValueText
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Indices 0, 1 and 2 follow the order in which the constructor added the three items.
    ''' </summary>
    Private Sub cboAnsValue_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAnsValue.SelectedIndexChanged
        Dim iLoop As Integer
        Dim bExists As Boolean
        Dim oFoundAnswer As TTAnswer
        If bIgnoreAnswerChanged Then
            Exit Sub
        End If
        ' Recorded before any case writes the new value type.
        ePreviousValueType = _Answer.ValueType
        Select Case cboAnsValue.SelectedIndex
            Case 0 'Correct
                _Answer.ValueType = eValueType.Correct
                txtPoints.PlaceHolderText = _Answer.Question.ScoringInfo.Correct
            Case 1 'Incorrect
                _Answer.ValueType = eValueType.Incorrect
                txtPoints.PlaceHolderText = _Answer.Question.ScoringInfo.Incorrect
            Case 2 'NoValue
                ' First, check to see if we already HAVE a correct answer selected.
                bExists = False
                For iLoop = 0 To _Answer.Question.AnswerCount - 1
                    oFoundAnswer = _Answer.Question.Answers(iLoop)
                    ' The answer being edited is skipped, so only other answers' correctness
                    ' counts.
                    If (oFoundAnswer IsNot _Answer) AndAlso oFoundAnswer.IsCorrect Then
                        bExists = True
                        Exit For
                    End If
                Next
                ' With another answer already correct, No value is turned into Incorrect and
                ' ShowAnswer reruns to move the combo to index 1 without re-entering this handler;
                ' for example, with answer A correct, choosing No value on B leaves B Incorrect.
                If bExists Then
                    _Answer.ValueType = eValueType.Incorrect
                    txtPoints.PlaceHolderText = _Answer.Question.ScoringInfo.Incorrect
                    ShowAnswer(_Index, _Answer)
                Else
                    _Answer.ValueType = eValueType.NoValue
                    txtPoints.PlaceHolderText = 0
                End If
        End Select
        ' Runs for every case so the colours follow the final combo text before listeners are
        ' told.
        ChangeMyColor()
        RaiseEvent AnswerChanged(Me, _Answer)
    End Sub

    Private Sub txtAnswer_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAnswer.Enter
        txtAnswer.SelectAll()
    End Sub

    ''' <summary>
    ''' An emptied box reverts to the stored text, so the answer text cannot be cleared here; any
    ''' other text is written back to the answer.
    ''' </summary>
    Private Sub txtAnswer_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAnswer.LostFocus
        If txtAnswer.Text = "" Then
            txtAnswer.Text = _Answer.Text
        Else
            _Answer.Text = txtAnswer.Text
        End If
    End Sub

    Private Sub txtAnswer_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtAnswer.Validating
        ' Resetting Modified keeps a later validation without new typing from raising the event
        ' again.
        If txtAnswer.Modified Then
            txtAnswer.Modified = False
            RaiseEvent AnswerChanged(Me, _Answer)
        End If
    End Sub
    Private Sub ChangeMyColor()
        ' The combo text is matched to the resource strings case-insensitively; any text other
        ' than those two gets the grey gradient and no icon.
        Select Case cboAnsValue.Text.ToUpper()
            Case My.Resources.CorrectText.ToUpper()
                BackColor1 = Color.FromArgb(&HFFC2DE91)
                BackColor2 = Color.FromArgb(&HFF699C54)
                Image = My.Resources.correct
            Case My.Resources.IncorrectText.ToUpper()
                BackColor1 = Color.FromArgb(&HFFF0B5B5)
                BackColor2 = Color.FromArgb(&HFFBD3636)
                Image = My.Resources.incorrect
            Case Else
                Image = Nothing
                BackColor1 = Color.FromArgb(&HFFE6E6E6)
                BackColor2 = Color.FromArgb(&HFFB3B3B3)
        End Select
        ' Each channel is averaged with 255 to lighten the colour; 0x69 (105) becomes 180, and
        ' 0xC2 (194) gives 224.5, which CType rounds to even as 224.
        If Selected Then
            BackColor1 = Color.FromArgb(255, CType((BackColor1.R + 255) / 2, Integer), CType((BackColor1.G + 255) / 2, Integer), CType((BackColor1.B + 255) / 2, Integer))
            BackColor2 = Color.FromArgb(255, CType((BackColor2.R + 255) / 2, Integer), CType((BackColor2.G + 255) / 2, Integer), CType((BackColor2.B + 255) / 2, Integer))
        End If
        ' Needed because the BackColor1 and BackColor2 setters invalidate only in design mode.
        Refresh()
    End Sub

    Public Sub ShowAnswer(ByVal Index As Integer, ByVal oAnswer As TTAnswer)
        _Answer = oAnswer
        SetDefaultControlStyles()
        _Index = Index
        txtAnswer.Text = oAnswer.Text
        ' An overridden value is shown as real text; otherwise the text stays empty and the
        ' default points appear only as placeholder, so an empty box means no override.
        If oAnswer.IsOverriden Then
            txtPoints.PlaceHolderText = ""
            txtPoints.Text = oAnswer.Points
        Else
            txtPoints.PlaceHolderText = ""
            txtPoints.Text = ""
            txtPoints.PlaceHolderText = oAnswer.Points
        End If
        ' Now set the ComboBox to the right one
        bIgnoreAnswerChanged = True
        ' Maps the value type to the same 0/1/2 indices that the change handler reads back.
        Select Case oAnswer.ValueType
            Case eValueType.Correct
                cboAnsValue.SelectedIndex = 0
            Case eValueType.Incorrect
                cboAnsValue.SelectedIndex = 1
            Case eValueType.NoValue
                cboAnsValue.SelectedIndex = 2
        End Select
        bIgnoreAnswerChanged = False
        cboAnsValue.Enabled = Not (oAV._ScoringLocked)
        txtAnswer.Enabled = oAV._AllowTextEdit
        txtAnswer.Visible = oAV._ShowAnswerText
        ' Removal is enabled only while the question has more answers than HighestResponse + 1;
        ' with HighestResponse 2, four answers enable it and three disable it.
        If _Answer.Question.AnswerCount > _Answer.Question.HighestResponse + 1 Then
            btnRemoveAns.Enabled = True
            btnRemoveAns.ForeColor = AnswerViewItem.oDeleteRed
        Else
            btnRemoveAns.Enabled = False
            btnRemoveAns.ForeColor = Color.DarkGray
        End If
        ' Set the Bullet Style
        Select Case oAnswer.Question.BulletStyle
            ' The Zero style shows the index number itself, while the other styles look it up in
            ' the ten-entry tables.
            Case eBulletStyle.Zero
                sBullet = _Index
            Case eBulletStyle.Normal
                sBullet = kBulletNormal(_Index)
            Case eBulletStyle.LowerRoman
                sBullet = kBulletLowerRoman(_Index)
            Case eBulletStyle.UpperRoman
                sBullet = kBulletUpperRoman(_Index)
            Case eBulletStyle.LowerAlpha
                sBullet = kBulletLowerAlpha(_Index)
            Case eBulletStyle.UpperAlpha
                sBullet = kBulletUpperAlpha(_Index)
        End Select

        ChangeMyColor()
    End Sub
    Private _Answer As TTAnswer
    Private oAV As AnswerView


    ''' <summary>
    ''' The parent must be assigned before ShowAnswer, which reads its flags; the combo items are
    ''' added in the order the index mapping relies on.
    ''' </summary>
    Public Sub New(ByVal oParent As AnswerView, ByVal Index As Integer, ByVal oAnswer As TTAnswer)
        MyBase.New()
        oAV = oParent
        ' add any initialization after the call to MyBase.New
        InitializeComponent()
        ' Requests double-buffered, user-painted drawing that repaints on resize.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        UpdateStyles()
        ' Add the combobox items.
        cboAnsValue.Items.Add(My.Resources.CorrectText)
        cboAnsValue.Items.Add(My.Resources.IncorrectText)
        cboAnsValue.Items.Add(My.Resources.NoValueText)

        ShowAnswer(Index, oAnswer)
    End Sub
    ''' <summary>
    ''' Runs on every ShowAnswer and turns ResizeRedraw off again after the constructor turned it
    ''' on.
    ''' </summary>
    Private Sub SetDefaultControlStyles()
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.ResizeRedraw, False)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, False)
    End Sub
    Private _Image As Image = Nothing
    ''' <summary>
    ''' Icon set by ChangeMyColor for correct and incorrect answers and cleared otherwise.
    ''' </summary>
    Property Image() As Image
        Get
            Return _Image
        End Get
        Set(ByVal value As Image)
            _Image = value
        End Set
    End Property
    Public Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            MyBase.BackColor = value
        End Set
    End Property
    Private _BackColor1 As Color = SystemColors.Control, _BackColor2 As Color = SystemColors.Control
    ''' <summary>
    ''' The gradient start colour; at run time a caller must repaint, as ChangeMyColor does.
    ''' </summary>
    Public Property BackColor1() As Color
        Get
            Return _BackColor1
        End Get
        Set(ByVal value As Color)
            _BackColor1 = value
            If Me.DesignMode Then Me.Invalidate()
        End Set
    End Property

    Public Property BackColor2() As Color
        Get
            Return _BackColor2
        End Get
        Set(ByVal value As Color)
            _BackColor2 = value
            If Me.DesignMode Then Me.Invalidate()
        End Set
    End Property

    Private _GradientMode As LinearGradientMode = LinearGradientMode.Vertical
    Public Property GradientMode() As LinearGradientMode
        Get
            Return _GradientMode
        End Get
        Set(ByVal value As LinearGradientMode)
            _GradientMode = value
            If Me.DesignMode Then Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Paints the gradient, then the top and bottom border lines, then the bullet text.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        ' A gradient brush cannot be built on an empty rectangle, so a zero-size item paints nothing.
        If ClientRectangle.Width <= 0 OrElse ClientRectangle.Height <= 0 Then Exit Sub
        ' Draw the background
        Dim linGrBrush = New LinearGradientBrush(ClientRectangle, BackColor1, BackColor2, GradientMode)
        e.Graphics.FillRectangle(linGrBrush, ClientRectangle)
        ' Draw Text manually
        ControlPaint.DrawBorder(e.Graphics, ClientRectangle, Color.Transparent, 0, ButtonBorderStyle.None, Color.FromArgb(&HFFA9A9A9), 1, ButtonBorderStyle.Solid, Color.Transparent, 0, ButtonBorderStyle.None, Color.FromArgb(&HFF939393), 1, ButtonBorderStyle.Solid)
        ' The bullet uses the control's font family at size 10 and its ForeColor, placed at (9,
        ' 10).
        e.Graphics.DrawString(sBullet, New Font(Font.FontFamily, 10), New SolidBrush(ForeColor), 9, 10)
        linGrBrush.Dispose()   ' Housekeeping, very important
    End Sub

    ''' <summary>
    ''' Draws Image at its natural size from the clip origin and does nothing when no image is set.
    ''' </summary>
    Private Sub AnswerViewItem_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs)
        If Image Is Nothing Then Exit Sub
        e.Graphics.DrawImage(Image, New Rectangle(CInt(e.Graphics.ClipBounds.X), CInt(e.Graphics.ClipBounds.Y), Image.Width, Image.Height))
    End Sub

    Private Sub AnswerViewItem_MouseEnter(sender As Object, e As System.EventArgs) Handles Me.MouseEnter
        ' The hand cursor hints at dragging only when the parent allows reordering.
        If oAV.AllowReorder = True Then
            Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub AnswerViewItem_MouseLeave(sender As Object, e As System.EventArgs) Handles Me.MouseLeave
        Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Example for a 500 px parent with delete and points override enabled: 490, minus 70 gives
    ''' 420, minus 10 gives 410; points and value each get CInt(82.0) = 82, leaving 246 for the
    ''' text.
    ''' </summary>
    Private Sub RecalculatePositions()
        ' Set up the available widths.
        iClientWidth = oAV.ClientRectangle.Width
        iPlay = iClientWidth - 10  ' 3px padding on either end, plus 2px before and after scrollbar.
        ' Now get the element widths.
        ' Delete button is fixed size 30px (including 10px padding).
        If oAV.CanAddDeleteAnswers Then
            iPlay = iPlay - 70
        Else
            iPlay = iPlay - 30
        End If
        ' Points box!
        If oAV.CanOverridePoints Then
            iPlay = iPlay - 10  ' 10px padding between each item
            iPointsWidth = CInt(iPlay * 0.2)  'Make it 20% of the total width.
            If iPointsWidth < 60 Then iPointsWidth = 60
        Else
            iPointsWidth = 0
        End If
        ' Find width of Value Combobox
        iValueWidth = CInt(iPlay * 0.2) 'Make it 20% of the total width.
        If iValueWidth < 60 Then
            iValueWidth = 60
        End If
        ' The combo box takes 65 px more when there is no points box and 20 px more when answer
        ' text is hidden.
        If iPointsWidth = 0 Then iValueWidth = iValueWidth + 65
        If oAV.ShowAnswerText = False Then iValueWidth = iValueWidth + 20
        ' Finally, get the best with for the answer textbox
        iPlay = iPlay - iValueWidth - iPointsWidth
        If oAV.ShowAnswerText Then
            iTextWidth = iPlay
        Else
            iTextWidth = 0
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the widths before placing controls; call it when the parent's width or flags
    ''' change.
    ''' </summary>
    Public Sub Redraw()
        RecalculatePositions()
        Position()
    End Sub
    ''' <summary>
    ''' Matches the parent's client width and reapplies its permission flags on every call, then
    ''' shows the item.
    ''' </summary>
    Private Sub Position()
        Left = 0
        Width = iClientWidth
        ' Now position the controls.
        SuspendLayout()
        btnRemoveAns.Visible = oAV.CanAddDeleteAnswers
        txtAnswer.Enabled = oAV._CanChangeAnswers
        cboAnsValue.Enabled = oAV._CanChangeAnswers AndAlso (oAV._ScoringLocked = False)
        txtPoints.Visible = oAV._CanOverridepoints AndAlso (oAV._ScoringLocked = False)
        ' In right-to-left flow only the text box and button are moved, so the combo box and
        ' points box keep their current Left.
        If MyBase.RightToLeft = Windows.Forms.RightToLeft.Yes Then       'Flows Right to Left!
            cboAnsValue.Width = iValueWidth
            txtAnswer.Width = iTextWidth
            txtPoints.Width = iPointsWidth
            txtAnswer.Left = cboAnsValue.Left + iValueWidth + 10
            btnRemoveAns.Left = 10

        Else                                                            'Normal flows.
            cboAnsValue.Width = iValueWidth
            txtAnswer.Width = iTextWidth
            txtPoints.Width = iPointsWidth
            ' Left to right, the text sits at 20 px, the combo box and points box follow with 10
            ' px gaps, and the button is right-aligned 10 px from the edge.
            txtAnswer.Left = 20
            btnRemoveAns.Left = iClientWidth - 10 - btnRemoveAns.Width
            cboAnsValue.Left = txtAnswer.Left + txtAnswer.Width + 10
            txtPoints.Left = cboAnsValue.Left + cboAnsValue.Width + 10
        End If
        ResumeLayout()
        Visible = True
    End Sub

    Private Sub AnswerViewItem_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Widths are recomputed only when the parent's width changed; Position setting Width can
        ' raise Resize again, and that pass finds the width unchanged and only repositions.
        If iClientWidth <> oAV.ClientRectangle.Width Then RecalculatePositions()
        Position()
    End Sub

    Private Sub txtPoints_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPoints.LostFocus
        UpdateOverriddenPoints()
    End Sub

    ''' <summary>
    ''' An empty box removes the override; a value equal to the scoring default is also treated as
    ''' no override, comparing Correct answers with ScoringInfo.Correct and Incorrect or No value
    ''' answers with ScoringInfo.Incorrect, so a Correct answer typed as 10 when the default is 10
    ''' is cleared.
    ''' </summary>
    Public Sub UpdateOverriddenPoints()
        If txtPoints.Text = "" Then
            _Answer.UnsetPoints()
            txtPoints.PlaceHolderText = _Answer.Points
        ElseIf ((_Answer.ValueType = eValueType.Correct And CDbl(txtPoints.Text) = _Answer.Question.ScoringInfo.Correct) Or _
                (_Answer.ValueType = eValueType.Incorrect Or _Answer.ValueType = eValueType.NoValue) And CDbl(txtPoints.Text) = _Answer.Question.ScoringInfo.Incorrect) Then
            txtPoints.Text = ""
            _Answer.UnsetPoints()
            txtPoints.PlaceHolderText = _Answer.Points
        Else
            _Answer.SetPoints(txtPoints.Text)
        End If
        ' Raised on every path, including when the override is cleared.
        RaiseEvent AnswerChanged(Me, _Answer)
    End Sub
    Private _Selected As Boolean = False
End Class
