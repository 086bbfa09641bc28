' Holds the designer-generated half of a Windows Forms user control for a question's settings: the
' child controls (check boxes, labels, combo boxes, panels, buttons and an answer view), the
' events the control exposes to its host, and the cleanup of its component container. The
' WithEvents fields let event handlers bind to each child control. Disposal first frees the
' designer components and then always defers to the base UserControl.
Option Strict On

Imports Lorvonia.TTSessionLibrary
Imports System.ComponentModel

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class TTQuestionSettings
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Designer-owned container; it may stay Nothing, which Dispose checks before using it.
    ''' </summary>
    Private components As IContainer

    ''' <summary>
    ''' Friend WithEvents lets designer code in the same assembly assign these controls and lets
    ''' Handles clauses attach to their events.
    ''' </summary>
    Friend WithEvents chkShowAdvancedScoring As System.Windows.Forms.CheckBox
    Friend WithEvents lblIncorrectPointValue As System.Windows.Forms.Label
    Friend WithEvents tbIncorrectValue As CYVIRO.TTNumericBox
    Friend WithEvents pnlAnswers As System.Windows.Forms.Panel
    Friend WithEvents avAnswers As TTEditor.AnswerView
    Friend WithEvents chkAutomaticallyOpenPolling As System.Windows.Forms.CheckBox
    Friend WithEvents pnlM2M As System.Windows.Forms.Panel
    Friend WithEvents cboPollingCycle As System.Windows.Forms.ComboBox
    Friend WithEvents lblPollingCycle As System.Windows.Forms.Label
    Friend WithEvents lblM2MSeconds As System.Windows.Forms.Label
    Friend WithEvents cboLiveCharting As System.Windows.Forms.ComboBox
    Friend WithEvents lblSaveToPListMsg As System.Windows.Forms.Label
    Friend WithEvents btnExcludeFromGrading As CYVIRO.TTButton
    Friend WithEvents pnlExcludeFromGrading As System.Windows.Forms.Panel
    Friend WithEvents lblResponseWeights As System.Windows.Forms.Label
    Friend WithEvents pnlResponseWeights As System.Windows.Forms.Panel
    Friend WithEvents btnQuestionOptions As CYVIRO.TTButton
    Friend WithEvents btnScoringOptions As CYVIRO.TTButton
    Friend WithEvents btnPollingOptions As CYVIRO.TTButton
    Friend WithEvents btnDemographicOptions As CYVIRO.TTButton
    Friend WithEvents lblCorrectAnswer As System.Windows.Forms.Label

#Region "Properties"
    Public Event QuestionIsTrue As QuestionIsTrueEventHandler
    Public Event QuestionIsFalse As QuestionIsFalseEventHandler
    Public Event QuestionIsNeither As QuestionIsNeitherEventHandler
    Public Event QuestionCorrectText As QuestionCorrectTextEventHandler
    Public Event QuestionAccValue As QuestionAccValueEventHandler
    Public Event QuestionMinValue As QuestionMinValueEventHandler
    Public Event QuestionMaxValue As QuestionMaxValueEventHandler
    Public Event QuestionKeywords As QuestionKeywordsEventHandler
    Public Event AnswerValueChange As AnswerValueChangeEventHandler
    Public Event SettingsPaneChanged As SettingsPaneChangedEventHandler
    Private oQuestion As ITTQuestion

    Private CorrectValueBackColor1 As Color
    Private CorrectValueBackColor2 As Color

    Public Event BulletStyleChanged As BulletStyleChangedEventHandler

    ''' <summary>
    ''' In a VB string literal the doubled quote stands for one double-quote character, and the
    ''' backslash has no escape meaning, so both are plain members of the allowed set.
    ''' </summary>
    Public Const kValidNXTCharacters As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz1234567890.,'\""?!@#$%^&*()_+-=/<>[]{};√ £€"
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Dispose still runs even if disposing the
        ' components throws.
        Try
            ' AndAlso short-circuits, so the components are released only on an explicit Dispose
            ' call (disposing True) and only if a container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
