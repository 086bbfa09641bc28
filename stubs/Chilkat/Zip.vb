' Stand-in for the commercial Chilkat .NET zip component (Chilkat.Zip / Chilkat.ZipEntry), written from the calls
' in this code base (002 ControlModule, 007 Repository, 009 frmImport, 012 frmStandardsSelection). Only the members
' they call are here; the archive work is done by System.IO.Compression. UnlockComponent accepts any code: the callers
' ignore its result, and it is no licence check of this product.
Imports System.IO
Imports System.IO.Compression
Imports System.Text.RegularExpressions

''' <summary>
''' A zip archive held in memory: OpenZip reads every entry, NewZip starts an empty one, AppendFiles adds files
''' (read when the archive is written), WriteZipAndClose writes it to the file named by NewZip or OpenZip.
''' </summary>
Public Class Zip
    Implements IDisposable

    Private ReadOnly oEntries As New List(Of ZipEntry)
    Private ReadOnly oExcludedDirs As New List(Of String)
    Private sZipPath As String = ""
    Private sLastError As String = ""

    Public Function UnlockComponent(ByVal sUnlockCode As String) As Boolean
        Return True
    End Function

    Public ReadOnly Property LastErrorText As String
        Get
            Return sLastError
        End Get
    End Property

    Public ReadOnly Property NumEntries As Integer
        Get
            Return oEntries.Count
        End Get
    End Property

    ''' <summary>Starts an empty archive that WriteZipAndClose writes to sPath. The file is not touched yet.</summary>
    Public Function NewZip(ByVal sPath As String) As Boolean
        CloseZip()
        sZipPath = LocalPath(sPath)
        Return True
    End Function

    ''' <summary>Files under this folder are left out of later AppendFiles calls.</summary>
    Public Sub ExcludeDir(ByVal sDir As String)
        oExcludedDirs.Add(Path.GetFullPath(LocalPath(sDir)).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar)
    End Sub

    ''' <summary>
    ''' Adds the files matching a pattern such as "C:\Work\*.*". Entry names are relative to the pattern's folder
    ''' ("Images/a.png" for a file in a subfolder when bRecurse is True).
    ''' </summary>
    Public Function AppendFiles(ByVal sPattern As String, ByVal bRecurse As Boolean) As Boolean
        sPattern = LocalPath(sPattern)
        Dim sDir As String = Path.GetDirectoryName(sPattern)
        Dim sMask As String = Path.GetFileName(sPattern)
        If String.IsNullOrEmpty(sDir) Then sDir = "."
        If sMask = "" OrElse sMask = "*.*" Then sMask = "*"
        If Not Directory.Exists(sDir) Then
            sLastError = "AppendFiles: directory not found: " & sDir
            Return False
        End If
        Dim sBase As String = Path.GetFullPath(sDir).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        For Each sFile As String In Directory.GetFiles(sBase, sMask, If(bRecurse, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
            Dim sFull As String = Path.GetFullPath(sFile)
            If oExcludedDirs.Exists(Function(d) sFull.StartsWith(d, StringComparison.OrdinalIgnoreCase)) Then Continue For
            Dim sName As String = sFull.Substring(sBase.Length).Replace(Path.DirectorySeparatorChar, "/"c)
            oEntries.RemoveAll(Function(e) String.Equals(e.FileName, sName, StringComparison.OrdinalIgnoreCase))
            oEntries.Add(New ZipEntry(sName, sFull, Nothing))
        Next
        Return True
    End Function

    ''' <summary>Writes the archive to its file (replacing it) and closes it. False, with LastErrorText, on failure.</summary>
    Public Function WriteZipAndClose() As Boolean
        Try
            If sZipPath = "" Then Throw New InvalidOperationException("No zip file name: call NewZip or OpenZip first.")
            Dim sTemp As String = sZipPath & ".writing"
            Using oStream As New FileStream(sTemp, FileMode.Create, FileAccess.Write)
                Using oArchive As New ZipArchive(oStream, ZipArchiveMode.Create)
                    For Each oEntry As ZipEntry In oEntries
                        Dim oZipped As ZipArchiveEntry = oArchive.CreateEntry(oEntry.FileName, CompressionLevel.Optimal)
                        Dim data() As Byte = oEntry.Inflate()
                        Using oOut As Stream = oZipped.Open()
                            oOut.Write(data, 0, data.Length)
                        End Using
                    Next
                End Using
            End Using
            If File.Exists(sZipPath) Then File.Delete(sZipPath)
            File.Move(sTemp, sZipPath)
            CloseZip()
            Return True
        Catch ex As Exception
            sLastError = "WriteZipAndClose: " & ex.Message
            Return False
        End Try
    End Function

    ''' <summary>Reads every entry of an existing archive into memory.</summary>
    Public Function OpenZip(ByVal sPath As String) As Boolean
        CloseZip()
        Try
            sZipPath = LocalPath(sPath)
            Using oArchive As ZipArchive = ZipFile.OpenRead(sZipPath)
                For Each oZipped As ZipArchiveEntry In oArchive.Entries
                    If oZipped.FullName.EndsWith("/") OrElse oZipped.FullName.EndsWith("\") Then Continue For
                    Using oIn As Stream = oZipped.Open(), oBuffer As New MemoryStream
                        oIn.CopyTo(oBuffer)
                        oEntries.Add(New ZipEntry(oZipped.FullName.Replace("\"c, "/"c), Nothing, oBuffer.ToArray()))
                    End Using
                Next
            End Using
            Return True
        Catch ex As Exception
            sLastError = "OpenZip: " & ex.Message
            oEntries.Clear()
            Return False
        End Try
    End Function

    ''' <summary>Writes every entry under sDir, creating subfolders.</summary>
    Public Function Extract(ByVal sDir As String) As Boolean
        For Each oEntry As ZipEntry In oEntries
            If Not oEntry.Extract(sDir) Then
                sLastError = oEntry.LastError
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>Like Extract; returns the number of files written, or -1 on failure.</summary>
    Public Function Unzip(ByVal sDir As String) As Integer
        If Not Extract(sDir) Then Return -1
        Return oEntries.Count
    End Function

    Public Sub CloseZip()
        oEntries.Clear()
        oExcludedDirs.Clear()
        sZipPath = ""
    End Sub

    Public Function GetEntryByIndex(ByVal Index As Integer) As ZipEntry
        If Index < 0 OrElse Index >= oEntries.Count Then Return Nothing
        Return oEntries(Index)
    End Function

    ''' <summary>The entry with exactly this name, or Nothing.</summary>
    Public Function GetEntryByName(ByVal sName As String) As ZipEntry
        sName = sName.Replace("\"c, "/"c)
        Return oEntries.Find(Function(e) e.FileName = sName)
    End Function

    ''' <summary>The first entry whose name matches the pattern (* and ?, case ignored), or Nothing.</summary>
    Public Function FirstMatchingEntry(ByVal sPattern As String) As ZipEntry
        Dim oMatch As New Regex("^" & Regex.Escape(sPattern.Replace("\"c, "/"c)).Replace("\*", ".*").Replace("\?", ".") & "$", RegexOptions.IgnoreCase)
        Return oEntries.Find(Function(e) oMatch.IsMatch(e.FileName))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseZip()
    End Sub

    ''' <summary>Backslashes in the callers' Windows paths become this system's separator.</summary>
    Friend Shared Function LocalPath(ByVal sPath As String) As String
        If sPath Is Nothing Then Return ""
        Return sPath.Replace("\"c, Path.DirectorySeparatorChar)
    End Function
End Class

''' <summary>One file of a Zip: its name inside the archive and its data (in memory, or a file appended from disk).</summary>
Public Class ZipEntry
    Private ReadOnly sName As String
    Private ReadOnly sSourceFile As String
    Private oData() As Byte
    Friend LastError As String = ""

    Friend Sub New(ByVal sEntryName As String, ByVal sSource As String, ByVal data() As Byte)
        sName = sEntryName
        sSourceFile = sSource
        oData = data
    End Sub

    ''' <summary>The path inside the archive, with "/" between folders.</summary>
    Public ReadOnly Property FileName As String
        Get
            Return sName
        End Get
    End Property

    ''' <summary>The uncompressed contents.</summary>
    Public Function Inflate() As Byte()
        If oData Is Nothing Then Return File.ReadAllBytes(sSourceFile)
        Return oData
    End Function

    ''' <summary>Replaces the contents; the archive keeps them when it is next written.</summary>
    Public Function ReplaceData(ByVal data() As Byte) As Boolean
        If data Is Nothing Then Return False
        oData = data
        Return True
    End Function

    ''' <summary>Writes this entry under sDir (its folders in the name become subfolders).</summary>
    Public Function Extract(ByVal sDir As String) As Boolean
        Try
            Dim sTarget As String = Path.Combine(Zip.LocalPath(sDir), sName.Replace("/"c, Path.DirectorySeparatorChar))
            Dim sFolder As String = Path.GetDirectoryName(sTarget)
            If Not String.IsNullOrEmpty(sFolder) Then Directory.CreateDirectory(sFolder)
            File.WriteAllBytes(sTarget, Inflate())
            Return True
        Catch ex As Exception
            LastError = "Extract: " & ex.Message
            Return False
        End Try
    End Function
End Class
