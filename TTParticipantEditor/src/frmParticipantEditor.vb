' Hosts a participant editor control in a form that the surrounding application can dock or show
' on its own. The form opens an existing list, a template file or a new list, and stores the
' caller's callback each time. When the control raises SaveMe or CloseMe while it is dirty, the
' form passes the edited list back through that callback. Closing works differently by dock state:
' a form docked with Fill asks its host through CloseMe, while an undocked form closes itself and
' lets RequestClose veto it.
Imports CYVIRO
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.Repository

Public Class frmParticipantEditor
    Implements iTTPhoenixChild

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Set by ShowParticipantList and cleared by CreateParticipantList, but the template path
    ''' leaves it as it was.
    ''' </summary>
    Private oPList As TTParticipantList    ' data for participants in class
    Private m_BindingManager As CurrencyManager
    Delegate Sub HandleParticipantList(ByVal Cancel As Boolean, ByVal oPList As TTParticipantList)
    ''' <summary>
    ''' Filled in by each of the three open methods, so one of them must run before the control can
    ''' save or close with changes.
    ''' </summary>
    Private oHandler As HandleParticipantList
    '------------------------------------------------------------------------
    '   Open an existing participant list and display it
    '------------------------------------------------------------------------
    Public Function ShowParticipantList(ByVal oParticipantList As TTParticipantList, ByVal oCourse As TTCourse, ByVal Handler As HandleParticipantList) As Boolean
        oPList = oParticipantList

        oHandler = Handler
        Return oTTParticipantEditor.DisplayPList(oPList, oCourse)
    End Function

    '------------------------------------------------------------------------
    '   Open an existing participant list template and display it
    '------------------------------------------------------------------------
    Public Function ShowParticiapntListTemplate(ByVal sFilename As String, ByVal sPListName As String, ByVal Handler As HandleParticipantList) As Boolean
        oHandler = Handler
        Return oTTParticipantEditor.OpenAndDisplayTemplate(sFilename, sPListName)
    End Function

    '------------------------------------------------------------------------
    '   Create a new participant list
    '------------------------------------------------------------------------
    Public Function CreateParticipantList(ByVal Handler As HandleParticipantList) As Boolean
        ' Clearing the field keeps a list from an earlier ShowParticipantList from staying
        ' attached to a new one.
        oPList = Nothing
        oHandler = Handler
        Return oTTParticipantEditor.CreateParticipantList()
    End Function


    Public Event CloseMe() Implements iTTPhoenixChild.CloseMe
    ''' <summary>
    ''' Returns True when nothing is unsaved; otherwise the result of the control's own Close
    ''' decides whether closing goes ahead.
    ''' </summary>
    Public Function RequestClose() As Boolean Implements iTTPhoenixChild.RequestClose
        ' take care of any open find window
        oTTParticipantEditor.CloseFind()

        If oTTParticipantEditor.IsDirty Then
            If oTTParticipantEditor.Close Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If

    End Function
    Public Event ShowAltForm(ByVal oChild As iTTPhoenixChild) Implements iTTPhoenixChild.ShowAltForm
    Public Event ShowSubForm(ByVal oChild As iTTPhoenixChild) Implements iTTPhoenixChild.ShowSubForm
    Public Sub StateChange(ByVal StateChange As CYVIRO.iTTPhoenixChild.eTTStateType) Implements iTTPhoenixChild.StateChange

    End Sub
    Public Event StatusChange(ByVal StateType As CYVIRO.iTTPhoenixChild.eTTStateType, ByVal StateText As String) Implements iTTPhoenixChild.StatusChange

    Private Sub TtParticipantEditor1_CloseMe() Handles oTTParticipantEditor.CloseMe
        Dim oTempPList As TTParticipantList
        Dim iOptID As Integer

        If oTTParticipantEditor.IsDirty Then
            ' The callback runs between StartProgress and StopProgress, so the progress display
            ' covers the whole update.
            iOptID = CYVIRO.frmProgress.GetForm.StartProgress("Updating Sessions...", True, False)
            oTempPList = oTTParticipantEditor.GetParticipantList(True)
            ' IsNewCourse is passed as the delegate's Cancel argument.
            oHandler(oTTParticipantEditor.IsNewCourse, oTempPList)
            CYVIRO.frmProgress.GetForm.StopProgress(iOptID)
        End If

        ' What i really want is to get handle when we are quitting the app
        If Me.Dock = DockStyle.Fill Then
            ' A Fill-docked form is embedded, so it tells the host through CloseMe instead of
            ' closing itself.
            RaiseEvent CloseMe()
        Else
            ' Closing here raises FormClosing, which runs RequestClose again because the form is
            ' not Fill-docked.
            Me.Close()
        End If
    End Sub

    Private Sub TtParticipantEditor1_SaveMe() Handles oTTParticipantEditor.SaveMe
        Dim oTempPList As TTParticipantList

        ' The list is read before the dirty check, so this call runs on every save, even one that
        ' changes nothing.
        oTempPList = oTTParticipantEditor.GetParticipantList(False)
        If oTTParticipantEditor.IsDirty Then
            oHandler(oTTParticipantEditor.IsNewCourse, oTempPList)
        End If
    End Sub

    Public Sub ShowingAgain() Implements CYVIRO.iTTPhoenixChild.ShowingAgain
    End Sub

    Private Sub frmParticipantEditor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' What i really want is to get handle when we are quitting the app
        If Me.Dock <> System.Windows.Forms.DockStyle.Fill Then
            ' Only undocked forms can cancel their own closing; docked forms rely on the host
            ' calling RequestClose.
            If Not Me.RequestClose Then
                e.Cancel = True
            End If
        End If
    End Sub

    Public Sub DisplayHelp() Implements CYVIRO.iTTPhoenixChild.DisplayHelp
        SolveTor.frmHelp.DisplayHelp(SolveTor.frmHelp.eHelpType.ParticipantLists)
    End Sub
End Class
