<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TTQuestionViewer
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

    ''NOTE: The following procedure is required by the Windows Form Designer
    ''It can be modified using the Windows Form Designer.  
    ''Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TTQuestionViewer))
        Me.pnlSuperTop = New System.Windows.Forms.Panel
        Me.pnlWarning = New System.Windows.Forms.Panel
        Me.lblWarning = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblVersions = New System.Windows.Forms.Label
        Me.lblQuestionType = New CYVIRO.TTTitleSeparator
        Me.txtQuestion = New System.Windows.Forms.TextBox
        Me.pnlNumericResponse = New System.Windows.Forms.Panel
        Me.txtAcceptableVal = New CYVIRO.TTNumericBox
        Me.txtMaxVal = New CYVIRO.TTNumericBox
        Me.txtMinVal = New CYVIRO.TTNumericBox
        Me.lblRangeDesc = New System.Windows.Forms.Label
        Me.lblMaxVal = New System.Windows.Forms.Label
        Me.lblMinVal = New System.Windows.Forms.Label
        Me.lblRange = New System.Windows.Forms.Label
        Me.lblAcceptableNumVal = New System.Windows.Forms.Label
        Me.lblAcceptableValDesc = New System.Windows.Forms.Label
        Me.cboNumRespAnsVal = New System.Windows.Forms.ComboBox
        Me.lblNumRespAnsValDesc = New System.Windows.Forms.Label
        Me.lblNumRespAnsVal = New System.Windows.Forms.Label
        Me.pnlFIB = New System.Windows.Forms.Panel
        Me.txtKeywords = New System.Windows.Forms.TextBox
        Me.lblKeyword = New System.Windows.Forms.Label
        Me.lblKeywordDescription = New System.Windows.Forms.Label
        Me.cboKeywordVal = New System.Windows.Forms.ComboBox
        Me.lblValueDescription = New System.Windows.Forms.Label
        Me.lblKeywordValue = New System.Windows.Forms.Label
        Me.pnlMultiChoice = New System.Windows.Forms.Panel
        Me.btnClearPoints = New System.Windows.Forms.Button
        Me.chkAdvancedScoring = New System.Windows.Forms.CheckBox
        Me.avAnswers = New TTEditor.AnswerView
        Me.pnlMCBottom = New System.Windows.Forms.Panel
        Me.btnAddAnswer = New System.Windows.Forms.Button
        Me.lblUnsupported = New System.Windows.Forms.Label
        Me.pnlMatching = New System.Windows.Forms.Panel
        Me.btnAddAnswer2 = New System.Windows.Forms.Button
        Me.btnClearPoints2 = New System.Windows.Forms.Button
        Me.chkAdvancedScoring2 = New System.Windows.Forms.CheckBox
        Me.avAnswers2 = New TTEditor.AnswerView
        Me.pnlMatchingBottom = New System.Windows.Forms.Panel
        Me.pnlSuperTop.SuspendLayout()
        Me.pnlWarning.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlNumericResponse.SuspendLayout()
        Me.pnlFIB.SuspendLayout()
        Me.pnlMultiChoice.SuspendLayout()
        Me.pnlMCBottom.SuspendLayout()
        Me.pnlMatching.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSuperTop
        '
        resources.ApplyResources(Me.pnlSuperTop, "pnlSuperTop")
        Me.pnlSuperTop.Controls.Add(Me.pnlWarning)
        Me.pnlSuperTop.Controls.Add(Me.pnlTop)
        Me.pnlSuperTop.Name = "pnlSuperTop"
        '
        'pnlWarning
        '
        Me.pnlWarning.Controls.Add(Me.lblWarning)
        resources.ApplyResources(Me.pnlWarning, "pnlWarning")
        Me.pnlWarning.Name = "pnlWarning"
        '
        'lblWarning
        '
        resources.ApplyResources(Me.lblWarning, "lblWarning")
        Me.lblWarning.BackColor = System.Drawing.Color.White
        Me.lblWarning.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Name = "lblWarning"
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblVersions)
        Me.pnlTop.Controls.Add(Me.lblQuestionType)
        Me.pnlTop.Controls.Add(Me.txtQuestion)
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.Name = "pnlTop"
        '
        'lblVersions
        '
        resources.ApplyResources(Me.lblVersions, "lblVersions")
        Me.lblVersions.ForeColor = System.Drawing.Color.Blue
        Me.lblVersions.Name = "lblVersions"
        '
        'lblQuestionType
        '
        resources.ApplyResources(Me.lblQuestionType, "lblQuestionType")
        Me.lblQuestionType.BackColor = System.Drawing.Color.Transparent
        Me.lblQuestionType.ForeColor = System.Drawing.Color.Black
        Me.lblQuestionType.Gradient = True
        Me.lblQuestionType.LineThickness = 2
        Me.lblQuestionType.Name = "lblQuestionType"
        '
        'txtQuestion
        '
        resources.ApplyResources(Me.txtQuestion, "txtQuestion")
        Me.txtQuestion.Name = "txtQuestion"
        '
        'pnlNumericResponse
        '
        Me.pnlNumericResponse.BackColor = System.Drawing.Color.Transparent
        Me.pnlNumericResponse.Controls.Add(Me.txtAcceptableVal)
        Me.pnlNumericResponse.Controls.Add(Me.txtMaxVal)
        Me.pnlNumericResponse.Controls.Add(Me.txtMinVal)
        Me.pnlNumericResponse.Controls.Add(Me.lblRangeDesc)
        Me.pnlNumericResponse.Controls.Add(Me.lblMaxVal)
        Me.pnlNumericResponse.Controls.Add(Me.lblMinVal)
        Me.pnlNumericResponse.Controls.Add(Me.lblRange)
        Me.pnlNumericResponse.Controls.Add(Me.lblAcceptableNumVal)
        Me.pnlNumericResponse.Controls.Add(Me.lblAcceptableValDesc)
        Me.pnlNumericResponse.Controls.Add(Me.cboNumRespAnsVal)
        Me.pnlNumericResponse.Controls.Add(Me.lblNumRespAnsValDesc)
        Me.pnlNumericResponse.Controls.Add(Me.lblNumRespAnsVal)
        resources.ApplyResources(Me.pnlNumericResponse, "pnlNumericResponse")
        Me.pnlNumericResponse.Name = "pnlNumericResponse"
        '
        'txtAcceptableVal
        '
        Me.txtAcceptableVal.AllowDecimal = True
        Me.txtAcceptableVal.AllowNoValue = True
        resources.ApplyResources(Me.txtAcceptableVal, "txtAcceptableVal")
        Me.txtAcceptableVal.ForeColor = System.Drawing.Color.Gray
        Me.txtAcceptableVal.Name = "txtAcceptableVal"
        Me.txtAcceptableVal.PlaceHolderText = ""
        '
        'txtMaxVal
        '
        Me.txtMaxVal.AllowDecimal = True
        Me.txtMaxVal.AllowNoValue = True
        resources.ApplyResources(Me.txtMaxVal, "txtMaxVal")
        Me.txtMaxVal.ForeColor = System.Drawing.Color.Gray
        Me.txtMaxVal.Name = "txtMaxVal"
        Me.txtMaxVal.PlaceHolderText = ""
        '
        'txtMinVal
        '
        Me.txtMinVal.AllowDecimal = True
        Me.txtMinVal.AllowNoValue = True
        resources.ApplyResources(Me.txtMinVal, "txtMinVal")
        Me.txtMinVal.ForeColor = System.Drawing.Color.Gray
        Me.txtMinVal.Name = "txtMinVal"
        Me.txtMinVal.PlaceHolderText = ""
        '
        'lblRangeDesc
        '
        resources.ApplyResources(Me.lblRangeDesc, "lblRangeDesc")
        Me.lblRangeDesc.BackColor = System.Drawing.Color.Transparent
        Me.lblRangeDesc.Name = "lblRangeDesc"
        '
        'lblMaxVal
        '
        resources.ApplyResources(Me.lblMaxVal, "lblMaxVal")
        Me.lblMaxVal.BackColor = System.Drawing.Color.Transparent
        Me.lblMaxVal.Name = "lblMaxVal"
        '
        'lblMinVal
        '
        resources.ApplyResources(Me.lblMinVal, "lblMinVal")
        Me.lblMinVal.BackColor = System.Drawing.Color.Transparent
        Me.lblMinVal.Name = "lblMinVal"
        '
        'lblRange
        '
        resources.ApplyResources(Me.lblRange, "lblRange")
        Me.lblRange.BackColor = System.Drawing.Color.Transparent
        Me.lblRange.Name = "lblRange"
        '
        'lblAcceptableNumVal
        '
        resources.ApplyResources(Me.lblAcceptableNumVal, "lblAcceptableNumVal")
        Me.lblAcceptableNumVal.BackColor = System.Drawing.Color.Transparent
        Me.lblAcceptableNumVal.Name = "lblAcceptableNumVal"
        '
        'lblAcceptableValDesc
        '
        resources.ApplyResources(Me.lblAcceptableValDesc, "lblAcceptableValDesc")
        Me.lblAcceptableValDesc.BackColor = System.Drawing.Color.Transparent
        Me.lblAcceptableValDesc.Name = "lblAcceptableValDesc"
        '
        'cboNumRespAnsVal
        '
        resources.ApplyResources(Me.cboNumRespAnsVal, "cboNumRespAnsVal")
        Me.cboNumRespAnsVal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNumRespAnsVal.FormattingEnabled = True
        Me.cboNumRespAnsVal.Name = "cboNumRespAnsVal"
        '
        'lblNumRespAnsValDesc
        '
        resources.ApplyResources(Me.lblNumRespAnsValDesc, "lblNumRespAnsValDesc")
        Me.lblNumRespAnsValDesc.BackColor = System.Drawing.Color.Transparent
        Me.lblNumRespAnsValDesc.Name = "lblNumRespAnsValDesc"
        '
        'lblNumRespAnsVal
        '
        resources.ApplyResources(Me.lblNumRespAnsVal, "lblNumRespAnsVal")
        Me.lblNumRespAnsVal.BackColor = System.Drawing.Color.Transparent
        Me.lblNumRespAnsVal.Name = "lblNumRespAnsVal"
        '
        'pnlFIB
        '
        Me.pnlFIB.BackColor = System.Drawing.Color.Transparent
        Me.pnlFIB.Controls.Add(Me.txtKeywords)
        Me.pnlFIB.Controls.Add(Me.lblKeyword)
        Me.pnlFIB.Controls.Add(Me.lblKeywordDescription)
        Me.pnlFIB.Controls.Add(Me.cboKeywordVal)
        Me.pnlFIB.Controls.Add(Me.lblValueDescription)
        Me.pnlFIB.Controls.Add(Me.lblKeywordValue)
        resources.ApplyResources(Me.pnlFIB, "pnlFIB")
        Me.pnlFIB.Name = "pnlFIB"
        '
        'txtKeywords
        '
        resources.ApplyResources(Me.txtKeywords, "txtKeywords")
        Me.txtKeywords.Name = "txtKeywords"
        '
        'lblKeyword
        '
        resources.ApplyResources(Me.lblKeyword, "lblKeyword")
        Me.lblKeyword.BackColor = System.Drawing.Color.Transparent
        Me.lblKeyword.Name = "lblKeyword"
        '
        'lblKeywordDescription
        '
        resources.ApplyResources(Me.lblKeywordDescription, "lblKeywordDescription")
        Me.lblKeywordDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblKeywordDescription.Name = "lblKeywordDescription"
        '
        'cboKeywordVal
        '
        resources.ApplyResources(Me.cboKeywordVal, "cboKeywordVal")
        Me.cboKeywordVal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKeywordVal.FormattingEnabled = True
        Me.cboKeywordVal.Name = "cboKeywordVal"
        '
        'lblValueDescription
        '
        resources.ApplyResources(Me.lblValueDescription, "lblValueDescription")
        Me.lblValueDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblValueDescription.Name = "lblValueDescription"
        '
        'lblKeywordValue
        '
        resources.ApplyResources(Me.lblKeywordValue, "lblKeywordValue")
        Me.lblKeywordValue.BackColor = System.Drawing.Color.Transparent
        Me.lblKeywordValue.Name = "lblKeywordValue"
        '
        'pnlMultiChoice
        '
        Me.pnlMultiChoice.BackColor = System.Drawing.Color.Transparent
        Me.pnlMultiChoice.Controls.Add(Me.btnClearPoints)
        Me.pnlMultiChoice.Controls.Add(Me.chkAdvancedScoring)
        Me.pnlMultiChoice.Controls.Add(Me.avAnswers)
        Me.pnlMultiChoice.Controls.Add(Me.pnlMCBottom)
        resources.ApplyResources(Me.pnlMultiChoice, "pnlMultiChoice")
        Me.pnlMultiChoice.Name = "pnlMultiChoice"
        '
        'btnClearPoints
        '
        resources.ApplyResources(Me.btnClearPoints, "btnClearPoints")
        Me.btnClearPoints.Name = "btnClearPoints"
        Me.btnClearPoints.UseVisualStyleBackColor = True
        '
        'chkAdvancedScoring
        '
        resources.ApplyResources(Me.chkAdvancedScoring, "chkAdvancedScoring")
        Me.chkAdvancedScoring.Name = "chkAdvancedScoring"
        Me.chkAdvancedScoring.UseVisualStyleBackColor = True
        '
        'avAnswers
        '
        Me.avAnswers.AllowReorder = True
        Me.avAnswers.AllowTextEdit = True
        resources.ApplyResources(Me.avAnswers, "avAnswers")
        Me.avAnswers.CanAddDeleteAnswers = True
        Me.avAnswers.CanChangeAnswers = True
        Me.avAnswers.CanOverridePoints = True
        Me.avAnswers.Name = "avAnswers"
        Me.avAnswers.ScoringLocked = False
        '
        'pnlMCBottom
        '
        Me.pnlMCBottom.Controls.Add(Me.btnAddAnswer)
        resources.ApplyResources(Me.pnlMCBottom, "pnlMCBottom")
        Me.pnlMCBottom.Name = "pnlMCBottom"
        '
        'btnAddAnswer
        '
        resources.ApplyResources(Me.btnAddAnswer, "btnAddAnswer")
        Me.btnAddAnswer.Name = "btnAddAnswer"
        Me.btnAddAnswer.UseVisualStyleBackColor = True
        '
        'lblUnsupported
        '
        Me.lblUnsupported.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblUnsupported, "lblUnsupported")
        Me.lblUnsupported.Name = "lblUnsupported"
        '
        'pnlMatching
        '
        Me.pnlMatching.BackColor = System.Drawing.Color.Transparent
        Me.pnlMatching.Controls.Add(Me.btnAddAnswer2)
        Me.pnlMatching.Controls.Add(Me.btnClearPoints2)
        Me.pnlMatching.Controls.Add(Me.chkAdvancedScoring2)
        Me.pnlMatching.Controls.Add(Me.avAnswers2)
        Me.pnlMatching.Controls.Add(Me.pnlMatchingBottom)
        resources.ApplyResources(Me.pnlMatching, "pnlMatching")
        Me.pnlMatching.Name = "pnlMatching"
        '
        'btnAddAnswer2
        '
        resources.ApplyResources(Me.btnAddAnswer2, "btnAddAnswer2")
        Me.btnAddAnswer2.Name = "btnAddAnswer2"
        Me.btnAddAnswer2.UseVisualStyleBackColor = True
        '
        'btnClearPoints2
        '
        resources.ApplyResources(Me.btnClearPoints2, "btnClearPoints2")
        Me.btnClearPoints2.Name = "btnClearPoints2"
        Me.btnClearPoints2.UseVisualStyleBackColor = True
        '
        'chkAdvancedScoring2
        '
        resources.ApplyResources(Me.chkAdvancedScoring2, "chkAdvancedScoring2")
        Me.chkAdvancedScoring2.Name = "chkAdvancedScoring2"
        Me.chkAdvancedScoring2.UseVisualStyleBackColor = True
        '
        'avAnswers2
        '
        Me.avAnswers2.AllowReorder = True
        Me.avAnswers2.AllowTextEdit = True
        resources.ApplyResources(Me.avAnswers2, "avAnswers2")
        Me.avAnswers2.BackColor = System.Drawing.Color.White
        Me.avAnswers2.CanAddDeleteAnswers = True
        Me.avAnswers2.CanChangeAnswers = True
        Me.avAnswers2.CanOverridePoints = True
        Me.avAnswers2.Name = "avAnswers2"
        Me.avAnswers2.ScoringLocked = False
        '
        'pnlMatchingBottom
        '
        resources.ApplyResources(Me.pnlMatchingBottom, "pnlMatchingBottom")
        Me.pnlMatchingBottom.Name = "pnlMatchingBottom"
        '
        'TTQuestionViewer
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblUnsupported)
        Me.Controls.Add(Me.pnlMatching)
        Me.Controls.Add(Me.pnlMultiChoice)
        Me.Controls.Add(Me.pnlFIB)
        Me.Controls.Add(Me.pnlNumericResponse)
        Me.Controls.Add(Me.pnlSuperTop)
        Me.Name = "TTQuestionViewer"
        Me.pnlSuperTop.ResumeLayout(False)
        Me.pnlWarning.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.pnlNumericResponse.ResumeLayout(False)
        Me.pnlNumericResponse.PerformLayout()
        Me.pnlFIB.ResumeLayout(False)
        Me.pnlFIB.PerformLayout()
        Me.pnlMultiChoice.ResumeLayout(False)
        Me.pnlMultiChoice.PerformLayout()
        Me.pnlMCBottom.ResumeLayout(False)
        Me.pnlMatching.ResumeLayout(False)
        Me.pnlMatching.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlSuperTop As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents txtQuestion As System.Windows.Forms.TextBox
    Friend WithEvents pnlWarning As System.Windows.Forms.Panel
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents pnlNumericResponse As System.Windows.Forms.Panel
    Friend WithEvents txtAcceptableVal As CYVIRO.TTNumericBox
    Friend WithEvents txtMaxVal As CYVIRO.TTNumericBox
    Friend WithEvents txtMinVal As CYVIRO.TTNumericBox
    Friend WithEvents lblRangeDesc As System.Windows.Forms.Label
    Friend WithEvents lblMaxVal As System.Windows.Forms.Label
    Friend WithEvents lblMinVal As System.Windows.Forms.Label
    Friend WithEvents lblRange As System.Windows.Forms.Label
    Friend WithEvents lblAcceptableNumVal As System.Windows.Forms.Label
    Friend WithEvents lblAcceptableValDesc As System.Windows.Forms.Label
    Friend WithEvents cboNumRespAnsVal As System.Windows.Forms.ComboBox
    Friend WithEvents lblNumRespAnsValDesc As System.Windows.Forms.Label
    Friend WithEvents lblNumRespAnsVal As System.Windows.Forms.Label
    Friend WithEvents pnlFIB As System.Windows.Forms.Panel
    Friend WithEvents txtKeywords As System.Windows.Forms.TextBox
    Friend WithEvents lblKeyword As System.Windows.Forms.Label
    Friend WithEvents lblKeywordDescription As System.Windows.Forms.Label
    Friend WithEvents cboKeywordVal As System.Windows.Forms.ComboBox
    Friend WithEvents lblValueDescription As System.Windows.Forms.Label
    Friend WithEvents lblKeywordValue As System.Windows.Forms.Label
    Friend WithEvents pnlMultiChoice As System.Windows.Forms.Panel
    Friend WithEvents pnlMCBottom As System.Windows.Forms.Panel
    Friend WithEvents btnAddAnswer As System.Windows.Forms.Button
    Friend WithEvents lblUnsupported As System.Windows.Forms.Label
    Friend WithEvents avAnswers As TTEditor.AnswerView
    Friend WithEvents lblQuestionType As CYVIRO.TTTitleSeparator
    Friend WithEvents btnClearPoints As System.Windows.Forms.Button
    Friend WithEvents chkAdvancedScoring As System.Windows.Forms.CheckBox
    Friend WithEvents lblVersions As System.Windows.Forms.Label
    Friend WithEvents pnlMatching As System.Windows.Forms.Panel
    Friend WithEvents btnAddAnswer2 As System.Windows.Forms.Button
    Friend WithEvents btnClearPoints2 As System.Windows.Forms.Button
    Friend WithEvents chkAdvancedScoring2 As System.Windows.Forms.CheckBox
    Friend WithEvents avAnswers2 As TTEditor.AnswerView
    Friend WithEvents pnlMatchingBottom As System.Windows.Forms.Panel

End Class
