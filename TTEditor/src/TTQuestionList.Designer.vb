<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TTQuestionList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ListViewItem123 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"100.", "Question 1", "30.65%"}, -1)
        Me.msQuestionMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.msDelete = New System.Windows.Forms.ToolStripSeparator
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.msAddTo = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAddTo = New System.Windows.Forms.ToolStripMenuItem
        Me.TestSubItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.lstViewQuestions = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.msQuestionMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'msQuestionMenu
        '
        Me.msQuestionMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopy, Me.mnuPaste, Me.msDelete, Me.mnuDelete, Me.msAddTo, Me.mnuAddTo})
        Me.msQuestionMenu.Name = "msQuestionMenu"
        Me.msQuestionMenu.Size = New System.Drawing.Size(145, 104)
        '
        'mnuCopy
        '
        Me.mnuCopy.Enabled = False
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.ShortcutKeyDisplayString = ""
        Me.mnuCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuCopy.Size = New System.Drawing.Size(144, 22)
        Me.mnuCopy.Text = "Copy"
        '
        'mnuPaste
        '
        Me.mnuPaste.Enabled = False
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuPaste.Size = New System.Drawing.Size(144, 22)
        Me.mnuPaste.Text = "Paste"
        '
        'msDelete
        '
        Me.msDelete.Name = "msDelete"
        Me.msDelete.Size = New System.Drawing.Size(141, 6)
        '
        'mnuDelete
        '
        Me.mnuDelete.Enabled = False
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.mnuDelete.Size = New System.Drawing.Size(144, 22)
        Me.mnuDelete.Text = "Delete"
        '
        'msAddTo
        '
        Me.msAddTo.Name = "msAddTo"
        Me.msAddTo.Size = New System.Drawing.Size(141, 6)
        Me.msAddTo.Visible = False
        '
        'mnuAddTo
        '
        Me.mnuAddTo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestSubItemToolStripMenuItem})
        Me.mnuAddTo.Name = "mnuAddTo"
        Me.mnuAddTo.Size = New System.Drawing.Size(144, 22)
        Me.mnuAddTo.Text = "Add To ..."
        Me.mnuAddTo.Visible = False
        '
        'TestSubItemToolStripMenuItem
        '
        Me.TestSubItemToolStripMenuItem.Name = "TestSubItemToolStripMenuItem"
        Me.TestSubItemToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.TestSubItemToolStripMenuItem.Text = "TestSubItem"
        '
        'lstViewQuestions
        '
        Me.lstViewQuestions.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstViewQuestions.AllowDrop = True
        Me.lstViewQuestions.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstViewQuestions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstViewQuestions.ContextMenuStrip = Me.msQuestionMenu
        Me.lstViewQuestions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstViewQuestions.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstViewQuestions.FullRowSelect = True
        Me.lstViewQuestions.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstViewQuestions.HideSelection = False
        Me.lstViewQuestions.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem123})
        Me.lstViewQuestions.Location = New System.Drawing.Point(0, 0)
        Me.lstViewQuestions.Name = "lstViewQuestions"
        Me.lstViewQuestions.Size = New System.Drawing.Size(496, 439)
        Me.lstViewQuestions.TabIndex = 1
        Me.lstViewQuestions.UseCompatibleStateImageBehavior = False
        Me.lstViewQuestions.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = ""
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 132
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = ""
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader2.Width = 75
        '
        'TTQuestionList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.lstViewQuestions)
        Me.Name = "TTQuestionList"
        Me.Size = New System.Drawing.Size(496, 439)
        Me.msQuestionMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstViewQuestions As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents msQuestionMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msDelete As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msAddTo As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAddTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestSubItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
