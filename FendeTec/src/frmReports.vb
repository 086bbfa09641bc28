' Shows a given session in the embedded report control, naming it "Current Session" when it has no
' name, and links closing the form with the control's own close handling in both directions.
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.SoldeTec
Imports Lorvonia.MivoRia

Public Class frmReports
    Public Sub ShowSession(ByVal m_oSession As TTSession)
        ' If CopySession returns Nothing, the method does nothing and no report is displayed.
        Dim oSession As TTSession = m_oSession.CopySession
        If Not (oSession Is Nothing) Then
            If String.IsNullOrEmpty(m_oSession.Name) Then
                oSession.Name = "Current Session"
            Else
                oSession.Name = m_oSession.Name
            End If

            ' The report is displayed only after language, report list, settings and session are
            ' set.
            Me.SoldeTec1.InitializeLanguage()
            Me.SoldeTec1.LoadAvailableReports()
            Me.SoldeTec1.SetSettings(g_oSettings)
            Me.SoldeTec1.SetSession(oSession, Nothing)
            Me.SoldeTec1.DisplayReport()
        End If
    End Sub

    Private Sub CloseReports() Handles SoldeTec1.Close
        Me.Close()
    End Sub

    Private Sub frmReports_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Lets the report control react when the form closes.
        Me.SoldeTec1.RequestClose()
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Center on PowerPoint
        CenterToPowerPoint(Me)

    End Sub
End Class
