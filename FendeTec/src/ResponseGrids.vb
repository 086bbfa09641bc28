' Keeps one response grid form for the whole program and controls its creation, contents, grid
' type and visibility. Initialize builds the form from the global settings and loads the session's
' participants. The show, hide and toggle routines then act on that same form and create it on
' demand if it does not exist yet.
Imports System.Windows.Forms
Imports Lorvonia.TTSessionLibrary
Imports VelmeNix

Module ResponseGrids
    ''' <summary>
    ''' Shared by every routine here; it stays Nothing until Initialize or ShowResponseGrid creates
    ''' it.
    ''' </summary>
    Public WithEvents m_oGrid As frmResponseGrid
    Sub Initialize()
        m_oGrid = New frmResponseGrid(g_oSettings, frmResponseGrid.TTSettingsType.TP)
        UpdateParticipantList()
    End Sub

    ''' <summary>
    ''' Needs m_oGrid to already exist, which is why Initialize calls it only after creating the
    ''' form.
    ''' </summary>
    Sub UpdateParticipantList()
        m_oGrid.LoadParticipants(m_oSession.ParticipantList)
    End Sub

    Private Sub SetResponseGridType(ByVal newType As TTQuestion.eResponseGrid)
        m_oGrid.ResponseGridType = newType
    End Sub

    Private Sub SetDisplayType(ByVal oDisplay As VelmeNix.iTTGridSettings.eCellText)
        m_oGrid.SetDisplayType(oDisplay)
    End Sub

    Public Sub ToggleResponseGrid(ByVal newType As TTQuestion.eResponseGrid)
        ' An absent or hidden grid is shown, so newType only matters when opening.
        If Not m_oGrid Is Nothing AndAlso m_oGrid.Visible Then
            HideResponseGrid()
        Else
            ShowResponseGrid(newType)
        End If
    End Sub

    ''' <summary>
    ''' Returns true if response grid exists, is not disposed, and is visible.
    ''' </summary>
    Public Function IsResponseGridVisible() As Boolean
        If Not IsNothing(m_oGrid) AndAlso Not m_oGrid.IsDisposed AndAlso m_oGrid.Visible Then
            Return True
        End If
        Return False
    End Function

    Public Sub ShowResponseGrid(ByVal newType As TTQuestion.eResponseGrid)
        If newType = TTQuestion.eResponseGrid.None Then
            'Just making sure we don't accidently show a response grid of "none"
            HideResponseGrid()
        Else
            If m_oGrid Is Nothing Then
                m_oGrid = New frmResponseGrid(g_oSettings, VelmeNix.frmResponseGrid.TTSettingsType.TP)
            End If
            ' The settings and cell text are reapplied on every show, so changes made to
            ' g_oSettings since the last show take effect.
            m_oGrid.UpdateSettings()
            m_oGrid.SetDisplayType(g_oSettings.TPCellText)
            m_oGrid.ResponseGridType = newType
            m_oGrid.Show()
            m_oGrid.Visible = True
        End If
    End Sub

    Public Sub HideResponseGrid()
        If Not IsNothing(m_oGrid) AndAlso Not m_oGrid.IsDisposed Then
            m_oGrid.Visible = False
        End If
    End Sub

    Public Function GetResponseGridType() As TTQuestion.eResponseGrid
        If Not m_oGrid Is Nothing AndAlso Not m_oGrid.IsDisposed Then
            Return m_oGrid.ResponseGridType
        End If
        ' None means no live grid, the same value ShowResponseGrid turns into hiding.
        Return TTQuestion.eResponseGrid.None
    End Function

End Module
