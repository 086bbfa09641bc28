' Holds the editor's per-cell and per-column state and a few form-level helpers. GroupColumnState
' carries one grouping column's header, team flag and allowed values. DevIDCellState records which
' validation problems a grid cell has and is stored in that cell's Tag. HasInvalidInitialPoints
' checks an initial-points cell and replaces its Tag with a fresh DevIDCellState. Other helpers
' screen file drags, confirm discarding unsaved work on close, close the find window, and publish
' this control through a global reference when it loads.
Option Explicit On
Option Strict On

Imports System
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Collections.Generic
Imports System.Drawing
Imports DraleZa.Unmanaged
Imports DraleZa.Unmanaged.Utilities
Imports DraleZa.ParticipantManager
Imports System.IO
Imports DraleZa
Imports TTParticipantEditor.Common
Imports DraleZa.Utilities
Imports CYVIRO

Partial Public Class TTParticipantEditor
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Describes one grouping column: its header text, whether it groups teams, and the values a
    ''' cell in it may take.
    ''' </summary>
    Public Class GroupColumnState
        Private _HeaderName As String
        Private _IsTeam As Boolean
        Private _Choices As List(Of String)

        Public Sub New()
            ' The list is created here, so a new instance starts with an empty list rather than
            ' Nothing.
            _Choices = New List(Of String)()

            _HeaderName = ""
            _IsTeam = False
            _Choices.Clear()
        End Sub

        Public Property HeaderName() As String
            Get
                Return _HeaderName
            End Get
            Set(ByVal value As String)
                _HeaderName = value
            End Set
        End Property

        Public Property IsTeam() As Boolean
            Get
                Return _IsTeam
            End Get
            Set(ByVal value As Boolean)
                _IsTeam = value
            End Set
        End Property

        ''' <summary>
        ''' The getter hands out the live list, so callers that add or remove items change this
        ''' state directly; the setter swaps in the caller's list, Nothing included.
        ''' </summary>
        Public Property Choices() As List(Of String)
            Get
                Return _Choices
            End Get
            Set(ByVal value As List(Of String))
                _Choices = value
            End Set
        End Property

    End Class



    ''' <summary>
    ''' Five independent validation flags for one grid cell, kept in the cell's Tag so later code
    ''' can tell why the cell was marked.
    ''' </summary>
    Private Class DevIDCellState
        Private _DuplicateDeviceID As Boolean
        Private _TooManyIDs As Boolean
        Private _InvalidVotingWeight As Boolean
        Private _InvalidInitialPoints As Boolean
        Private _BlankDeviceID As Boolean

        Public Sub New(ByVal bDuplicateDeviceID As Boolean, ByVal bTooManyIDs As Boolean, ByVal bInvalidVotingWeight As Boolean, _
          ByVal bInvalidInitialPoints As Boolean, ByVal bBlankDeviceID As Boolean)
            _DuplicateDeviceID = bDuplicateDeviceID
            _TooManyIDs = bTooManyIDs
            _InvalidVotingWeight = bInvalidVotingWeight
            _InvalidInitialPoints = bInvalidInitialPoints
            _BlankDeviceID = bBlankDeviceID
        End Sub

        Public Property BlankDeviceID() As Boolean
            Get
                Return _BlankDeviceID
            End Get
            Set(ByVal value As Boolean)
                _BlankDeviceID = value
            End Set
        End Property

        Public Property DuplicateDeviceID() As Boolean
            Get
                Return _DuplicateDeviceID
            End Get
            Set(ByVal value As Boolean)
                _DuplicateDeviceID = value
            End Set
        End Property

        Public Property TooManyIDs() As Boolean
            Get
                Return _TooManyIDs
            End Get
            Set(ByVal value As Boolean)
                _TooManyIDs = value
            End Set
        End Property

        Public Property InvalidVotingWeight() As Boolean
            Get
                Return _InvalidVotingWeight
            End Get
            Set(ByVal value As Boolean)
                _InvalidVotingWeight = value
            End Set
        End Property

        Public Property InvalidInitialPoints() As Boolean
            Get
                Return _InvalidInitialPoints
            End Get
            Set(ByVal value As Boolean)
                _InvalidInitialPoints = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Returns True when the cell holds a value that is not numeric or lies outside -100,000,000 to
    ''' 100,000,000 inclusive. An empty (Nothing) cell counts as valid. For example, " 42 " trims to
    ''' 42 and passes, while "250000000" is out of range and fails.
    ''' </summary>
    Public Function HasInvalidInitialPoints(ByVal iColumnIndex As Int32, ByVal iRowIndex As Int32) As Boolean
        Dim bInvalid As Boolean = False
        If TtDataGridView1.Item(iColumnIndex, iRowIndex).Value Is Nothing Then
            bInvalid = False
        Else
            Dim dInitialPoints As Double
            Dim strInitialPoints As String = Trim(CType(TtDataGridView1.Item(iColumnIndex, iRowIndex).Value, String))

            If IsNumeric(strInitialPoints) Then
                dInitialPoints = CType(strInitialPoints, Double)
                If dInitialPoints >= -100000000.0 AndAlso dInitialPoints <= 100000000.0 Then
                    bInvalid = False
                Else
                    bInvalid = True
                End If
            Else
                bInvalid = True
            End If
        End If
        ' The Tag is always overwritten with a new state that has only InvalidInitialPoints
        ' possibly set, so any other flags the cell carried before are cleared.
        If bInvalid Then
            TtDataGridView1.Item(iColumnIndex, iRowIndex).Tag = New DevIDCellState(False, False, False, True, False)
        Else
            TtDataGridView1.Item(iColumnIndex, iRowIndex).Tag = New DevIDCellState(False, False, False, False, False)
        End If
        Return bInvalid

    End Function

    ''' <summary>
    ''' Accepts a drag only if it carries exactly one dropped file path and that file's extension
    ''' matches the CSV or text-file constant.
    ''' </summary>
    Public Function IsValidDrag(ByVal args As System.Windows.Forms.DragEventArgs) As Boolean
        ' Make sure the dragged object is supported
        If Not args.Data.GetDataPresent(DataFormats.FileDrop) Then Return False
        ' Ensure only one file is selected
        Dim astrFiles() As String = CType(args.Data.GetData(DataFormats.FileDrop), String())
        If astrFiles.Length > 1 Then Return False
        ' Ensure the file type is csv or text
        Dim fileInfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(astrFiles(0))
        ' FileInfo.Extension includes the leading dot and keeps its original case. Lowercasing it
        ' lets ".CSV" match as well as ".csv".
        If LCase(fileInfo.Extension) <> EXTENSION_CSV AndAlso LCase(fileInfo.Extension) <> EXTENSION_TEXTFILE Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Called when form is closing
    ''' </summary>
    ''' <history>
    '''   2/19/10   Created.
    ''' </history>
    Public Function Close() As Boolean
        ' Returns True when the caller may go ahead and close: either nothing is unsaved, or the
        ' user answered Yes to discarding changes.
        If _bDirty Then
            If (DradaVan.ShowForm("Are you sure you wish to discard unsaved changes?", MsgBoxStyle.YesNo, _
                                  "DraleZa", Nothing, "OK") = System.Windows.Forms.DialogResult.Yes) Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function

    Public Sub CloseFind()
        ' Checks that the find form exists and has not been disposed, so Close is only called on a
        ' live form.
        If (Not IsNothing(ofrmFind) AndAlso Not ofrmFind.IsDisposed) Then
            ofrmFind.Close()
        End If
    End Sub

#Region " Changes to Find Box "

    Private Sub TTParticipantEditor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus

    End Sub


#End Region

    ''' <summary>
    ''' Stores this control in g_oParticipantEditor so other code can reach the editor. The
    ''' reference is set only once the Load event fires.
    ''' </summary>
    Private Sub TTParticipantEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set global ref to this control
        g_oParticipantEditor = Me
    End Sub

#Region "Events"

    ''' <summary>
    ''' Parameterless delegate signatures for close and save notifications.
    ''' </summary>
    Public Delegate Sub CloseMeEventHandler()
    Public Delegate Sub SaveMeEventHandler()

#End Region

End Class
