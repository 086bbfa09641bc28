''' <summary>
''' A small floating control bar for the presentation window that stays faint until the pointer is
''' over it. It switches the presentation between full-screen and windowed through the form passed
''' to its constructor, and it minimizes or restores the main window. Its Expanded flag only picks
''' the mode button's icon. The presentation form chooses the new mode from its own border style, so
''' the icon and the mode stay in step only because each click toggles both.
''' </summary>
Public Class frmPresMenu
    Private oPresentationForm As frmPresentation
    Private windowExpanded As Boolean = True

    Public Sub New(ByVal oPresentation As frmPresentation)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        oPresentationForm = oPresentation
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim paramsVal As CreateParams = MyBase.CreateParams
            ' Adds the 0x80 bit to the extended window style the bar is created with; the Or keeps
            ' every other bit already set.
            paramsVal.ExStyle = paramsVal.ExStyle Or &H80
            Return paramsVal
        End Get
    End Property


    Public Property Expanded() As Boolean
        Get
            Return windowExpanded
        End Get
        Set(ByVal value As Boolean)
            windowExpanded = value
            If windowExpanded Then
                btnWindowMode.Image = My.Resources.Resources.presentation_min
            Else
                btnWindowMode.Image = My.Resources.Resources.presentation_max
            End If
        End Set
    End Property


    Private Sub frmPresMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The bar starts faint, and the main window is kept above other windows.
        ChangeOpacity(True)
        m_ofrmMain.TopMost = True
    End Sub

    ''' <summary>
    ''' The pointer entering either button or the bar itself makes the bar more opaque, and leaving
    ''' any of them fades it again.
    ''' </summary>
    Private Sub btnShowbar_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnWindowMode.MouseEnter, btnShowbar.MouseEnter, MyBase.MouseEnter
        ChangeOpacity(False)
    End Sub

    Private Sub btnShowbar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnWindowMode.MouseLeave, btnShowbar.MouseLeave, MyBase.MouseLeave
        ChangeOpacity(True)
    End Sub

    Private Sub btnWindowMode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnWindowMode.Click
        ' The icon flips first, then the presentation form switches its mode.
        Expanded = Not Expanded
        oPresentationForm.ChangeWindowMode()
    End Sub

    Private Sub ChangeOpacity(ByVal bLighten As Boolean)
        If bLighten Then
            ' 0.3 while faded and 0.8 while hovered.
            Me.Opacity = 0.3
        Else
            Me.Opacity = 0.8
        End If
    End Sub


    Private Sub btnShowbar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowbar.Click
        ' Toggles the main window between minimized and normal, and keeps the show-bar button
        ' selected exactly while the main window is on screen.
        If m_ofrmMain.WindowState = FormWindowState.Minimized Then
            m_ofrmMain.WindowState = FormWindowState.Normal
            btnShowbar.Selected = True
            m_ofrmMain.TopMost = True
        Else
            btnShowbar.Selected = False
            m_ofrmMain.WindowState = FormWindowState.Minimized
        End If
    End Sub

    Private Sub frmPresMenu_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Re-syncs the button each time the bar appears or hides, because the main window may have
        ' been minimized or restored somewhere else.
        If m_ofrmMain.WindowState = FormWindowState.Minimized Then
            btnShowbar.Selected = False
        Else
            btnShowbar.Selected = True
        End If
    End Sub
End Class
