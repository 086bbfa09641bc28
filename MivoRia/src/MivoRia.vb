Imports System.IO
Imports System.Xml
Imports System.Text.RegularExpressions
Imports Lorvonia.Repository.Repository
Imports Lorvonia.TTSessionLibrary.PublicMethods
Imports Lorvonia.TTSessionLibrary
Imports CYVIRO

Public Class MivoRia

    ''' <summary>
    ''' The designer call creates every control that the event handlers touch. Filling the lists is
    ''' left to the Load handler through InitializeForm.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Groups the standards files of one state by the title text read from each file. sName is that
    ''' title and oFiles holds the full path of every file that shares it. Entries are appended to
    ''' oStateTypes in the same step that adds sName to cboTopic, so an index into cboTopic is also
    ''' an index into oStateTypes.
    ''' </summary>
    Private Class TypeLevel
        Public sName As String
        Public oFiles As ArrayList

    End Class

    ''' <summary>
    ''' One entry of the grade combo. sGL is the displayed text in the form "code - text". oNode is
    ''' the enclosing standard XML node, not the grade node, and RecurseStandardTree builds the tree
    ''' from that node.
    ''' </summary>
    Public Class GradeLevel
        Public sGL As String
        Public oNode As XmlNode
    End Class


    ''' <summary>
    ''' SaveClicked is raised after the save prompt for the custom list. StandardAdded is raised
    ''' whenever AddToStandardsList receives a standard node, even if a duplicate was skipped.
    ''' AllStandardsRemoved carries the GUIDs of the questions whose standards were emptied.
    ''' </summary>
    Public Event SaveClicked()
    Public Event StandardAdded()
    Public Event AllStandardsRemoved(ByVal NoStandards As ArrayList)

    ''' <summary>
    ''' Built once in InitializeForm. Index 0 holds the category icon and index 1 the standard icon,
    ''' and ImageIndex is what the tree, drag and add logic use to tell categories from standards.
    ''' </summary>
    Private imgStandards As System.Windows.Forms.ImageList = Nothing
    Private m_bFirstActivation As Boolean = True
    ''' <summary>
    ''' oStateTypes is rebuilt for each selected state. sStateFiles runs parallel to the cboSubject
    ''' items and oGrades runs parallel to the cboGrade items, so each combo's SelectedIndex indexes
    ''' straight into its list.
    ''' </summary>
    Private oStateTypes As ArrayList
    Private sStateFiles As ArrayList
    Private oGrades As ArrayList 'collection of GradeLevel(s).
    ''' <summary>
    ''' bStartTopic and bStartSubject are raised while the topic and subject combos are being
    ''' refilled, so their handlers ignore changes made during a rebuild.
    ''' </summary>
    Private bStartTopic As Boolean = False
    Private bStartSubject As Boolean = False
    ''' <summary>
    ''' Set by WriteToXml when a save fails or the name had to be shortened. While set,
    ''' LoadTreeViewFromXmlFile loads nothing. It is cleared at the start of each WriteToXml call.
    ''' </summary>
    Private m_bBadStandardFilename As Boolean = False
    ''' <summary>
    ''' True once the custom tree has been edited since it was last loaded or saved.
    ''' PromptSaveCustomStandard asks about saving only while this is set.
    ''' </summary>
    Private bModified As Boolean = False
    ''' <summary>
    ''' File name of the custom list shown in the tree, in the same form as the cboFiles items. It
    ''' is used to save and to export that list.
    ''' </summary>
    Private currentFile As String = ""
    ''' <summary>
    ''' Index among its siblings of the node that was last under the mouse, used so the tooltip text
    ''' is reset only when the hovered node changes. -1 means no node.
    ''' </summary>
    Private oldNodeIndex As Integer = -1
    ''' <summary>
    ''' Chooses whether edits apply to m_oQuestion (False) or to every question in m_oQuestionList
    ''' (True).
    ''' </summary>
    Private m_bMultipleSelected As Boolean = False
    ''' <summary>
    ''' If a Standard is selected in QuestionList then m_oQuestion contains the Question
    ''' </summary>
    Private m_oQuestion As TTQuestion
    ''' <summary>
    ''' If multiple Questions are selected in QuestionList then m_oQuestionList contains the Selected Questions
    ''' </summary>
    ''' <remarks></remarks>
    Private m_oQuestionList As List(Of TTQuestion)

    'note: this key must remain the same, otherwise it won't be possible to decrypt the standards
    Private ReadOnly bKey() As Byte = New Byte(7) {0, 0, 0, 0, 0, 0, 0, 0}
    Private ReadOnly bIV() As Byte = New Byte(7) {0, 0, 0, 0, 0, 0, 0, 0}
    ''' <summary>
    ''' Built once when the form is constructed from bKey and bIV. Field initializers run in
    ''' declaration order, so both arrays already exist at that point. RecurseStandardTree uses it
    ''' to read the text and id of linkable topics.
    ''' </summary>
    Private DES As DESEncryption = New DESEncryption(Me.bKey, Me.bIV)

    Private Sub MivoRia_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        InitializeForm()

    End Sub

    ''' <summary>
    ''' The selection dialog is modal, so InitializeForm runs only after it closes. It then rebuilds
    ''' the state list and the custom lists from what is on disk.
    ''' </summary>
    Private Sub btnAddRemoveStandards_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddRemoveStandards.Click

        Dim frmStandbenchSelect As New frmStandardsSelection
        frmStandbenchSelect.ShowDialog()
        frmStandbenchSelect = Nothing

        InitializeForm()

    End Sub

    ''' <summary>
    ''' Tab 0 shows the read-only state standards and tab 1 shows the editable custom lists.
    ''' Switching tabs offers to save the custom list first and rebuilds the tree for the newly
    ''' shown tab.
    ''' </summary>
    Private Sub tabStandardType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabStandardType.SelectedIndexChanged

        If tabStandardType.SelectedIndex = 0 Then

            PromptSaveCustomStandard()

            btnAddCategory.Visible = False
            btnEdit.Visible = False
            btnAddStandard.Visible = False
            btnRemove.Visible = False

            treStandards.ContextMenu = Nothing

            lblDisplay.Text = ""

            ' The grade handler is called directly to rebuild the state tree for the current
            ' grade. It returns early when no grade is selected.
            cboGrade_SelectedIndexChanged(cboGrade, New System.EventArgs)

            ' A Nothing selection also compares equal to an empty string here. With no state
            ' chosen, the custom list's nodes would otherwise stay in the tree.
            If cboState.SelectedItem = "" Then

                treStandards.Nodes.Clear()

            End If


        Else

            btnAddCategory.Visible = True
            btnEdit.Visible = True
            btnAddStandard.Visible = True
            btnRemove.Visible = True

            treStandards.ContextMenu = Nothing

            ' Calling the handler directly reloads the selected custom file even though the
            ' combo's index did not change.
            cboFiles_SelectedIndexChanged(cboFiles, New System.EventArgs)

        End If

    End Sub

    ''' <summary>
    ''' Builds the topic list for the chosen state. Every file in the standards folder whose name
    ''' starts with the two-letter state code is loaded, and the file is grouped under its title
    ''' text. For example, two files for "CA - ..." that both carry the title "Core" become one
    ''' TypeLevel with two paths and one topic entry.
    ''' </summary>
    Private Sub cboState_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboState.SelectedIndexChanged

        If Not cboState.SelectedItem = "" Then

            'go through all the state files. for state selected, see if Type exists in oTypes collection. If it does not exist, then add it to list.
            'create Type record, add FileName; plus file name to collection of FileNames for given Type.
            'add type to cboTopic.

            Dim bErr As Boolean = False
            Dim m_Indx As Integer = 0
            Standards.g_DefaultStandardState = cboState.SelectedItem

            ' Keeps cboTopic_SelectedIndexChanged from reacting while the topic items are rebuilt.
            ' The flag is cleared before a topic is selected, so that selection does run the
            ' handler.
            bStartTopic = True

            Dim sFiles() As String = Directory.GetFiles(Common.g_StandardsPath)

            Dim oStateType As TypeLevel
            Dim bFound As Boolean = False
            Dim xmlStandards As New XmlDocument
            ' With no resolver, loading does not fetch external DTDs or entities.
            xmlStandards.XmlResolver = Nothing
            Dim sType As String
            Dim iFound As Integer

            cboTopic.BeginUpdate()
            cboTopic.Items.Clear()

            oStateTypes = New ArrayList

            For m_Indx = 0 To sFiles.Length - 1
                ' The state code is the first two characters of the combo item, for example "TX"
                ' from "TX - ...". It is compared with the first two characters of each file name.
                If cboState.SelectedItem.ToString().Substring(0, 2) = Path.GetFileName(sFiles(m_Indx)).Substring(0, 2) Then
                    Try
                        xmlStandards.Load(sFiles(m_Indx))

                        ' An empty title means the file has no title node, and that file is left
                        ' out of every topic.
                        sType = ExtractType(xmlStandards.DocumentElement)
                        iFound = 0
                        bFound = False

                        If sType <> "" Then

                            For iFound = 0 To oStateTypes.Count - 1
                                oStateType = CType(oStateTypes(iFound), TypeLevel)

                                If sType = oStateType.sName Then
                                    oStateType.oFiles.Add(sFiles(m_Indx))
                                    oStateTypes(iFound) = oStateType

                                    bFound = True
                                    Exit For
                                End If
                            Next

                            If Not bFound Then
                                Dim oType As New TypeLevel
                                oType.oFiles = New ArrayList
                                oType.oFiles.Add(sFiles(m_Indx))
                                oType.sName = sType
                                oStateTypes.Add(oType)

                                ' The topic item is added only together with a new TypeLevel,
                                ' which keeps cboTopic and oStateTypes index-aligned.
                                cboTopic.Items.Add(sType)
                            End If

                        End If
                    Catch ex As Exception
                        bErr = True
                    End Try
                End If
            Next

            cboTopic.EndUpdate()

            ' A single message is shown after the loop however many files failed, and the files
            ' that did load stay listed.
            If bErr Then
                DradaVan.ShowForm("At least one of the Standard files for this state is invalid. Please download the State Standards again.", vbOKOnly, "DraleZa", Nothing, "OK")
            End If

            bStartTopic = False

            ' Restores the last topic stored in Standards or falls back to the first one. On an
            ' empty combo, setting SelectedIndex to 0 throws, and the empty Catch absorbs that.
            Try
                If Not (Standards.g_DefaultStandardTopic Is Nothing) AndAlso Not (Standards.g_DefaultStandardTopic = "") Then
                    'use it if it exists, otherwise default to first topic.
                    iFound = cboTopic.Items.IndexOf(Standards.g_DefaultStandardTopic)

                    If iFound <> -1 Then
                        cboTopic.SelectedIndex = iFound
                    Else
                        cboTopic.SelectedIndex = 0
                    End If

                Else
                    cboTopic.SelectedIndex = 0
                End If
            Catch ex As Exception

            End Try

            ' Lets pending window messages run so the cascade of combo changes is painted before
            ' returning.
            System.Windows.Forms.Application.DoEvents()

        End If

    End Sub

    ''' <summary>
    ''' For the chosen topic, each of its files contributes one subject entry built from its subject
    ''' and year. sStateFiles receives the path in the same step, so the subject index locates its
    ''' file.
    ''' </summary>
    Private Sub cboTopic_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTopic.SelectedIndexChanged
        If bStartTopic = True OrElse cboTopic.SelectedItem = "" Then Exit Sub
        'For given Type, go through all state FileNames to find FileName that matches; then grab Subject; add Subject to cboSubject

        Standards.g_DefaultStandardTopic = cboTopic.SelectedItem

        bStartSubject = True

        Dim b As Integer = 0
        Dim xmlGrade As New XmlDocument
        xmlGrade.XmlResolver = Nothing
        Dim sSub As String
        Dim oStateType As TypeLevel

        cboSubject.BeginUpdate()
        cboSubject.Items.Clear()
        sStateFiles = New ArrayList

        If oStateTypes.Count > cboTopic.SelectedIndex Then

            oStateType = CType(oStateTypes(cboTopic.SelectedIndex), TypeLevel)

            For b = 0 To oStateType.oFiles.Count - 1
                If IO.File.Exists(oStateType.oFiles(b)) Then

                    xmlGrade.Load(oStateType.oFiles(b))

                    ' For example, a subject node with code "MA" and text "Math" plus a year node
                    ' "2010" gives "MA - Math 2010".
                    sSub = ExtractSubject(xmlGrade.DocumentElement) + " " + ExtractYear(xmlGrade.DocumentElement)

                    If Not sSub = "" Then
                        sStateFiles.Add(oStateType.oFiles(b))
                        cboSubject.Items.Add(sSub)
                    End If

                End If
            Next

        End If

        cboSubject.EndUpdate()

        bStartSubject = False

        Try
            If Not (Standards.g_DefaultStandardSubject Is Nothing) AndAlso Not (Standards.g_DefaultStandardSubject = "") Then

                'use it if it exists, otherwise default to first subject.
                b = cboSubject.Items.IndexOf(Standards.g_DefaultStandardSubject)

                If b <> -1 Then
                    cboSubject.SelectedIndex = b
                Else
                    cboSubject.SelectedIndex = 0
                End If

            Else
                cboSubject.SelectedIndex = 0
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Loads the file behind the chosen subject and lists its grade levels. Selecting a grade at
    ''' the end fires the grade handler, which builds the tree.
    ''' </summary>
    Private Sub cboSubject_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSubject.SelectedIndexChanged

        If Not bStartSubject And Not cboSubject.SelectedItem = "" Then

            Standards.g_DefaultStandardSubject = cboSubject.SelectedItem

            bStartSubject = True

            Dim xmlGrade As New XmlDocument
            xmlGrade.XmlResolver = Nothing
            Dim b As Integer

            ' sStateFiles was filled in the same order as cboSubject, so the subject index picks
            ' the matching file path.
            If IO.File.Exists(sStateFiles(cboSubject.SelectedIndex)) Then
                xmlGrade.Load(sStateFiles(cboSubject.SelectedIndex))

                ' ExtractGrades appends to oGrades, so the list must be replaced before each
                ' extraction or grades from the previous subject would remain.
                oGrades = New ArrayList
                ExtractGrades(xmlGrade.DocumentElement, oGrades)

                cboGrade.BeginUpdate()
                cboGrade.Items.Clear()

                For b = 0 To oGrades.Count - 1
                    Dim oGT As GradeLevel
                    oGT = CType(oGrades(b), GradeLevel)

                    cboGrade.Items.Add(oGT.sGL)
                Next

                cboGrade.EndUpdate()

                Try
                    If Not (Standards.g_DefaultStandardGrade Is Nothing) AndAlso Not (Standards.g_DefaultStandardGrade = "") Then
                        'use it if it exists, otherwise default to first grade.
                        b = cboGrade.Items.IndexOf(Standards.g_DefaultStandardGrade)

                        If b <> -1 Then
                            cboGrade.SelectedIndex = b
                        Else
                            cboGrade.SelectedIndex = 0
                        End If

                    Else
                        cboGrade.SelectedIndex = 0
                    End If
                Catch ex As Exception

                End Try

            End If

            bStartSubject = False

        End If

    End Sub

    ''' <summary>
    ''' Stores the chosen grade and calls Standards.WriteStandardsXML, which receives state, topic,
    ''' subject and grade as the starting point for the next InitializeForm. It then rebuilds the
    ''' tree with one root node labelled with the grade and fills it from that grade's standard
    ''' node.
    ''' </summary>
    Private Sub cboGrade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGrade.SelectedIndexChanged

        If cboGrade.SelectedItem = "" OrElse oGrades.Count < cboGrade.SelectedIndex OrElse oGrades(cboGrade.SelectedIndex) Is Nothing Then Exit Sub

        Standards.g_DefaultStandardGrade = cboGrade.SelectedItem
        Standards.WriteStandardsXML()

        System.Windows.Forms.Application.DoEvents()

        treStandards.BeginUpdate()

        treStandards.Nodes.Clear()

        System.Windows.Forms.Application.DoEvents()

        Dim t1 As TreeNode
        t1 = treStandards.Nodes.Add(cboGrade.SelectedItem)

        Dim oGT As GradeLevel
        oGT = CType(oGrades(cboGrade.SelectedIndex), GradeLevel)

        RecurseStandardTree(t1, oGT.oNode)

        treStandards.EndUpdate()

    End Sub

    Private Sub treStandards_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles treStandards.BeforeSelect, treStandards.BeforeSelect
        ' ImageIndex 0 and the unset value -1 are both labelled as categories, and 1 is labelled
        ' as a standard. For example, a standard node "Add fractions" shows "Standard:  Add
        ' fractions".
        lblDisplay.Text = IIf(e.Node.ImageIndex <= 0, "Category:  ", "Standard:  ") & e.Node.Text
    End Sub

    ''' <summary>
    ''' Also bound to the context-menu Add item. With no question selected, nothing can receive the
    ''' standard.
    ''' </summary>
    Private Sub treStandards_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles treStandards.DoubleClick, menuAdd.Click
        If m_oQuestion Is Nothing AndAlso m_oQuestionList Is Nothing Then Return
        AddToStandardsList(treStandards.SelectedNode)
    End Sub

    ''' <summary>
    ''' Dropping list items back onto the tree removes those standards from the selected question or
    ''' questions.
    ''' </summary>
    Private Sub treStandards_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles treStandards.DragDrop

        If e.Data.GetDataPresent(GetType(ListViewItem)) Then
            If lstvStandards.SelectedItems.Count > 0 Then
                RemoveSelectedStandards()
            End If
        End If

    End Sub

    Private Sub treStandards_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles treStandards.DragEnter

        If (e.Data.GetDataPresent(GetType(ListViewItem))) Then
            e.Effect = DragDropEffects.Move
        End If

    End Sub

    Private Sub treStandards_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles treStandards.ItemDrag

        ' The TreeNode itself is the drag payload. lstvStandards_DragEnter and
        ' lstvStandards_DragDrop read it back by type.
        treStandards.DoDragDrop(e.Item, DragDropEffects.Move)

    End Sub

    Private Sub lstvStandards_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstvStandards.DoubleClick
        If lstvStandards.SelectedItems.Count > 0 Then
            RemoveSelectedStandards()
        End If

    End Sub

    Private Sub lstvStandards_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstvStandards.ItemDrag

        ' The ListViewItem itself is the drag payload, which treStandards_DragEnter checks for by
        ' type.
        lstvStandards.DoDragDrop(e.Item, DragDropEffects.Move)

    End Sub

    Private Sub lstvStandards_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstvStandards.DragEnter

        If (e.Data.GetDataPresent(GetType(TreeNode))) Then
            Dim t As TreeNode
            t = e.Data.GetData(GetType(TreeNode))

            ' Only standard nodes (icon 1) are accepted, and a node labelled "Standards" is never
            ' accepted. The same rule appears in AddToStandardsList.
            If t.ImageIndex = 1 And Not t.Text = "Standards" Then
                e.Effect = DragDropEffects.Move
            End If
        End If

    End Sub

    Private Sub lstvStandards_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstvStandards.DragDrop

        If (e.Data.GetDataPresent(GetType(TreeNode))) Then
            Dim t As TreeNode
            t = e.Data.GetData(GetType(TreeNode))

            AddToStandardsList(t)

        End If

    End Sub

    Private Sub lstvStandards_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstvStandards.KeyDown

        If e.KeyCode = Keys.Delete Then
            If m_oQuestion Is Nothing AndAlso m_oQuestionList Is Nothing Then Return
            If lstvStandards.SelectedItems.Count > 0 Then
                RemoveSelectedStandards()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Deleting with the key works only on the custom tab. The root node, which has no parent, is
    ''' never removed here. A leaf is removed at once, while a node with descendants needs
    ''' confirmation. With nothing selected, the NullReferenceException is absorbed by the empty
    ''' Catch.
    ''' </summary>
    Private Sub treStandards_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles treStandards.KeyDown

        If tabStandardType.SelectedIndex = 1 Then
            If e.KeyCode = Keys.Delete Then
                Try
                    If Not treStandards.SelectedNode.Parent Is Nothing Then

                        If treStandards.SelectedNode.GetNodeCount(True) = 0 Then
                            treStandards.BeginUpdate()
                            treStandards.SelectedNode.Remove()
                            treStandards.EndUpdate()
                            bModified = True
                        Else
                            If DradaVan.ShowForm("Deleting a category will delete all categories and standards below it. Are you sure you want to continue?", vbOKCancel, "Standards", Nothing, "Delete") = System.Windows.Forms.DialogResult.OK Then
                                treStandards.BeginUpdate()
                                treStandards.SelectedNode.Remove()
                                treStandards.EndUpdate()
                                bModified = True
                            End If
                        End If

                    End If
                Catch ex As Exception

                End Try

                lstvStandards.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' A right click first selects the node under the cursor so the context menu acts on it.
    ''' Category nodes offer the new-category and new-standard items, and other nodes offer Add.
    ''' Clicking empty space disables edit, remove and new. Nothing here enables them again;
    ''' EnableFormButtonsAndMenuItems does.
    ''' </summary>
    Private Sub treStandards_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles treStandards.MouseDown

        If e.Button = System.Windows.Forms.MouseButtons.Right Then

            treStandards.SelectedNode = treStandards.GetNodeAt(e.X, e.Y)

            If Not treStandards.SelectedNode Is Nothing Then

                If treStandards.SelectedNode.Tag = "Category" Then

                    menuAdd.Visible = False
                    menuNew.Visible = True
                    menuCategory.Visible = True
                    menuStandard.Visible = True

                Else

                    menuAdd.Visible = True
                    menuNew.Visible = False
                    menuCategory.Visible = False
                    menuStandard.Visible = False

                End If

            Else

                menuEdit.Enabled = False
                menuRemove.Enabled = False
                menuNew.Enabled = False

            End If

        End If

    End Sub

    ''' <summary>
    ''' The tooltip text is replaced only when the hovered node's sibling index changes, not on
    ''' every mouse move. Text longer than 75 characters is wrapped by SplitToolTip. Leaving all
    ''' nodes clears the text and resets oldNodeIndex, so hovering the same node again shows its
    ''' text.
    ''' </summary>
    Private Sub treStandards_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles treStandards.MouseMove
        If Not tipStandards Is Nothing Then
            tipStandards.Active = True
        End If

        Dim nNode As TreeNode
        Dim iNodeIndex As Integer

        nNode = treStandards.GetNodeAt(e.X, e.Y)

        If Not nNode Is Nothing Then

            iNodeIndex = nNode.Index

            If Not iNodeIndex = oldNodeIndex Then

                oldNodeIndex = iNodeIndex

                If Not tipStandards Is Nothing Then

                    If tipStandards.Active = True Then
                        tipStandards.Active = False

                    End If

                    If nNode.Text <> Nothing Then
                        'set new text
                        If nNode.Text.Length > 75 Then
                            tipStandards.SetToolTip(treStandards, SplitToolTip(nNode.Text))
                        Else
                            tipStandards.SetToolTip(treStandards, nNode.Text)
                        End If

                    End If

                    tipStandards.Active = True

                End If
            End If
        Else

            tipStandards.SetToolTip(treStandards, "")
            oldNodeIndex = -1

        End If

    End Sub

    ''' <summary>
    ''' PromptSaveCustomStandard runs before currentFile is updated, so any save goes to the list
    ''' being left, not to the newly selected one.
    ''' </summary>
    Private Sub cboFiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFiles.SelectedIndexChanged

        If Not cboFiles.SelectedItem Is Nothing Then
            PromptSaveCustomStandard()

            If Not cboFiles.SelectedItem Is Nothing Then
                treStandards.BeginUpdate()

                treStandards.Nodes.Clear()

                ' Items listed from the folder keep the leading separator left by Substring, so
                ' the joined path may contain repeated separators.
                LoadTreeViewFromXmlFile((Common.g_CustomStandardsPath + "\\" & cboFiles.SelectedItem), treStandards)

                EnableFormButtonsAndMenuItems(True)

                treStandards.EndUpdate()

                bModified = False
            End If

            ' A file that fails to load leaves the tree without nodes, and the throw from
            ' Nodes.Item(0) is how corruption is detected. previousFile keeps the message from
            ' showing again when the same file is selected again.
            Dim previousFile As String = currentFile
            currentFile = cboFiles.SelectedItem
            Try
                treStandards.SelectedNode = treStandards.Nodes.Item(0)
            Catch ex As Exception
                'This standards file is corrupted.
                If cboFiles.IsHandleCreated AndAlso previousFile <> cboFiles.SelectedItem Then
                    DisplayCorruptedFileMessage(Common.g_CustomStandardsPath + "\\" & cboFiles.SelectedItem)
                End If
                EnableFormButtonsAndMenuItems(False)
                lblDisplay.Text = ""
            End Try

        Else

            treStandards.Nodes.Clear()
            EnableFormButtonsAndMenuItems(False)
            lblDisplay.Text = ""
            currentFile = ""

        End If

        treStandards.Refresh()

    End Sub

    ''' <summary>
    ''' Creates a new custom list. The name is asked for again until it has no invalid characters,
    ''' and a blank name cancels. An existing file is replaced only after a Yes. The new list starts
    ''' as a single root category named after it, which is written to disk at once and then reloaded
    ''' through cboFiles.
    ''' </summary>
    Private Sub btnNewFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewFile.Click

        Dim fName As String

        If cboFiles.Items.Count > 0 Then
            PromptSaveCustomStandard()
        End If

        fName = TTInputBox.ShowForm("Standards", "Enter a name for the new standards list:", "", False, Nothing, Nothing, "Save", "Cancel", -1)

        If Trim(fName) = "" Then Exit Sub

        fName = Trim(fName)

        While HasInvalidChars(fName)

            fName = TTInputBox.ShowForm("Standards", "Enter a name for the new standards list:", "", False, Nothing, Nothing, "Save", "Cancel", -1)

            If Trim(fName) = "" Then Exit Sub

        End While

        If fName.Equals("") Then Exit Sub

        ' The overwrite branch deletes the old file before listing the folder, so the new name is
        ' not listed twice. The other branch lists the folder before writing, for the same reason.
        If File.Exists(Common.g_CustomStandardsPath + "\" + fName + ".tps") Then

            If DradaVan.ShowForm("File name already exists; continuing will overwrite the existing standards file. Are you sure you want to continue?", MsgBoxStyle.YesNoCancel, "Standards", Nothing, "OK") = System.Windows.Forms.DialogResult.Yes Then

                bModified = False

                cboFiles.BeginUpdate()
                cboFiles.Items.Clear()

                If File.Exists(Common.g_CustomStandardsPath + "\" + fName + ".tps") Then
                    File.Delete(Common.g_CustomStandardsPath + "\" + fName + ".tps")
                End If

                Dim sFiles() As String = Directory.GetFiles(Common.g_CustomStandardsPath)
                Dim oTreeNode As TreeNode
                Dim b As Integer

                treStandards.BeginUpdate()

                treStandards.Nodes.Clear()
                oTreeNode = treStandards.Nodes.Add(fName)

                oTreeNode.Tag = "Category"
                oTreeNode.ImageIndex = 0
                oTreeNode.SelectedImageIndex = 0

                treStandards.EndUpdate()

                ' The new list is added first, so selecting index 0 later selects it.
                cboFiles.Items.Add(fName + ".tps")

                WriteToXml(Me.treStandards, Common.g_CustomStandardsPath + "\" + fName + ".tps")

                For b = 0 To sFiles.Length - 1
                    If sFiles(b).IndexOf(".tps") >= 0 Then
                        cboFiles.Items.Add(sFiles(b).Substring(Common.g_CustomStandardsPath.Length))
                    End If
                Next

                If cboFiles.Items.Count > 0 Then
                    bModified = False
                    ' bModified is cleared just before the selection so the cboFiles handler's
                    ' save prompt does not fire for the freshly written file.
                    cboFiles.SelectedIndex = 0
                    SetCustomButtons(True)
                Else
                    SetCustomButtons(False)
                End If

                cboFiles.EndUpdate()
                cboFiles.Refresh()

                bModified = True

            End If

        Else
            cboFiles.BeginUpdate()
            cboFiles.Items.Clear()
            Dim sFiles() As String = Directory.GetFiles(Common.g_CustomStandardsPath)
            Dim oTreeNode As TreeNode
            Dim b As Integer

            treStandards.BeginUpdate()

            treStandards.Nodes.Clear()
            oTreeNode = treStandards.Nodes.Add(fName)

            oTreeNode.Tag = "Category"
            oTreeNode.ImageIndex = 0
            oTreeNode.SelectedImageIndex = 0

            treStandards.EndUpdate()

            cboFiles.Items.Add(fName + ".tps")

            WriteToXml(Me.treStandards, Common.g_CustomStandardsPath + "\" + fName + ".tps")

            For b = 0 To sFiles.Length - 1
                If sFiles(b).IndexOf(".tps") >= 0 Then
                    cboFiles.Items.Add(sFiles(b).Substring(Common.g_CustomStandardsPath.Length))
                End If
            Next

            If cboFiles.Items.Count > 0 Then
                bModified = False
                cboFiles.SelectedIndex = 0
                SetCustomButtons(True)
            Else
                SetCustomButtons(False)
            End If

            cboFiles.EndUpdate()
            cboFiles.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Imports a .tps file from another folder by copying it into the custom folder. An existing
    ''' copy is replaced only after a Yes. The folder is then listed again and the imported file is
    ''' selected.
    ''' </summary>
    Private Sub btnLoadFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadFile.Click

        Dim dlgLoad As New Windows.Forms.OpenFileDialog
        dlgLoad.Title = "Import a Standards File"

        dlgLoad.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        dlgLoad.Filter = "Standards Lists (*.tps)|*.tps"
        dlgLoad.FilterIndex = 1
        dlgLoad.RestoreDirectory = True
        dlgLoad.CheckFileExists = True

        If dlgLoad.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim fName As String = dlgLoad.FileName
            ' path keeps the trailing separator, and fName becomes the bare file name, for example
            ' "C:\Docs\" and "Math.tps".
            Dim path As String = fName.Substring(0, fName.LastIndexOf("\") + 1)
            fName = fName.Substring(fName.LastIndexOf("\") + 1)

            If Not path.Equals(Common.g_CustomStandardsPath) And fName.IndexOf(".tps") >= 0 Then
                If File.Exists(Common.g_CustomStandardsPath + "\" + fName) Then
                    If DradaVan.ShowForm("File name already exists; continuing will overwrite the existing standards file. Are you sure you want to continue?", MsgBoxStyle.YesNoCancel, "Standards", Nothing, "OK") = System.Windows.Forms.DialogResult.Yes Then
                        If Not (path + fName) = (Common.g_CustomStandardsPath + "\" + fName) Then
                            File.Copy(path + fName, Common.g_CustomStandardsPath + "\" + fName, True)
                        End If
                    End If
                Else
                    File.Copy(path + fName, Common.g_CustomStandardsPath + "\" + fName, True)
                End If
                cboFiles.BeginUpdate()
                cboFiles.Items.Clear()
                Dim sFiles() As String = Directory.GetFiles(Common.g_CustomStandardsPath)
                Dim b As Integer

                For b = 0 To sFiles.Length - 1
                    If sFiles(b).IndexOf(".tps") >= 0 Then
                        cboFiles.Items.Add(sFiles(b).Substring(Common.g_CustomStandardsPath.Length))
                    End If
                Next

                If cboFiles.Items.Count > 0 Then
                    cboFiles.SelectedIndex = cboFiles.FindStringExact(fName)
                    currentFile = cboFiles.SelectedItem
                    SetCustomButtons(True)
                Else
                    SetCustomButtons(False)
                End If

                cboFiles.EndUpdate()

                ' Called directly so the tree loads even when the selected index is the same as
                ' before.
                cboFiles_SelectedIndexChanged(cboFiles, New System.EventArgs)
            End If

        End If
    End Sub

    ''' <summary>
    ''' The save prompt comes first so that the exported copy includes pending edits. The copy is
    ''' skipped when the chosen target is the stored file itself.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click

        If cboFiles.Items.Count = 0 Or cboFiles.SelectedItem Is Nothing Then Exit Sub

        PromptSaveCustomStandard()

        Dim dlgExport As New Windows.Forms.SaveFileDialog
        dlgExport.Title = "Export a Standards File"
        dlgExport.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        dlgExport.Filter = "Standards Lists (*.tps)|*.tps"
        dlgExport.FilterIndex = 1

        If dlgExport.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim fName As String = dlgExport.FileName
            If File.Exists(Common.g_CustomStandardsPath + "\" + currentFile) And Not fName = (Common.g_CustomStandardsPath + "\" + currentFile) Then
                File.Copy(Common.g_CustomStandardsPath + "\" + currentFile, fName, True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' bModified is cleared before the file is removed so no later prompt offers to save a list
    ''' that no longer exists. If the delete throws, the message is shown and the list entry stays.
    ''' </summary>
    Private Sub btnDeleteFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteFile.Click

        If cboFiles.Items.Count = 0 Then Exit Sub

        If Not cboFiles.SelectedItem Is Nothing Then

            If Not cboFiles.SelectedItem.Equals("") Then

                If DradaVan.ShowForm("Are you sure you wish to delete the currently selected standards list?", vbOKCancel, "Standards", Nothing, "Delete") = System.Windows.Forms.DialogResult.OK Then

                    bModified = False

                    If IO.File.Exists(Common.g_CustomStandardsPath + "\" & cboFiles.SelectedItem) Then
                        Try
                            File.Delete(Common.g_CustomStandardsPath + "\" & cboFiles.SelectedItem)
                        Catch ex As Exception
                            DradaVan.ShowForm(ex.Message, vbOKOnly, "DraleZa", Nothing, "OK")
                            Exit Sub
                        End Try

                        cboFiles.Items.Remove(cboFiles.SelectedItem)

                        treStandards.Nodes.Clear()

                        If cboFiles.Items.Count > 0 Then
                            cboFiles.SelectedIndex = 0
                            currentFile = cboFiles.SelectedItem
                            SetCustomButtons(True)
                        Else
                            SetCustomButtons(False)
                        End If
                    End If

                    bModified = False

                End If
            End If
        Else
            DradaVan.ShowForm("You must have at least one list to delete.", vbInformation, "Standards", Nothing, "OK")
        End If

        If treStandards.Nodes.Count = 0 Then
            lblDisplay.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Handles both add buttons, and sender's name decides whether a category or a standard is
    ''' created. The menu items reach here through PerformClick. A category must be selected because
    ''' standards cannot have children. The new name must not already appear anywhere in the tree
    ''' (ignoring case), and "Standards" in any case is refused.
    ''' </summary>
    Private Sub btnAddCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddCategory.Click, btnAddStandard.Click

        If treStandards.SelectedNode Is Nothing Then
            DradaVan.ShowForm("You must select a category before you can perform this action.", MsgBoxStyle.Exclamation, "Standards", Nothing, "OK")
            Exit Sub
        ElseIf Not treStandards.SelectedNode Is Nothing And treStandards.SelectedNode.Tag.Equals("Standard") Then
            DradaVan.ShowForm("Category must be selected.", vbOKOnly, "Standards", Nothing, "OK")
            Exit Sub
        End If

        Try

            Dim cat As String

            If sender.name = "btnAddCategory" Or sender.name = "menuCategory" Then
                cat = TTInputBox.ShowForm("Standards", "Enter the text for the new category:", "", False, Nothing, Nothing, "Save", "Cancel", -1)
            Else
                cat = TTInputBox.ShowForm("Standards", "Enter the text for the new standard:", "", False, Nothing, Nothing, "Save", "Cancel", -1)
            End If

            cat = cat.Trim()

            If CheckContains(cat) Then
                DradaVan.ShowForm("Name already exists in tree; please select a different standard name.", MsgBoxStyle.Exclamation, "Standards", Nothing, "OK")
                Exit Sub
            End If

            If Not cat.Equals("") And Not cat.ToUpper = "STANDARDS" Then

                If treStandards.SelectedNode Is Nothing Then
                    treStandards.SelectedNode = treStandards.Nodes(0)
                End If

                ' Only category nodes (icon 0) receive children, which also covers the root chosen
                ' just above.
                If treStandards.SelectedNode.ImageIndex = 0 Then

                    treStandards.BeginUpdate()

                    Dim oTreeNode As TreeNode = treStandards.SelectedNode.Nodes.Add(cat)

                    ' Category nodes use Tag "Category" and icon 0, and custom standards use Tag
                    ' "Standard" and icon 1. RecurseTree and AddToStandardsList rely on those
                    ' exact tags.
                    If sender.name = "btnAddCategory" Or sender.Name = "menuCategory" Then
                        oTreeNode.Tag = "Category"
                        oTreeNode.ImageIndex = 0
                        oTreeNode.SelectedImageIndex = 0
                    Else
                        oTreeNode.Tag = "Standard"
                        oTreeNode.ImageIndex = 1
                        oTreeNode.SelectedImageIndex = 1
                    End If
                    oTreeNode.EnsureVisible()

                    bModified = True

                    treStandards.EndUpdate()

                End If
            End If

        Catch ex As Exception

            DradaVan.ShowForm(ex.ToString, MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")

        End Try

    End Sub

    Private Sub menuStandard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuStandard.Click
        btnAddStandard.PerformClick()
    End Sub
    Private Sub menuCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuCategory.Click
        btnAddCategory.PerformClick()
    End Sub

    ''' <summary>
    ''' Same rules as the Delete key, except that removing the root node deletes the whole list file
    ''' through btnDeleteFile_Click. With nothing selected, the exception is absorbed.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click, menuRemove.Click

        If cboFiles.Items.Count = 0 Then Exit Sub

        Try
            If Not treStandards.SelectedNode.Parent Is Nothing Then
                If treStandards.SelectedNode.GetNodeCount(True) = 0 Then
                    treStandards.BeginUpdate()
                    treStandards.SelectedNode.Remove()
                    treStandards.EndUpdate()
                    bModified = True
                Else
                    If DradaVan.ShowForm("Deleting a category will delete all categories and standards below it. Are you sure you want to continue?", vbOKCancel, "Standards", Nothing, "Delete") = System.Windows.Forms.DialogResult.OK Then
                        treStandards.BeginUpdate()
                        treStandards.SelectedNode.Remove()
                        treStandards.EndUpdate()
                        bModified = True
                    End If
                End If
            Else
                If Not treStandards.SelectedNode.Text = "" Then
                    btnDeleteFile_Click(btnDeleteFile, e)
                End If
            End If

        Catch ex As Exception

        End Try

        If treStandards.Nodes.Count = 0 Then
            lblDisplay.Text = ""
        End If
        lstvStandards.Refresh()

    End Sub

    ''' <summary>
    ''' Renames the selected node. Empty or unchanged text is ignored. Changing only the letter case
    ''' is refused, because CheckContains compares without case and finds the node itself.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click, menuEdit.Click

        If cboFiles.Items.Count = 0 Then Exit Sub

        If Not treStandards.SelectedNode Is Nothing Then

            Dim ed As String

            If treStandards.SelectedNode.Tag = "Category" Then
                ed = TTInputBox.ShowForm("Standards", "Enter the new text for the category you selected:", treStandards.SelectedNode.Text, False, Nothing, Nothing, "Save", "Cancel", -1)
            Else
                ed = TTInputBox.ShowForm("Standards", "Enter the new text for the standard you selected:", treStandards.SelectedNode.Text, False, Nothing, Nothing, "Save", "Cancel", -1)
            End If

            ed = ed.Trim()

            If Not ed.Equals("") And Not ed.Equals(treStandards.SelectedNode.Text) Then
                If CheckContains(ed) Then
                    DradaVan.ShowForm("Name already exists in tree; please select a different standard name.", MsgBoxStyle.Exclamation, "Standards", Nothing, "OK")
                    Exit Sub
                End If

                treStandards.SelectedNode.Text = ed
                bModified = True

            End If

        End If
    End Sub

    ''' <summary>
    ''' Empties the standards of the current question, or of every selected question, marks each
    ''' one's parent dirty, and reports their GUIDs through AllStandardsRemoved.
    ''' </summary>
    Private Sub btnClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAll.Click
        Dim iQ As Integer
        Dim ModifiedQuestions As New ArrayList
        If Not m_oQuestion Is Nothing Or m_oQuestionList IsNot Nothing Then
            If Not m_bMultipleSelected Then
                lstvStandards.Items.Clear()
                If Not m_oQuestion Is Nothing Then

                    m_oQuestion.Standards.Clear()
                    m_oQuestion.Parent.MakeDirty()
                    ModifiedQuestions.Add(m_oQuestion.GUID)
                End If

            Else
                If Not m_oQuestionList Is Nothing Then
                    lstvStandards.Items.Clear()

                    For iQ = 0 To m_oQuestionList.Count - 1
                        m_oQuestionList(iQ).Standards.Clear()
                        m_oQuestionList(iQ).Parent.MakeDirty()
                        ModifiedQuestions.Add(m_oQuestionList(iQ).GUID)

                    Next
                End If
            End If

            RaiseEvent AllStandardsRemoved(ModifiedQuestions)
        End If


    End Sub

    ''' <summary>
    ''' Offers to save the open custom list before raising SaveClicked.
    ''' </summary>
    Private Sub btnSaveAndClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndClose.Click

        If cboFiles.Items.Count > 0 Then
            PromptSaveCustomStandard()
        End If
        RaiseEvent SaveClicked()

    End Sub

    ''' <summary>
    ''' Rebuilds the whole form. It creates the icon list once, makes sure both standards folders
    ''' exist, lists the .tps files in the custom folder, and refreshes the state list. It then sets
    ''' up whichever tab is showing.
    ''' </summary>
    Public Sub InitializeForm()
        Dim T As New IO.MemoryStream
        lstvStandards.Columns(0).Width = lstvStandards.Width - 6
        If imgStandards Is Nothing Then
            imgStandards = New ImageList
            Dim objImg As System.Drawing.Image
            objImg = My.Resources.category_16
            imgStandards.Images.Add(objImg)
            objImg = My.Resources.standard_16
            imgStandards.Images.Add(objImg)
            treStandards.ImageList = imgStandards
        End If

        Dim b As Integer = 0

        If Not IO.Directory.Exists(Common.g_StandardsPath) Then
            IO.Directory.CreateDirectory(Common.g_StandardsPath)
        End If

        If Not IO.Directory.Exists(Common.g_CustomStandardsPath) Then
            IO.Directory.CreateDirectory(Common.g_CustomStandardsPath)
        End If

        cboFiles.BeginUpdate()
        cboFiles.Items.Clear()
        Dim sFiles() As String = Directory.GetFiles(Common.g_CustomStandardsPath)

        For b = 0 To sFiles.Length - 1
            ' Any path containing ".tps" is listed. Each item is the path minus the folder prefix,
            ' so it still starts with the separator.
            If sFiles(b).IndexOf(".tps") >= 0 Then
                cboFiles.Items.Add(sFiles(b).Substring(Common.g_CustomStandardsPath.Length))
            End If
        Next

        If cboFiles.Items.Count > 0 Then
            ' Selecting the first list fires the cboFiles handler, which loads its tree. On tab 0
            ' that tree is cleared again just below.
            cboFiles.SelectedIndex = 0
            currentFile = cboFiles.SelectedItem
            SetCustomButtons(True)
        Else
            SetCustomButtons(False)
        End If

        cboFiles.EndUpdate()

        If Me.tabStandardType.SelectedIndex = 0 Then
            'clean up tree and display
            treStandards.Nodes.Clear()
            lblDisplay.Text = ""

        End If
        InitializeStandards()

        If tabStandardType.SelectedIndex = 0 Then
            btnAddCategory.Visible = False
            btnEdit.Visible = False
            btnAddStandard.Visible = False
            btnRemove.Visible = False

            treStandards.ContextMenu = Nothing

            'load last state inserted into XML (if any)
            Dim iFound As Integer

            ' Restoring the saved state fires the chain state, topic, subject, grade. Each step
            ' restores its own saved default, and the last one builds the tree.
            If Not (Standards.g_DefaultStandardState Is Nothing) AndAlso Not (Standards.g_DefaultStandardState = "") Then

                iFound = cboState.Items.IndexOf(Standards.g_DefaultStandardState)

                If iFound <> -1 Then
                    cboState.SelectedIndex = iFound
                    System.Windows.Forms.Application.DoEvents()
                End If
            End If

        Else
            If Not (cboFiles.SelectedItem Is Nothing) Then

                treStandards.BeginUpdate()

                LoadTreeViewFromXmlFile((Common.g_CustomStandardsPath + "\\" & cboFiles.SelectedItem), treStandards)

                treStandards.EndUpdate()
            End If

            treStandards.Refresh()

            btnAddCategory.Visible = True
            btnEdit.Visible = True
            btnAddStandard.Visible = True
            btnRemove.Visible = True

            treStandards.ContextMenu = cmnuTree

        End If

    End Sub

    Private Sub SetCustomButtons(ByVal enabled As Boolean)

        btnAddCategory.Enabled = enabled
        btnAddStandard.Enabled = enabled
        btnRemove.Enabled = enabled
        btnEdit.Enabled = enabled
        btnExport.Enabled = enabled
        btnDeleteFile.Enabled = enabled

    End Sub

    ''' <summary>
    ''' Shows only the standards that every selected question shares. Each standard of the first
    ''' question must be found in every other question, by ID, or by text when the ID is empty or
    ''' the empty GUID. For example, {A,B} and {B,C} list only B.
    ''' </summary>
    Public Sub MultipleQuestionsSelected(ByVal oList As List(Of TTQuestion))
        'set flag so it gets or sets correct property for questions
        m_bMultipleSelected = True
        If oList Is Nothing Then Return

        Dim bQDeep As Boolean = False

        m_oQuestionList = oList
        lstvStandards.BeginUpdate()
        lstvStandards.Items.Clear()
        lstvStandards.EndUpdate()
        'Find the Standard that exist in all selected questions
        lstvStandards.BeginUpdate()

        For istan As Integer = 0 To oList(0).Standards.Count - 1

            For iQuestion As Integer = 1 To oList.Count - 1
                bQDeep = False
                For istan2 As Integer = 0 To oList(iQuestion).Standards.Count - 1

                    If oList(0).Standards(istan).ID = ShowGUID(Guid.Empty) Or oList(0).Standards(istan).ID = "" Then
                        'if it the standard has no GUID compare the Text
                        If oList(0).Standards(istan).Text = oList(iQuestion).Standards(istan2).Text Then
                            bQDeep = True
                            Exit For
                        End If
                    Else
                        If (oList(0).Standards(istan).ID = oList(iQuestion).Standards(istan2).ID) Then
                            bQDeep = True
                            Exit For
                        End If
                    End If
                Next
                ' One question without a match is enough to reject this standard, so the remaining
                ' questions are not checked.
                If bQDeep = False Then
                    Exit For
                End If
            Next
            If bQDeep Then
                Dim listItem As ListViewItem = lstvStandards.Items.Add(oList(0).Standards(istan).Text)
                ' The upper-cased ID matches the comparison in RemoveSelectedStandards, which
                ' upper-cases both the Tag and the question's IDs.
                listItem.Tag = oList(0).Standards(istan).ID.ToUpper
            End If
        Next
        lstvStandards.EndUpdate()
    End Sub


    ''' <summary>
    ''' Keeps a reference to the question so that later additions and removals change it directly.
    ''' It lists its standards with their upper-cased IDs as tags.
    ''' </summary>
    Public Sub QuestionSelected(ByRef oQuestion As TTQuestion)
        m_bMultipleSelected = False
        m_oQuestionList = Nothing
        m_oQuestion = oQuestion 'keep pointer to selected Question
        lstvStandards.BeginUpdate()
        lstvStandards.Items.Clear()
        lstvStandards.EndUpdate()

        If oQuestion Is Nothing Then Exit Sub

        lstvStandards.BeginUpdate()

        Dim i As Integer

        For i = 0 To m_oQuestion.Standards.Count - 1

            lstvStandards.Items.Add(oQuestion.Standards(i).Text).Tag = oQuestion.Standards(i).ID.ToString.ToUpper

        Next

        lstvStandards.EndUpdate()

    End Sub

    ''' <summary>
    ''' Fills the state combo with one entry per distinct two-letter prefix among the .xml files in
    ''' the standards folder, sorted. For example, "CAmath.xml", "CAsci.xml" and "TXela.xml" give
    ''' "CA - " and "TX - ", each followed by the name from Standards.StateNameFromAbbrev. The
    ''' previous selection is restored if it still exists, and otherwise the dependent combos are
    ''' emptied.
    ''' </summary>
    Private Sub InitializeStandards()

        Dim sOldState As String = ""

        If Not IO.Directory.Exists(Common.g_StandardsPath) Then

            IO.Directory.CreateDirectory(Common.g_StandardsPath)

            ' A folder that has just been created holds no files, so nothing is listed.
            Exit Sub
        End If

        'load file, and enumerate states; load state files.

        Standards.LoadStandardsXML()

        Dim sFiles() As String = Directory.GetFiles(Common.g_StandardsPath)
        Dim m_Indx As Integer = 0
        Dim cFiles As New ArrayList
        Dim sStateCode As String

        For m_Indx = 0 To sFiles.Length - 1

            'Grab the extension and compare with XML
            If sFiles(m_Indx).Substring(sFiles(m_Indx).Length - 3).ToLower = "xml" Then

                sStateCode = Path.GetFileName(sFiles(m_Indx)).Substring(0, 2)

                If Not cFiles.Contains(sStateCode) Then
                    cFiles.Add(sStateCode)
                End If

            End If

        Next

        'note: at one point this got changed to the whole state name instead of the state abbreviation.
        'however, in practice this really cannot work because states are statically named here whereas they should come from an external source. thus, if the
        'file does not have the full and correct state name then standards are not found. reverting to state abbreviation.
        sOldState = cboState.SelectedItem

        ' Sorting the codes sorts the entries, since each entry starts with its code.
        cFiles.Sort()

        cboState.BeginUpdate()

        cboState.Items.Clear()

        If cFiles.Count = 0 Then
            cboState.Items.Add("")

            cboState.Items.RemoveAt(0)

        End If

        For m_Indx = 0 To cFiles.Count - 1
            cboState.Items.Add(cFiles.Item(m_Indx) & " - " & Standards.StateNameFromAbbrev(cFiles.Item(m_Indx)))
        Next

        cboState.EndUpdate()

        If cboState.Items.Count = 0 Then
            ClearStandardsComboboxes()
        Else
            If sOldState <> "" Then
                If cboState.Items.Contains(sOldState) Then
                    Try
                        ' Setting SelectedItem fires cboState_SelectedIndexChanged, which rebuilds
                        ' the topics.
                        cboState.SelectedItem = sOldState
                    Catch ex As Exception

                    End Try
                Else
                    ClearStandardsComboboxes()
                End If
            Else
                ClearStandardsComboboxes()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Searches depth first. A title node returns its own text, and any other node returns the
    ''' texts found below it joined end to end, so several titles would be concatenated. For
    ''' example, a title of "Core" nested anywhere gives "Core", and no title gives "".
    ''' </summary>
    Private Function ExtractType(ByVal oNode As XmlNode) As String
        'recursively search node name till "title" node is found; then extract value.
        Dim sValue As String
        If oNode.Name.ToUpper = "title".ToUpper Then
            Return oNode.InnerText
        Else
            If oNode.HasChildNodes = True Then
                Dim oChildNode As XmlNode
                sValue = ""
                For Each oChildNode In oNode.ChildNodes
                    sValue &= ExtractType(oChildNode)
                Next

                Return sValue
            End If
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Same search as ExtractType, but the result combines the subject's code attribute with its
    ''' text, for example "MA - Math".
    ''' </summary>
    Private Function ExtractSubject(ByVal oNode As XmlNode) As String
        'recursively search node name till "subject" node is found; then extract value.
        Dim sValue As String
        If oNode.Name.ToUpper = "subject".ToUpper Then
            Return oNode.Attributes("code").Value & " - " & oNode.InnerText
        Else
            If oNode.HasChildNodes = True Then
                Dim oChildNode As XmlNode
                sValue = ""
                For Each oChildNode In oNode.ChildNodes
                    sValue &= ExtractSubject(oChildNode)
                Next

                Return sValue
            End If
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Same depth-first search, returning the text of each year node found.
    ''' </summary>
    Public Function ExtractYear(ByVal oNode As XmlNode) As String
        'recursively search node name till "year" node is found; then extract value.
        Dim sValue As String
        If oNode.Name.ToUpper = "year".ToUpper Then
            Return oNode.InnerText
        Else
            If oNode.HasChildNodes = True Then
                Dim oChildNode As XmlNode
                sValue = ""
                For Each oChildNode In oNode.ChildNodes
                    sValue &= ExtractYear(oChildNode)
                Next
                Return sValue
            End If
        End If

        Return ""

    End Function

    ''' <summary>
    ''' For each standard node, the first grade child gives one GradeLevel, for example "05 - Grade
    ''' 5", and that entry stores the standard node itself. The search does not go below a standard
    ''' node. Entries are appended to the oGrades field, which the caller also passes as oGLs.
    ''' </summary>
    Private Sub ExtractGrades(ByVal oNode As XmlNode, ByRef oGLs As ArrayList)
        'recursively look for node with code attributes
        If oNode.Name.ToUpper = "standard".ToUpper Then
            If oNode.HasChildNodes = True Then
                Dim oChildNode As XmlNode
                For Each oChildNode In oNode.ChildNodes

                    If oChildNode.Name.ToUpper = "grade".ToUpper Then
                        Dim oGT As New GradeLevel
                        oGT.sGL = oChildNode.Attributes("code").Value & " - " & oChildNode.InnerText
                        oGT.oNode = oNode 'store standard node.
                        oGrades.Add(oGT)
                        Exit For
                    End If
                Next

            End If

        Else 'recurse extract until we hit standard node (which is unique)
            If oNode.HasChildNodes = True Then

                For Each oChildNode As XmlNode In oNode.ChildNodes
                    ExtractGrades(oChildNode, oGLs)
                Next

            End If
        End If

    End Sub

    ''' <summary>
    ''' Only topic elements become tree nodes, and every other element is just passed through to its
    ''' children with the same parent. A topic's label is the optional state_num prefix plus the
    ''' text of its first CDATA child. Its children are then walked with the new node as parent, so
    ''' nested topics become subnodes.
    ''' </summary>
    Private Sub RecurseStandardTree(ByRef oTreeNode As TreeNode, ByVal oNode As XmlNode)
        'check if current node is "topic" node; if yes; add current node text as oTreeNode and then recurse down tree.
        'if current node is "standard" node then recurse.

        'note: there is a limitation here insofar as topic.
        'in cases where more than one sub topic exists, this should check for a "grades" node that contains a child "grade" nodes.
        'if more than one "grade" child node, then iterate through child grades (with a "grade" node present, state files may not be parsed correctly.

        Dim indx As Integer
        Dim aNode As XmlNode
        Dim t1 As System.Windows.Forms.TreeNode

        If oNode.Name.ToUpper = "topic".ToUpper Then
            Try
                If oNode.HasChildNodes Then
                    indx = 0
                    t1 = New System.Windows.Forms.TreeNode 'This node will get initialized below. This is just to keep the Editor happy

                    Dim childTitle As String

                    For indx = 0 To oNode.ChildNodes.Count - 1
                        ' XmlNode.Name for a CDATA section is "#cdata-section", which contains
                        ' "CDATA" once upper-cased.
                        If oNode.ChildNodes(indx).Name.ToUpper.IndexOf("CDATA") >= 0 Then

                            childTitle = ""

                            If Not oNode.Attributes("state_num") Is Nothing Then
                                childTitle = oNode.Attributes("state_num").Value & " - "
                            Else
                                childTitle = ""
                            End If

                            ' When linkable is "Y", the text is passed through DES.Decrypt. If
                            ' that throws, the raw text is used, so unencrypted files also
                            ' display.
                            If Not oNode.Attributes("linkable") Is Nothing AndAlso oNode.Attributes("linkable").Value.ToUpper = "Y" Then
                                Try
                                    t1 = oTreeNode.Nodes.Add(childTitle + DES.Decrypt(oNode.ChildNodes(indx).InnerText))
                                Catch ex As Exception
                                    t1 = oTreeNode.Nodes.Add(childTitle + oNode.ChildNodes(indx).InnerText)
                                End Try

                            Else
                                t1 = oTreeNode.Nodes.Add(childTitle + oNode.ChildNodes(indx).InnerText)
                            End If

                            Exit For
                        End If
                    Next

                    aNode = Nothing

                    For Each aNode In oNode.ChildNodes
                        RecurseStandardTree(t1, aNode)
                    Next

                    ' Linkable topics become standards whose Tag is "Standard" followed by the id
                    ' with its hyphens removed. For example, id
                    ' "12345678-1234-1234-1234-123456789abc" gives
                    ' "Standard12345678123412341234123456789abc". AddToStandardsList later strips
                    ' the prefix and parses the rest as a GUID.
                    If Not oNode.Attributes("linkable") Is Nothing AndAlso oNode.Attributes("linkable").Value.ToUpper = "Y" Then
                        Try
                            t1.Tag = "Standard" + DES.Decrypt(oNode.Attributes("id").Value).ToString().Replace("-", "")
                        Catch ex As Exception
                            t1.Tag = "Standard" + oNode.Attributes("id").Value.ToString().Replace("-", "")
                        End Try

                        t1.ImageIndex = 1
                        t1.SelectedImageIndex = 1
                    Else
                        t1.Tag = "Category"
                        t1.ImageIndex = 0
                        t1.SelectedImageIndex = 0

                    End If

                    t1.EnsureVisible()

                End If

            Catch ex As Exception
                DradaVan.ShowForm(ex.ToString, MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            End Try

        Else
            If oNode.HasChildNodes Then
                Dim aNode2 As XmlNode
                For Each aNode2 In oNode.ChildNodes
                    RecurseStandardTree(oTreeNode, aNode2)
                Next

            End If

        End If

    End Sub

    ''' <summary>
    ''' Takes the selected list items and removes them from the view. In each affected question it
    ''' then removes every standard that matches a selected ID or text. The event fires only when
    ''' the view ends up empty, and it lists the questions left with no standards.
    ''' </summary>
    Private Sub RemoveSelectedStandards()
        Dim sGuids As New ArrayList
        Dim ModifiedQuestions As New ArrayList
        Dim lList As New ArrayList
        Dim oSQ As TTQuestion
        Dim i As Integer
        Dim standardsTexts As New ArrayList

        ' The items are copied before ClearSelectedStandards removes them from the view.
        lList.AddRange(Me.lstvStandards.SelectedItems)
        sGuids = Me.GetStandardsGUIDs(lList)
        standardsTexts = Me.GetStandardsTexts(lList)

        lstvStandards.BeginUpdate()

        ClearSelectedStandards()

        Dim SQList As New List(Of TTQuestion)

        If Not m_bMultipleSelected Then
            If Not m_oQuestion Is Nothing Then
                SQList.Add(m_oQuestion)
            End If
        ElseIf Not m_oQuestionList Is Nothing Then
            SQList.AddRange(m_oQuestionList)
        End If

        For Each oSQ In SQList
            i = 0

            ' i advances only when nothing was removed, because a removal shifts the next standard
            ' into position i.
            Do While i < oSQ.Standards.Count
                If sGuids.Contains(oSQ.Standards(i).ID.ToUpper) Then
                    'remove match
                    oSQ.Standards.Remove(oSQ.Standards(i))
                    oSQ.Parent.MakeDirty()
                ElseIf standardsTexts.Contains(oSQ.Standards(i).Text) Then
                    oSQ.Standards.Remove(oSQ.Standards(i))
                    oSQ.Parent.MakeDirty()
                Else
                    i += 1
                End If
            Loop
            If oSQ.Standards.Count = 0 Then
                ModifiedQuestions.Add(oSQ.GUID)
            End If
        Next

        If lstvStandards.Items.Count = 0 Then
            RaiseEvent AllStandardsRemoved(ModifiedQuestions)
        End If

        lstvStandards.EndUpdate()
        lstvStandards.Refresh()

    End Sub

    ''' <summary>
    ''' Returns the upper-cased tags of the items. Items whose tag is empty or Nothing are skipped,
    ''' and those are matched only by text.
    ''' </summary>
    Private Function GetStandardsGUIDs(ByVal StanViewSelectedItems) As ArrayList
        Dim sGuids As New ArrayList
        For Each item As ListViewItem In StanViewSelectedItems
            If Not item.Tag = "" Then
                sGuids.Add(item.Tag.ToString.ToUpper)
            End If
        Next
        Return sGuids
    End Function


    Private Function GetStandardsTexts(ByVal StanViewSelectedItems) As ArrayList
        Dim sTexts As New ArrayList
        For Each item As ListViewItem In StanViewSelectedItems
            sTexts.Add(item.Text)
        Next
        Return sTexts
    End Function

    Private Sub ClearSelectedStandards()
        Dim iListIndex As Integer
        Dim iList As New ArrayList

        iList.AddRange(lstvStandards.SelectedIndices)
        'copy indexs and reverse order of index so that the last item in list is first
        'this makes the indexs still valid while deleting items
        iList.Reverse()
        'Remove items from listview
        For Each iListIndex In iList
            Me.lstvStandards.Items.RemoveAt(iListIndex)
        Next
    End Sub

    ''' <summary>
    ''' Fills the tree from a custom list file. FileMode.OpenOrCreate creates an empty file if it is
    ''' missing, and the Load failure that follows is absorbed, which leaves the tree without nodes.
    ''' Callers clear the tree first and detect that state. Finally always closes the stream.
    ''' </summary>
    Private Sub LoadTreeViewFromXmlFile(ByVal file_name As String, ByVal trv As TreeView)
        If m_bBadStandardFilename Then

            Exit Sub

        Else


            Dim fs As New System.IO.FileStream(file_name, IO.FileMode.OpenOrCreate, IO.FileAccess.Read, IO.FileShare.Read)
            Dim xml_doc As New XmlDocument
            xml_doc.XmlResolver = Nothing

            Try
                xml_doc.Load(fs)

                trv.Nodes.Clear()
                AddTreeViewChildNodes(trv.Nodes, xml_doc.DocumentElement)

                xml_doc = Nothing

            Catch ex As Exception

            Finally
                fs.Close()

            End Try

        End If


    End Sub

    ''' <summary>
    ''' Reads the format written by RecurseTree. A standard element becomes a leaf labelled with its
    ''' text. A category element becomes a node labelled with its name attribute, and its children
    ''' are then added below that node.
    ''' </summary>
    Private Sub AddTreeViewChildNodes(ByVal parent_nodes As TreeNodeCollection, ByVal xml_node As XmlNode)

        Dim tag_node As XmlNode
        Dim new_node As TreeNode
        Dim xmal As XmlAttribute
        Dim alist As XmlAttributeCollection

        For Each tag_node In xml_node.ChildNodes
            new_node = Nothing

            If tag_node.Name.ToLower = "standard" Then
                new_node = parent_nodes.Add(tag_node.InnerText)
                new_node.Tag = "Standard"
                new_node.ImageIndex = 1
                new_node.SelectedImageIndex = 1
            ElseIf tag_node.Name.ToLower = "category" Then
                alist = tag_node.Attributes
                If Not alist Is Nothing Then
                    For Each xmal In alist
                        If xmal.Name = "name" Then
                            new_node = parent_nodes.Add(xmal.Value)
                            new_node.Tag = "Category"
                            new_node.ImageIndex = 0
                            new_node.SelectedImageIndex = 0

                        End If
                    Next
                End If

                If Not new_node Is Nothing Then
                    AddTreeViewChildNodes(new_node.Nodes, tag_node)
                End If
            End If

            new_node.EnsureVisible()
        Next tag_node
    End Sub

    ''' <summary>
    ''' Saves the tree from its first root node, wrapped in a standardslist element. Any existing
    ''' file is deleted first. A path longer than 260 characters is cut to its first 255 characters
    ''' plus ".tps", which is 259, and m_bBadStandardFilename is set. When the last separator is at
    ''' position 248 or beyond, no file is written.
    ''' </summary>
    Private Sub WriteToXml(ByVal trv As TreeView, ByVal outfile As String)
        Dim xmlDoc As New XmlDocument
        Dim xmlFrag As XmlDocumentFragment = xmlDoc.CreateDocumentFragment
        Try

            m_bBadStandardFilename = False
            Dim xmlRoot As XmlElement = xmlDoc.CreateElement("standardslist")
            xmlDoc.AppendChild(xmlRoot)
            xmlDoc.DocumentElement.AppendChild(RecurseTree(trv.Nodes(0), xmlDoc))

            If File.Exists(outfile) Then
                File.Delete(outfile)
            End If
            If outfile.LastIndexOf("\") < 248 Then
                If outfile.Length > 260 Then

                    DradaVan.ShowForm("The filename specified is too long.  The name will be truncated before the file is saved.", vbOKOnly, "DraleZa", Nothing, "OK")
                    m_bBadStandardFilename = True
                    outfile = outfile.Substring(0, 255) + ".tps" 'need to add in the extension .tps as well
                End If
                ' With a Nothing encoding, XmlTextWriter writes UTF-8.
                Dim xwr As XmlTextWriter = New XmlTextWriter(outfile, Nothing)
                xwr.Formatting = Formatting.None
                xmlDoc.Save(xwr)
                xwr.WriteEndDocument()
                xwr.Close()
                xwr = Nothing

            End If
        Catch ex As System.IO.PathTooLongException
            DradaVan.ShowForm("The filename specified is too long.  The name will be truncated before the file is saved.", vbOKOnly, "DraleZa", Nothing, "OK")
            m_bBadStandardFilename = True
        Catch ex As Exception
            DradaVan.ShowForm(ex.ToString, vbOKOnly, "DraleZa", Nothing, "OK")
            m_bBadStandardFilename = True

        Finally


            xmlDoc = Nothing
            xmlFrag = Nothing

        End Try


    End Sub

    ''' <summary>
    ''' Nodes whose Tag is exactly "Standard" become a standard element holding the text. Every
    ''' other node becomes a category element with a name attribute and its children nested inside,
    ''' for example a category named "Math" holding a standard "Add". State standards carry an id
    ''' after "Standard" in their tag, so they would be written as categories.
    ''' </summary>
    Private Function RecurseTree(ByVal parent_node As TreeNode, ByVal oDoc As XmlDocument) As XmlElement
        ' Get this node's element.
        Dim tag_element As XmlElement
        If parent_node.Tag = "Standard" Then
            tag_element = oDoc.CreateElement("standard")
            tag_element.InnerText = parent_node.Text
        Else
            tag_element = oDoc.CreateElement("category")
            tag_element.SetAttribute("name", parent_node.Text)
            Console.WriteLine(parent_node.Text)
            Dim child_node As TreeNode
            For Each child_node In parent_node.Nodes
                tag_element.AppendChild(RecurseTree(child_node, oDoc))
            Next
        End If

        Return tag_element 'return the element created by the node


    End Function

    ''' <summary>
    ''' Checks each of the nine characters in the literal in turn, using one-based Mid$. At the
    ''' first one found it shows the message and returns True, so "a:b" stops at ':'. The blank
    ''' check sits inside the loop and fires on its first pass.
    ''' </summary>
    Private Function HasInvalidChars(ByVal CurString As String) As Boolean

        Dim Counter As Integer

        For Counter = 1 To Len("/\:*?<>|""")

            If InStr(CurString, Mid$("/\:*?<>|""", Counter, 1)) Then
                DradaVan.ShowForm("A filename cannot contain any of the following characters:" & vbCrLf _
                           & vbTab & vbTab & "/\:*?<>|""", MsgBoxStyle.Information, "Standards", Nothing, "OK")
                Return True
            End If

            If Trim(CurString) = "" Then
                DradaVan.ShowForm("A filename cannot be blank.", MsgBoxStyle.Information, "Standards", Nothing, "OK")
                Return True
            End If

        Next

        Return False

    End Function

    ''' <summary>
    ''' Turns all tree editing commands on or off together. It is used when a custom list loads or
    ''' fails to load.
    ''' </summary>
    Private Sub EnableFormButtonsAndMenuItems(ByVal enable As Boolean)

        menuEdit.Enabled = enable
        menuNew.Enabled = enable
        menuCategory.Enabled = enable
        menuRemove.Enabled = enable

        btnAddCategory.Enabled = enable
        btnEdit.Enabled = enable
        btnAddStandard.Enabled = enable
        btnRemove.Enabled = enable

    End Sub

    ''' <summary>
    ''' Adds a standard node to the selected question or questions. A node is refused if any list
    ''' item already has the same text. A custom standard (Tag exactly "Standard") gets the tag
    ''' "NA", the empty GUID and an empty source. A state standard gets its GUID parsed from the tag
    ''' and the AcademicBenchmarks source.
    ''' </summary>
    Private Sub AddToStandardsList(ByRef tn As TreeNode)
        Dim stan As String = ""
        Dim stanGuid As Guid
        If m_oQuestion Is Nothing AndAlso m_oQuestionList Is Nothing Then Return

        If Not tn Is Nothing AndAlso (tn.ImageIndex = 1 And Not tn.Text = "Standards") Then

            Dim aListItem As ListViewItem
            Dim bOK As Boolean = True

            For Each aListItem In lstvStandards.Items
                If tn.Text.Equals(aListItem.Text) Then bOK = False
            Next
            If bOK Then
                Try

                    lstvStandards.BeginUpdate()
                    If tn.Tag.ToString = "Standard" Then
                        stan = "NA"
                        stanGuid = Guid.Empty
                    Else
                        ' Substring(8) drops the eight letters of "Standard", leaving the 32 hex
                        ' digits that New Guid accepts.
                        stan = tn.Tag.ToString.Substring(8)
                        stanGuid = New Guid(stan.ToString)
                    End If

                    lstvStandards.Items.Add(tn.Text, 1).Tag = stan

                    lstvStandards.EndUpdate()

                    lstvStandards.Refresh()


                    Dim oStandard As TTStandard
                    If stanGuid = Guid.Empty Then
                        oStandard = New TTStandard(ShowGUID(stanGuid), tn.Text, "")
                    Else
                        oStandard = New TTStandard(ShowGUID(stanGuid), tn.Text, TTStandard.AcademicBenchmarks)
                    End If


                    If Not m_bMultipleSelected Then
                        'only add if question has been previously set
                        If Not m_oQuestion Is Nothing Then
                            m_oQuestion.Standards.Add(oStandard)
                            m_oQuestion.Parent.MakeDirty()
                        End If
                    Else
                        If Not m_oQuestionList Is Nothing Then
                            Dim i As Integer
                            Dim bchk As Boolean
                            Dim istan As Integer
                            For i = 0 To m_oQuestionList.Count - 1

                                bchk = True
                                ' When adding to several questions, a question is skipped if it
                                ' already has this ID. If the standard has no ID, it is skipped
                                ' when it already has the same text, ignoring case.
                                If Not oStandard.ID.ToUpper = ShowGUID(Guid.Empty) AndAlso Not oStandard.ID.ToUpper = "" Then

                                    For istan = 0 To m_oQuestionList(i).Standards.Count - 1


                                        If oStandard.ID.ToUpper = m_oQuestionList(i).Standards(istan).ID.ToUpper Then
                                            bchk = False
                                            Exit For
                                        End If

                                    Next
                                Else

                                    For istan = 0 To m_oQuestionList(i).Standards.Count - 1


                                        If oStandard.Text.ToUpper = m_oQuestionList(i).Standards(istan).Text.ToUpper Then
                                            bchk = False
                                            Exit For
                                        End If

                                    Next
                                End If

                                If bchk Then
                                    m_oQuestionList(i).Standards.Add(oStandard)

                                    m_oQuestionList(i).Parent.MakeDirty()

                                End If

                            Next
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If

            ' Raised even when the duplicate check skipped the addition.
            RaiseEvent StandardAdded()
        End If

    End Sub

    ''' <summary>
    ''' Returns True if any node in the tree has exactly this text, ignoring case. CheckNode returns
    ''' False on a match, and the results are combined with And, so a single match anywhere turns
    ''' the result True.
    ''' </summary>
    Private Function CheckContains(ByVal sT As String) As Boolean

        Dim bNotFound As Boolean = True
        For Each oRoot As TreeNode In treStandards.Nodes
            bNotFound = bNotFound And CheckNode(oRoot, sT)
        Next
        Return Not bNotFound

    End Function

    ''' <summary>
    ''' Returns False when this node or any node below it matches st, ignoring case, and True
    ''' otherwise.
    ''' </summary>
    Private Function CheckNode(ByVal node As TreeNode, ByVal st As String) As Boolean

        If st.ToUpper = node.Text.ToUpper Then

            Return False

        Else

            Dim bReturn As Boolean = True
            Dim iNodeCount As Integer = 0

            For iNodeCount = 0 To node.GetNodeCount(False) - 1

                bReturn = bReturn And CheckNode(node.Nodes(iNodeCount), st)

            Next

            Return bReturn

        End If

    End Function

    ''' <summary>
    ''' Collects words, each followed by a space. Once a line passes 70 characters it is emitted
    ''' with a CRLF. Callers pass only text longer than 75 characters, so at least one line is
    ''' emitted. If the leftover tail is shorter than 8 characters, the last CRLF is dropped so the
    ''' tail joins the previous line; for example, a final "end " stays on the line above.
    ''' </summary>
    Private Function SplitToolTip(ByVal sOrig As String) As String
        Dim sSeparator As String = " "
        Dim sLineBreak As String = vbCrLf
        Dim sLine As String = ""
        Dim sResult As String = ""
        Dim sWord As String = ""
        For Each sWord In sOrig.Split(sSeparator)
            sLine += sWord + sSeparator
            If Len(sLine) > 70 Then
                sResult += sLine + sLineBreak
                sLine = ""
            End If
        Next
        If Len(sLine) < 8 Then
            sResult = sResult.Substring(0, sResult.Length - 2)
        End If
        Return sResult + sLine

    End Function

    ''' <summary>
    ''' Saves to currentFile only after a Yes. bModified is cleared either way, so declining means
    ''' the same edits are not asked about again.
    ''' </summary>
    Private Sub PromptSaveCustomStandard()


        If bModified = True And Not currentFile = "" Then
            If DradaVan.ShowForm("Standard " + currentFile + " has been modified, would you like to save it?", MsgBoxStyle.YesNo, "Standards", Nothing, "OK") = System.Windows.Forms.DialogResult.Yes Then
                WriteToXml(Me.treStandards, Common.g_CustomStandardsPath + "\" + currentFile)
            End If

            bModified = False

        End If

    End Sub

    Private Sub btnAddToStandardList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddToStandardList.Click
        If m_oQuestion Is Nothing AndAlso m_oQuestionList Is Nothing Then Return
        AddToStandardsList(treStandards.SelectedNode)
    End Sub

    ''' <summary>
    ''' Any exception raised while removing is absorbed.
    ''' </summary>
    Private Sub btnRemoveFromStandardList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveFromStandardList.Click
        If m_oQuestion Is Nothing AndAlso m_oQuestionList Is Nothing Then Return

        Try
            If lstvStandards.SelectedItems.Count > 0 Then
                RemoveSelectedStandards()
            End If
        Catch ex As Exception

        End Try

        lstvStandards.Refresh()

    End Sub

    Private Sub lstvStandards_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstvStandards.Resize
        ' Keeps the single column slightly narrower than the control as it resizes.
        lstvStandards.Columns(0).Width = lstvStandards.Width - 6
    End Sub

    ''' <summary>
    ''' Turns on or off only the controls that change the question's standards; browsing the tree is
    ''' unaffected.
    ''' </summary>
    Public Sub ToggleStandardEditing(ByVal enabled As Boolean)

        lstvStandards.Enabled = enabled
        btnAddToStandardList.Enabled = enabled
        btnRemoveFromStandardList.Enabled = enabled
        btnClearAll.Enabled = enabled

    End Sub

    ''' <summary>
    ''' Empties the topic, subject and grade combos. The tree and oGrades are left as they are.
    ''' </summary>
    Private Sub ClearStandardsComboboxes()
        cboTopic.Items.Clear()
        cboTopic.Items.Add("")
        cboTopic.Items.RemoveAt(0)
        cboTopic.Refresh()
        cboSubject.Items.Clear()
        cboSubject.Items.Add("")
        cboSubject.Items.RemoveAt(0)
        cboSubject.Refresh()
        cboGrade.Items.Clear()
        cboGrade.Items.Add("")
        cboGrade.Items.RemoveAt(0)
        cboGrade.Refresh()
    End Sub

End Class
