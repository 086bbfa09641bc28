Partial Class TTQuestionSettings
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents pnlQuestionOptions As System.Windows.Forms.Panel
    Friend WithEvents cboBulletStyle As System.Windows.Forms.ComboBox
    Friend WithEvents chkAnonymous As System.Windows.Forms.CheckBox
    Friend WithEvents chkMultipleResponse As System.Windows.Forms.CheckBox
    Friend WithEvents cboResponses As System.Windows.Forms.ComboBox
    Friend WithEvents chkAllOrNothing As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowDuplicates As System.Windows.Forms.CheckBox

    Friend WithEvents lblResponses As System.Windows.Forms.Label
    Friend WithEvents pnlPollingOptions As System.Windows.Forms.Panel
    Friend WithEvents chkCountdownTimer As System.Windows.Forms.CheckBox
    Friend WithEvents cboResponseGrid As System.Windows.Forms.ComboBox
    Friend WithEvents chkResponseGrid As System.Windows.Forms.CheckBox
    Friend WithEvents chkCorrectAnswerIndicator As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowResults As System.Windows.Forms.CheckBox
    Friend WithEvents tbCountdownTime As CYVIRO.TTNumericBox
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlPollingOptionsOuter As System.Windows.Forms.Panel
    Friend WithEvents pnlMultipleResponse As System.Windows.Forms.Panel
    Friend WithEvents pnlMCAnswers As System.Windows.Forms.Panel
    Friend WithEvents lblBulletStyle As System.Windows.Forms.Label
    Friend WithEvents lblNoQuestionSelected As System.Windows.Forms.Label

    Friend WithEvents pnlCountdownTimerSeconds As System.Windows.Forms.Panel
    Friend WithEvents lblSeconds As System.Windows.Forms.Label
    Friend WithEvents chkEnforceCapitalization As System.Windows.Forms.CheckBox
    Friend WithEvents lblKeywordText As System.Windows.Forms.Label

    Friend WithEvents tbKeywords As System.Windows.Forms.TextBox
    Friend WithEvents lblCorrectKeywords As System.Windows.Forms.Label
    Friend WithEvents pnlNumericResponse As System.Windows.Forms.Panel
    Friend WithEvents tbMaximum As CYVIRO.TTNumericBox
    Friend WithEvents tbMinimum As CYVIRO.TTNumericBox
    Friend WithEvents lblMax As System.Windows.Forms.Label
    Friend WithEvents lblMin As System.Windows.Forms.Label
    Friend WithEvents lblAcceptableValue As System.Windows.Forms.Label
    Friend WithEvents lblAcceptableRange As System.Windows.Forms.Label
    Friend WithEvents tbAcceptableValue As CYVIRO.TTNumericBox
    Friend WithEvents pnlQuestionOptionsHeader As System.Windows.Forms.Panel
    Friend WithEvents pnlGroupingOptionsOuter As System.Windows.Forms.Panel
    Friend WithEvents chkSaveToParticipantList As System.Windows.Forms.CheckBox
    Friend WithEvents lblUseInCompetitionText As System.Windows.Forms.Label
    Friend WithEvents chkUseInCompetition As System.Windows.Forms.CheckBox
    Friend WithEvents tbGroupName As System.Windows.Forms.TextBox
    Friend WithEvents lblGroupName As System.Windows.Forms.Label
    Friend WithEvents pnlGroupingOptions As System.Windows.Forms.Panel

    Friend WithEvents chkPRAllowDuplicates As System.Windows.Forms.CheckBox
    Friend WithEvents cboPRResponses As System.Windows.Forms.ComboBox
    Friend WithEvents lblPRResponses As System.Windows.Forms.Label

    Friend WithEvents pnlTrueFalse As System.Windows.Forms.Panel
    Friend WithEvents rdoFalse As System.Windows.Forms.RadioButton

    Friend WithEvents rdoTrue As System.Windows.Forms.RadioButton
    Friend WithEvents rdoNoCorrect As System.Windows.Forms.RadioButton

    Friend WithEvents pnlAnswerValueSettings As System.Windows.Forms.Panel
    Friend WithEvents cboCorrectValue As System.Windows.Forms.ComboBox
    Friend WithEvents lblAnswerValue As System.Windows.Forms.Label

    Friend WithEvents pnlAnswerValue As System.Windows.Forms.Panel
    Friend WithEvents chkMatchingAllOrNothing As System.Windows.Forms.CheckBox
    Friend WithEvents pnlMatching As System.Windows.Forms.Panel

    Friend WithEvents chkFirstResponseOnly As System.Windows.Forms.CheckBox

    Friend WithEvents pnlScoringOptionsOuter As System.Windows.Forms.Panel
    Friend WithEvents pnlScoringOptions As System.Windows.Forms.Panel
    Friend WithEvents chkSpeedScoring As System.Windows.Forms.CheckBox
    Friend WithEvents lblCorrectPointValue As System.Windows.Forms.Label
    Friend WithEvents tbCorrectValue As CYVIRO.TTNumericBox
End Class
