' Wraps the common file dialogs and direct file access to read and write single XML documents of
' the program's file types. Open and SilentOpen load a document and record its path in
' _FileSavePath. SilentSave later writes back to that recorded path, so one of them must run first
' for a silent save to write anything. Save asks for a target through a dialog and does not record
' it. Every write goes through WriteXML, and failures come back as Nothing or False rather than as
' exceptions.
Imports System.Xml
Imports System.IO.Path
Imports System.IO

Namespace TPFileHandler
Public Class TPSingleFile
    Inherits TPFile

    ''' <summary>
    ''' Stays empty until Open succeeds or SilentOpen is called, and SilentSave refuses to run while
    ''' it is empty.
    ''' </summary>
    Private _FileSavePath As String = "" ' holds the most recently used path
    Public Sub New()
    End Sub

    Public ReadOnly Property GetFileSavePath() As String
        Get
            Return _FileSavePath
        End Get
    End Property

    ''' <summary>
    ''' Keeps the text after the last backslash and drops everything from the last dot onward, so
    ''' "C:\data\quiz.tpl" gives "quiz". An empty path gives LastIndexOf -1, so Substring(0) returns
    ''' "" and the property returns "".
    ''' </summary>
    Public ReadOnly Property ShortFileName As String
        Get
            Dim fname As String = _FileSavePath.Substring(_FileSavePath.LastIndexOf("\") + 1)
            If fname <> "" Then
                Return fname.Remove(fname.LastIndexOf("."))
            Else
                Return ""
            End If
        End Get
    End Property

    Public Function Open(ByVal eType As TPFile.FileType, Optional ByVal sInitialDirectory As String = "", Optional ByRef sSavePath As String = "") As XmlDocument
        Dim oOpen As New OpenFileDialog
        Dim result As DialogResult = DialogResult.None
        Dim xmlSessData As New XmlDocument
        oOpen.Filter = GetDialogFilter(eType)
        oOpen.InitialDirectory = GetInitialDirectory(sInitialDirectory)

        ' The main form owns the dialog only while it exists and is not disposed; otherwise the
        ' dialog opens with no owner.
        If (Not (ControlModule.m_ofrmMain) Is Nothing) Then
            If Not ControlModule.m_ofrmMain.IsDisposed Then
                result = oOpen.ShowDialog(ControlModule.m_ofrmMain)
            Else
                result = oOpen.ShowDialog()
            End If
        Else
            result = oOpen.ShowDialog()
        End If


        ' Any result other than Cancel counts as acceptance. Cancel also sets bUserCancelled,
        ' because both a cancel and a failed load return Nothing and the flag tells them apart.
        If result <> DialogResult.Cancel Then
            If Not (oOpen.FileName Is Nothing) AndAlso oOpen.FileName <> "" Then
                ' The ByRef path and _FileSavePath are set only after Load succeeds, so a file
                ' that fails to parse leaves the earlier recorded path in place.
                Try
                    xmlSessData.Load(oOpen.FileName)
                    sSavePath = oOpen.FileName
                    Me._FileSavePath = sSavePath
                    Return xmlSessData
                Catch ex As Exception
                    Return Nothing
                End Try
            Else
                Return Nothing
            End If
        Else
            bUserCancelled = True
            Return Nothing
        End If
    End Function

    Public Function SilentOpen(ByVal sFilePath As String) As XmlDocument
        Dim xmlSessData As New XmlDocument
        ' The path is recorded before the existence check, so even a missing or unreadable file
        ' becomes the target of a later SilentSave.
        Me._FileSavePath = sFilePath
        If File.Exists(sFilePath) Then
            Try
                xmlSessData.Load(sFilePath)
                Return xmlSessData
            Catch ex As Exception
                Return Nothing ' just doges out on silent open
            End Try
        Else
            Return Nothing
        End If
    End Function
    Public Function Save(ByVal oDoc As XmlDocument, ByVal eType As TPFile.FileType, Optional ByVal sInitialDirectory As String = "", Optional ByRef sFileName As String = "", Optional ByRef sSavePath As String = "") As Boolean
        Dim oSave As New SaveFileDialog
        Dim result As DialogResult = DialogResult.None ' otherwise dialog closes and it processes.
        oSave.Filter = GetDialogFilter(eType)
        ' The cleaned name is both the dialog's suggestion and the value handed back to the caller
        ' through ByRef.
        sFileName = ReplaceInvalidFileChars(sFileName, "_")
        oSave.FileName = sFileName

        Select Case eType
            Case TPFile.FileType.ParticipantList
                oSave.DefaultExt = ".tpl"
            Case TPFile.FileType.TPQuestions
                oSave.DefaultExt = ".tpq"
            Case TPFile.FileType.PListTemplate
                oSave.DefaultExt = ".tpc"
        End Select

        oSave.InitialDirectory = GetInitialDirectory(sInitialDirectory)
        result = oSave.ShowDialog()
        If result <> DialogResult.Cancel Then
            If Not (oSave.FileName Is Nothing) AndAlso oSave.FileName <> "" Then
                Try
                    ' A null document, or one with no child nodes, counts as nothing to save and
                    ' returns False without writing.
                    If Not (oDoc Is Nothing) AndAlso oDoc.HasChildNodes Then
                        sSavePath = oSave.FileName
                        'prevent blank participant list filename
                        If eType = TPFile.FileType.ParticipantList Then
                            If Not sSavePath = "" Then
                                If Not sFileName = "" Then
                                    sFileName = sSavePath.Substring(sSavePath.LastIndexOf("\") + 1)
                                    sFileName = sFileName.Remove(sFileName.LastIndexOf("."))
                                End If
                            End If
                        End If
                        Return WriteXML(oDoc, oSave.FileName)
                    Else
                        Return False
                    End If
                Catch ex As Exception
                    Return False
                End Try
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Public Function ReplaceInvalidFileChars(ByVal StringToValidate As String, ByVal ReplacementChar As String) As String
        Dim i As Integer
        Dim CurrChars As Char()

        'If filename contains a non valid file name char, then replace it
        CurrChars = System.IO.Path.GetInvalidFileNameChars()
        ' Each invalid character is replaced everywhere it occurs, so on Windows "Q1: Intro" with
        ' "_" becomes "Q1_ Intro".
        For i = 0 To CurrChars.Length - 1
            StringToValidate = StringToValidate.Replace(CurrChars(i).ToString(), ReplacementChar)
        Next

        Return StringToValidate
    End Function

    Public Function SilentSave(ByVal oDoc As XmlDocument, Optional ByVal sFilename As String = Nothing) As Boolean
        ' A recorded path is required even when sFilename is given, because the guard checks it in
        ' both cases.
        If Not (oDoc Is Nothing) AndAlso Not (GetFileSavePath Is Nothing) AndAlso GetFileSavePath <> "" Then
            Try
                ' With no name given, the document goes back to the recorded path; otherwise it
                ' goes to sFilename, which is not recorded. In both branches the existing file is
                ' deleted before WriteXML creates the new one.
                If (sFilename Is Nothing) OrElse sFilename = "" Then
                    'Old file must be deleted first
                    If File.Exists(GetFileSavePath) Then
                        File.Delete(GetFileSavePath)
                    End If
                    Return WriteXML(oDoc, Me._FileSavePath)
                Else
                    'Old file must be deleted first
                    If File.Exists(sFilename) Then
                        File.Delete(sFilename)
                    End If
                    Return WriteXML(oDoc, sFilename)
                End If
            Catch ex As Exception
                Return False
            End Try
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Writes UTF-8, indented with spaces. The XmlTextWriter constructor is outside the Try, so a
    ''' bad path throws from here, and the Try blocks in Save and SilentSave catch it.
    ''' </summary>
    Private Function WriteXML(ByVal oDoc As XmlDocument, ByVal SavePath As String) As Boolean
        Dim oWrite As New XmlTextWriter(SavePath, System.Text.Encoding.UTF8)
        oWrite.Formatting = Formatting.Indented
        oWrite.IndentChar = Chr(32)
        Try
            oDoc.Save(oWrite)
            oWrite.WriteEndDocument()
            oWrite.Flush()
            oWrite.Close()
            Return True
        Catch ex As Exception
            ' After a failed save the writer is ended and flushed where possible, then closed so
            ' the file handle is released before False is returned.
            Try
                oWrite.WriteEndDocument()
                oWrite.Flush()
            Catch
            End Try
            oWrite.Close()
            Return False
        End Try
    End Function
End Class
End Namespace
