Imports System.IO
Imports Lorvonia.TTSessionLibrary

''' <summary>
''' File access for the import and the ranking wizard: question list files through the repository
''' (007), and plain text files of one item per line chosen by the user.
''' </summary>
Module FileControl

    ''' <summary>Reads a .tpqx question list; sWorkingPath receives its extracted files.</summary>
    Public Function LoadQuestionListFile(ByVal sFile As String, ByVal sWorkingPath As String) As TTSession
        Return Lorvonia.Repository.Repository.LoadQuestionListFile(sFile, sWorkingPath)
    End Function

    ''' <summary>The lines of a text file the user picks, or Nothing when the dialog is cancelled.</summary>
    Public Function LoadTextFile() As String()
        Using dlg As New OpenFileDialog
            dlg.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
            If dlg.ShowDialog() <> DialogResult.OK Then Return Nothing
            Return File.ReadAllLines(dlg.FileName)
        End Using
    End Function

    ''' <summary>Writes the items one per line to a text file the user picks; nothing when cancelled.</summary>
    Public Sub SaveTextFile(ByVal sLines() As String)
        Using dlg As New SaveFileDialog
            dlg.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
            dlg.DefaultExt = "txt"
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            File.WriteAllLines(dlg.FileName, sLines)
        End Using
    End Sub

End Module
