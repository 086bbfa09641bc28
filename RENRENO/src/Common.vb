Friend Module Common

    ''' <summary>
    ''' Tells the user that PDFs cannot be shown and where to get a reader (modal).
    ''' </summary>
    Friend Sub DisplayPDFErrorMessage(ByVal owner As IWin32Window)
        Using prompt As New RENRENOErrorPrompt
            prompt.ShowDialog(owner)
        End Using
    End Sub

End Module
