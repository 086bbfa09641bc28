' Partial Windows Forms user control holding the disposal logic, child controls, events and
' private state for editing a course's participants, with export, print and save controls.
Imports CYVIRO
Imports System.ComponentModel
Imports Lorvonia.Interfaces
Imports Lorvonia.Repository
Imports Lorvonia.Session
Imports SolveTor


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class TTParticipantEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base class Dispose run even if disposing the component container
        ' throws, so the control's own resources are still released.
        Try
            ' Only managed components are released when disposing is True; when it is False, just
            ' the base cleanup runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuExportHTML As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnPrint As CYVIRO.TTButton
    Friend WithEvents btnSave As CYVIRO.TTButton

#Region "Private vars"
    Public Event CloseMe As CloseMeEventHandler
    Public Event SaveMe As SaveMeEventHandler

    Private oDeviceIDs As List(Of String)
    Private bHandlingCellValueChanged As Boolean

    Private _Course As TTCourse

    Private ofrmFind As frmFind


    Private Const EXTENSION_CSV As String = ".csv"
    Private Const EXTENSION_TEXTFILE As String = ".txt"
#End Region

    Private _DefaultNumParticipants As Integer

    Private _ParticipantListCreationDate As Date

End Class
