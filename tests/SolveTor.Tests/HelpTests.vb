Imports System.Text
Imports System.Windows.Forms
Imports SolveTor
Imports Xunit

''' <summary>
''' Tests in the "ResponseSource" collection share the fixture passed to the constructor and do not
''' run in parallel with one another.
''' </summary>
<Collection("ResponseSource")>
Public Class HelpTests

    Private ReadOnly F As ResponseSource

    Public Sub New(ByVal Fixture As ResponseSource)
        F = Fixture
    End Sub

    <Fact>
    Public Sub DisplayHelp_OpensTheUserGuideWithItsSections()
        ' The steps run through the fixture's Run.
        F.Run(AddressOf DisplayHelpSteps)
    End Sub

    Private Sub DisplayHelpSteps()
        frmHelp.DisplayHelp(frmHelp.eHelpType.PowerPoint)
        ' Single fails if DisplayHelp opened no frmHelp or more than one.
        Using frm As frmHelp = Application.OpenForms.OfType(Of frmHelp)().Single()
            Dim viewer = frm.Controls.Find("pdfViewer", True).Single().Controls.OfType(Of PdfViewer4WinNet.PdfViewer)().Single()
            Assert.True(viewer.Visible)
        End Using

        ' The guide holds a named destination for each section the help types open at.
        Using guide = GetType(frmHelp).Assembly.GetManifestResourceStream("SolveTor.DraleZa User Guide.pdf"), copy As New IO.MemoryStream()
            guide.CopyTo(copy)
            ' The raw bytes are read as ASCII so each destination name can be found as "(Name) ["
            ' text in the file.
            Dim text As String = Encoding.ASCII.GetString(copy.ToArray())
            For Each section In {"Polling", "SessionEditor", "QuestionListEditor", "Content", "Standards", "ResultsManager",
                                 "ParticipantListEditor", "SessionManagement", "Reports", "Anywhere", "SelfPaced", "PowerPoint"}
                Assert.Contains("(" & section & ") [", text)
            Next
        End Using
    End Sub

End Class
