' A partial Windows Forms results form that declares the designer-managed controls and the chart,
' label and leaderboard state, and provides its constructors. The constructor builds the controls
' first. It then sets the drawing state and the label and data arrays, takes the starting display
' mode from the supplied settings, and finally hands the optional question to UpdateData. Dispose
' releases the designer component container before the base form is torn down.
Imports System.Drawing.Drawing2D
Imports Lorvonia.TTSessionLibrary
Imports System.Drawing.Text
Imports System.Windows.Forms.PaintEventArgs
Imports Lorvonia.TTResponseSources
Imports Repository.DataConn
Imports Repository.clsResponse
Imports Repository.clsMember
Imports System.ComponentModel
Imports Lorvonia.TTSessionLibrary.TTResponses
Imports CYVIRO
Imports TTChart
Imports Lorvonia.VelmeNix
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmResults
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base form dispose even if releasing the component container
        ' throws.
        Try
            ' When disposing is False the call comes from finalization, so the managed component
            ' container is left alone and only the base cleanup runs.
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
    ''' These fields are declared WithEvents, so event handlers elsewhere in the class can bind to
    ''' them with Handles clauses; InitializeComponent assigns them.
    ''' </summary>
    Friend WithEvents cmsRightClick As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SetAsCorrectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsToggle As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PercentageNoDecimalPlacesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PercentageOneDecimalPlaceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PercentageTwoDecimalPlacesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbsoluteCountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnToggle As CYVIRO.TTButton
    Friend WithEvents pnlChart As CYVIRO.TTDoubleBufferedPanel
    Friend WithEvents pnlFIBNumericTable As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnEditMode As CYVIRO.TTButton
    Friend WithEvents lblChartToggle As CYVIRO.TTLabel
    Friend WithEvents lblEssayQuestion As System.Windows.Forms.Label
    Friend WithEvents cboLink As System.Windows.Forms.ComboBox
    Friend WithEvents btnChangeDisplay As CYVIRO.TTButton
    Friend WithEvents pnlLeaderBoard As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmsChangeDisplay As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTeamLeaderboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPartLeaderBoard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFastestResponders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblComparative As CYVIRO.TTLabel
    Friend WithEvents pnlFIBNumericMain As System.Windows.Forms.Panel
    Friend WithEvents pnlFIBNumericData As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlFIBNumericChart As CYVIRO.TTDoubleBufferedPanel
    Friend WithEvents btnFIBNumericDisplay As CYVIRO.TTButton
    Friend WithEvents pnlMenu As CYVIRO.TTPanel
    Friend WithEvents btnToggleMenu As CYVIRO.TTButton
    Friend WithEvents pnlMenuContent As CYVIRO.TTPanel
    Friend WithEvents btnDemographic As CYVIRO.TTButton
    Friend WithEvents cmsDemographics As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuNone_Demographics As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlDemographics As System.Windows.Forms.Panel
    Friend WithEvents lblDemographicName As System.Windows.Forms.Label
    Friend WithEvents pnlDemographicsChart As CYVIRO.TTDoubleBufferedPanel
    Friend WithEvents btnNextDemographic As CYVIRO.TTButton
    Friend WithEvents btnPreviousDemographic As CYVIRO.TTButton

    Public LeaderBoard As TPLeaderBoard

    Public m_bEditMode As Boolean

    Private m_bCaptureChartSize As Boolean

    Private bFlip As Boolean

    Private oZeroPoint As Point

    ''' <summary>
    ''' This list is created fresh for each form instance in the constructor before UpdateData runs,
    ''' so code reached from that call can add to it without first checking for Nothing.
    ''' </summary>
    Private oSeriesPaths As List(Of Rectangle)

    Private iAnswerCorrect As Integer

    'vars for bar chart
    Private m_oAxisLabels() As String
    Private m_oElements() As Double
    Private m_oElements2() As Double
    Private m_oDivisor, m_oDivisor2 As Integer
    Private m_CorrectValue, m_MatchCount As String

    Private m_oQuestion As ITTQuestion
    Private m_oLinkedQuestion As ITTQuestion
    Private m_oQuestionTitle As String
    Private m_Settings As iTTTPAWSettings

    Private m_IsSessionEditor As Boolean
    Private m_CanToggleResultType As Boolean

    Private oAnswerLabels() As Label
    Private oCountLabels() As Label
    Private oCorrectValueDescription As Label
    Private oCorrectValue As Label
    Private oMatchCountLabel As Label

    Private Const kMaxLeaderboardTableItems As Integer = 20

    Private eResultsDisplay As iTTTPAWSettings.ResultsDisplay

    Private iSelectedDemographic As Integer

    ''' <summary>
    ''' Delegates to the two-argument constructor with no question, so only the settings-driven
    ''' setup runs.
    ''' </summary>
    Public Sub New(ByVal oSettings As iTTTPAWSettings)
        Me.New(oSettings, Nothing)
    End Sub

    ''' <summary>
    ''' The settings give the chart's look and the first display; a question, when given, is shown
    ''' at once.
    ''' </summary>
    Public Sub New(ByVal oSettings As iTTTPAWSettings, ByVal oQuestion As ITTQuestion)
        InitializeComponent()
        ' The settings must be stored before the default results display is read from them below.
        m_Settings = oSettings
        oSeriesPaths = New List(Of Rectangle)
        ' The drawing code draws the bars, and records their rectangles, only with bFlip.
        bFlip = True
        ' ReDim with an upper bound of 5 gives six slots, indexes 0 to 5, each holding Nothing
        ' until labels are assigned.
        ReDim oAnswerLabels(5)
        ReDim oCountLabels(5)
        ' These start as empty arrays rather than Nothing, so reading their Length gives 0 before
        ' any data arrives.
        m_oAxisLabels = New String() {}
        m_oElements = New Double() {}
        ' The starting display mode is copied from the settings; after that the form holds its own
        ' copy.
        eResultsDisplay = m_Settings.DefaultResultsDisplay
        SetFormText()
        ' This call comes last, after every field above has been set, so any code it reaches finds
        ' the controls, arrays and display mode already in place.
        UpdateData(oQuestion)
    End Sub

End Class
