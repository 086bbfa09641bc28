' Partial form class that holds the main window's designer-declared controls and the state the
' rest of the class works with. The form derives from CYVIRO.PillBoxForm. Dispose releases the
' designer component container before handing off to the base class. The animation region keeps
' separate start, frame-rate, initial, delta and target fields for width, left, height and top.
' The other fields hold window-drag state, an unsaved-data timer, and a Win32 user-name import.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports System.Web.Services

Imports Lorvonia.VelmeNix
Imports System.Threading.Thread
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTSessionLibrary.Essay
Imports CYVIRO
Imports TTResponseSources

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
  Inherits CYVIRO.PillBoxForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the component container throws.
        Try
            ' Components are released only on an explicit Dispose call (disposing True), not from
            ' a finalizer. The null check covers a form whose designer never created the
            ' container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents on these controls lets event handlers bind to them through Handles clauses.
    ''' </summary>
    Friend WithEvents mnuStopPolling As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEssay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTeamAssignment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAsNewSession As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectedPList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectedQuestionList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewQuestionList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCloseQuestionList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGroupAssignment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnMessaging As CYVIRO.TTButton
    Friend WithEvents gbButtons As CYVIRO.TTGroupBox
    Friend WithEvents gbExpand As CYVIRO.TTGroupBox
    Friend WithEvents gbMenu As CYVIRO.TTGroupBox
    Friend WithEvents gbCloseQList As CYVIRO.TTGroupBox
    Friend WithEvents pnlPollingButtonDivider As System.Windows.Forms.Panel
    Friend WithEvents gbResponses As CYVIRO.TTGroupBox
    Friend WithEvents lblResponses As CYVIRO.TTLabel
    Friend WithEvents lblResponseCount As CYVIRO.TTLabel
    Friend WithEvents mnuResponseWare As System.Windows.Forms.ToolStripMenuItem

    Private _ShowbarInfoEnabled As Boolean
    Private _ExitMenuItemClicked As Boolean
    Private _CourseID As String
    Private _CourseName As String

#Region "Appear & Disappear Animations"
  Private tExpand As System.Windows.Forms.Timer
  Private tCollapse As System.Windows.Forms.Timer
  Private tMoveLeft As System.Windows.Forms.Timer
  Private tMoveRight As System.Windows.Forms.Timer
  Private tMoveUp As System.Windows.Forms.Timer
  Private tMoveDown As System.Windows.Forms.Timer

  Private Const MOVE_DURATION As Integer = 250
  Private Const EXPAND_DURATION As Integer = 250

  ''' <summary>
  ''' These tick fields have no As clause, so they are typed Object and hold whatever is assigned to
  ''' them.
  ''' </summary>
  Private kEXPAND_TICK
  Private kCOLLAPSE_TICK
  Private kUP_TICK
  Private kDOWN_TICK
  Private kRIGHT_TICK
  Private kLEFT_TICK

  ''' <summary>
  ''' Each animated dimension has its own start time, frame rate, elapsed time, initial value, delta
  ''' and target, so width, left, height and top animations do not share state.
  ''' </summary>
  Private wStart As Date
  Private lStart As Date
  Private wFrameRate, wTime As Long
  Private lFrameRate, lTime As Long
  Private initialWidth As Long
  Private widthDelta As Long
  Private targetWidth As Long
  Private initialLeft As Long
  Private leftDelta As Long
  Private targetLeft As Long
  Private hStart As Date
  Private tStart As Date
  Private hFrameRate, hTime As Long
  Private tFrameRate, tTime As Long
  Private initialHeight As Long
  Private heightDelta As Long
  Private targetHeight As Long
  Private initialTop As Long
  Private topDelta As Long
  Private targetTop As Long

  Private isAnimating As Boolean
#End Region


#Region "Variables delcarations"
  Public b_ShowCharts As Boolean
  Public b_DialogUp As Boolean
  Public m_bUserCancelled As Boolean

  Private IconClickSpan As TimeSpan
  Private IconClickTime As Date
#End Region

  Private oDockedCI As TPLoginInfo.frmLoginInfo

  Friend bStartPollingButtonFlag As Boolean

  Public bClosing As Boolean

#Region "Drag Form when Menu Tab is disabled"

  ''' <summary>
  ''' Sending WM_NCLBUTTONDOWN with HT_CAPTION tells Windows that the left button went down on the
  ''' caption bar, so the system drags the window even though the form has no normal title area to
  ''' grab.
  ''' </summary>
  Const WM_NCLBUTTONDOWN As Integer = &HA1
  Const HT_CAPTION As Integer = &H2

  Dim iPosition As Integer
  Dim iStartPosition As Integer
  Dim FormDrag As Boolean

#End Region

#Region "Timers"

  ''' <summary>
  ''' WithEvents lets this timer's Tick event be handled with a Handles clause.
  ''' </summary>
  Private WithEvents oUnsavedDataTimer As System.Windows.Forms.Timer
#End Region

  Public bPopulatingQuestionListCombo As Boolean

  Private m_oPresentationQuestion As TTQuestion

  Friend bShowLastPolled As Boolean

  ''' <summary>
  ''' The ANSI version of the Win32 call. The caller must pre-fill lpBuffer to the size passed in
  ''' nSize. On success the return value is nonzero, and nSize is updated to the number of
  ''' characters copied, including the terminating null.
  ''' </summary>
  Public Declare Ansi Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer

End Class
