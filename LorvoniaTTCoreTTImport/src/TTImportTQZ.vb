''' <summary>
''' Reads the question list of a .tqz file: a "securefile" element whose text is the encrypted list
''' (009 frmImport hands it to DecryptSecureFile, then loads the result with LoadQuestionListXML).
''' The code holds no key for this format, so DecryptSecureFile refuses it.
''' </summary>
Public Class TTImportTQZ
    Inherits TTImportTPQ

    Public Function DecryptSecureFile(ByVal sSecureText As String) As String
        Throw New NotSupportedException("This .tqz file is encrypted, and no key for .tqz files is available.")
    End Function
End Class
