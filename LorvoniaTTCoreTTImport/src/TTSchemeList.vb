' Finds .tpex scheme files in a Resources\Schemes folder next to the running assembly and in the
' repository's schemes directory, then parses each one as XML. LoadSchemes drives the scan. The
' two private loaders build a scheme from each file and keep it only if it passes
' IsSupportedScheme, adding it to one of two lists that the read-only properties expose.
Imports System.Collections.Generic
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports Lorvonia.Repository

Public Class TTSchemeList

#Region "Enums"

    Public Enum eSchemeLoadType
        [Both]
        [ImportsOnly]
        [ExportsOnly]
    End Enum

#End Region

#Region "Member Variables"

    ''' <summary>
    ''' LoadSchemes appends to these lists and never clears them, so a second call adds every scheme
    ''' again.
    ''' </summary>
    Private m_ImportSchemes As New List(Of TTImportScheme)
    Private m_ExportSchemes As New List(Of TTExportScheme)

    Private Const kSchemeExtension As String = ".tpex"
    ''' <summary>
    ''' Inclusive upper bound on a scheme's Version: 1.0 and 1.1 are kept, while 1.2 is rejected, as
    ''' is any negative version.
    ''' </summary>
    Private Const kSupportedSchemeVersion As Double = 1.1

#End Region

#Region "Properties"

    Public ReadOnly Property ImportSchemes As List(Of TTImportScheme)
        Get
            Return m_ImportSchemes
        End Get
    End Property

    Public ReadOnly Property ExportSchemes As List(Of TTExportScheme)
        Get
            Return m_ExportSchemes
        End Get
    End Property

    ''' <summary>
    ''' Builds a new list on every call, imports first and then exports. Adding to it leaves the
    ''' stored lists unchanged, though the scheme objects in it are shared.
    ''' </summary>
    Public ReadOnly Property Schemes As List(Of TTBaseScheme)
        Get
            Dim allSchemes As New List(Of TTBaseScheme)
            allSchemes.AddRange(m_ImportSchemes)
            allSchemes.AddRange(m_ExportSchemes)
            Return allSchemes
        End Get
    End Property

#End Region

#Region "Public Functions"

    Public Function LoadSchemes(Optional ByVal schemeLoadType As eSchemeLoadType = eSchemeLoadType.Both) As Boolean
        ' The assembly's folder, e.g. C:\App\Tool.dll gives C:\App\Resources\Schemes.
        Dim schemesDirectoryPath As String = _
                                            Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) _
                                               + "\Resources\Schemes"

        Try
            Dim schemesDirectory As DirectoryInfo = New DirectoryInfo(schemesDirectoryPath)
            Dim feedbackSchemesDirectory As DirectoryInfo = New DirectoryInfo(Repository.Repository.SchemesDirectory)

            Dim schemeFiles As New List(Of FileInfo)
            Dim schemeName As String = Nothing
            Dim schemeDoc As XmlDocument = Nothing

            ' A missing folder is skipped rather than treated as an error.
            If schemesDirectory.Exists Then
                schemeFiles.AddRange(schemesDirectory.GetFiles("*" & kSchemeExtension))
            End If

            If feedbackSchemesDirectory.Exists Then
                schemeFiles.AddRange(feedbackSchemesDirectory.GetFiles("*" & kSchemeExtension))
            End If

            ' False only when no files were found or the folder scan threw. Once files exist, the
            ' result is True even if every file fails to load.
            If schemeFiles.Count = 0 Then
                Return False
            End If

            For Each schemeFile As FileInfo In schemeFiles
                Try
                    ' The file name without its extension names the scheme, so Grades.tpex gives
                    ' Grades. Files with the same name in both folders can yield two schemes with
                    ' that name.
                    schemeName = Path.GetFileNameWithoutExtension(schemeFile.Name)
                    schemeDoc = New XmlDocument
                    schemeDoc.Load(schemeFile.FullName)

                    ' With Both, one file can produce both an import and an export scheme. An
                    ' exception from Load or from either loader drops the rest of this file but
                    ' not the other files.
                    Select Case schemeLoadType
                        Case eSchemeLoadType.Both
                            LoadImportScheme(schemeDoc, schemeName)
                            LoadExportScheme(schemeDoc, schemeName)
                        Case eSchemeLoadType.ImportsOnly
                            LoadImportScheme(schemeDoc, schemeName)
                        Case eSchemeLoadType.ExportsOnly
                            LoadExportScheme(schemeDoc, schemeName)
                        Case Else
                    End Select
                Catch ex As Exception
                    ' This scheme is invalid.  We just won't load it.
                End Try
            Next

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    Private Sub LoadImportScheme(ByVal xmlDoc As XmlDocument, ByVal name As String)

        Dim importScheme As New TTImportScheme
        importScheme.Name = name

        If importScheme.LoadFromXml(xmlDoc) AndAlso IsSupportedScheme(importScheme) Then
            ' This is a valid supported scheme!
            m_ImportSchemes.Add(importScheme)
        End If

    End Sub

    Private Sub LoadExportScheme(ByVal xmlDoc As XmlDocument, ByVal name As String)

        Dim exportScheme As New TTExportScheme
        exportScheme.Name = name

        If exportScheme.LoadFromXml(xmlDoc) AndAlso IsSupportedScheme(exportScheme) Then
            ' This is a valid supported scheme!
            m_ExportSchemes.Add(exportScheme)
        End If

    End Sub

    Private Function IsSupportedScheme(ByVal scheme As TTBaseScheme) As Boolean

        If scheme.Version < 0 OrElse scheme.Version > kSupportedSchemeVersion Then
            Return False
        End If

        Return True

    End Function

#End Region

End Class
