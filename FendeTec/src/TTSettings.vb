Imports System.ComponentModel
Imports System.Reflection
Imports System.Xml

''' <summary>
''' The settings of DraleZa.exe: one object, made by Program, handed to TPShowBar.Show (iTTTPSettings
''' with the response-source, grid and chart contracts it inherits) and to the reports (ISoldeTecettings).
''' It is kept as &lt;ttsettings&gt; XML in SettingsIO's form, one element per writable public property,
''' in %APPDATA%\TTRepository\.settings, the file that the add-in's registration (010) starts.
''' The class is split by contract: TTSettings.TP.vb (iTTTPSettings and what it inherits),
''' TTSettings.Reports.vb (ISoldeTecettings); a program that takes another contract adds its own piece.
''' </summary>
Partial Public Class TTSettings

    ''' <summary>
    ''' Raises ShortcutKeyChanged of each contract that has one.
    ''' </summary>
    Private Sub RaiseShortcutKeyChanged()
        RaiseEvent ShortcutKeyChanged()
    End Sub

    ''' <summary>
    ''' Raises PW_PropertyChanged of each contract that has one.
    ''' </summary>
    Private Sub RaisePropertyChanged(ByVal sName As String, ByVal sValue As String)
        RaiseEvent PW_PropertyChanged(sName, sValue)
    End Sub

    Public Shared ReadOnly Property SettingsFile() As String
        Get
            Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TTRepository\.settings"
        End Get
    End Property

    Public Function EXECPATH() As String Implements iTTTPSettings.EXECPATH, SyraTix.iTTTPAWSettings.EXECPATH
        Return Application.StartupPath
    End Function

    ''' <summary>
    ''' The settings as &lt;ttsettings&gt; XML. ProxyInfo, which is read-only, goes as its own string.
    ''' </summary>
    Public Function Save() As String
        Dim doc As New XmlDocument
        doc.AppendChild(doc.CreateElement("ttsettings"))
        SettingsIO.ReflectionSaveProperties(Me.GetType.GetProperties(BindingFlags.Public Or BindingFlags.Instance), doc.FirstChild, Me)
        SettingsIO.SaveNode(doc.FirstChild, "ProxyInfo", "ProxyInfo", ProxyInfo.Save())
        Return doc.OuterXml
    End Function

    ''' <summary>
    ''' Sets each property named by an element of the &lt;ttsettings&gt; XML; "Name.3" sets index 3 of
    ''' an indexed property. Unknown names and values that don't convert are skipped.
    ''' </summary>
    Public Sub Load(ByVal sSettings As String)
        Dim doc As New XmlDocument
        doc.LoadXml(sSettings)
        Dim ToFont As TypeConverter = TypeDescriptor.GetConverter(GetType(Font))
        Dim ToColor As TypeConverter = TypeDescriptor.GetConverter(GetType(Color))
        For Each oNode As XmlNode In doc.DocumentElement.ChildNodes
            Try
                Dim sName As String = oNode.Name
                Dim sText As String = oNode.InnerText
                Dim iIndex As Integer = -1
                If sName.Contains(".") Then
                    iIndex = CInt(sName.Substring(sName.IndexOf(".") + 1))
                    sName = sName.Substring(0, sName.IndexOf("."))
                End If
                If sName = "ProxyInfo" Then
                    ProxyInfo.Load(sText)
                    Continue For
                End If
                Dim oProperty As PropertyInfo = Me.GetType.GetProperty(sName, BindingFlags.Public Or BindingFlags.Instance)
                If oProperty Is Nothing OrElse Not oProperty.CanWrite Then Continue For

                Dim oType As Type = oProperty.PropertyType
                Dim oValue As Object
                If oType.IsEnum Then
                    oValue = [Enum].ToObject(oType, CLng(sText))
                ElseIf oType Is GetType(Font) Then
                    oValue = ToFont.ConvertFromString(sText)
                ElseIf oType Is GetType(Color) Then
                    oValue = ToColor.ConvertFromString(sText)
                ElseIf oType Is GetType(Boolean) Then
                    oValue = CBool(sText)
                ElseIf oType Is GetType(Integer) Then
                    oValue = CInt(sText)
                ElseIf oType Is GetType(Double) Then
                    oValue = CDbl(sText)
                ElseIf oType Is GetType(Date) Then
                    oValue = CDate(sText)
                Else
                    oValue = Convert.ChangeType(sText, oType)
                End If

                If iIndex >= 0 Then
                    oProperty.SetValue(Me, oValue, New Object() {iIndex})
                Else
                    oProperty.SetValue(Me, oValue, Nothing)
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Loads SettingsFile when it exists; a file that isn't &lt;ttsettings&gt; XML leaves the defaults.
    ''' </summary>
    Public Sub LoadFile()
        Try
            If IO.File.Exists(SettingsFile) Then Load(IO.File.ReadAllText(SettingsFile))
        Catch ex As Exception
            Lorvonia.Repository.TTLog.LogMessage("FendeTec.TTSettings.LoadFile", ex.Message)
        End Try
    End Sub

    Public Sub SaveFile()
        Try
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(SettingsFile))
            IO.File.WriteAllText(SettingsFile, Save())
        Catch ex As Exception
            Lorvonia.Repository.TTLog.LogMessage("FendeTec.TTSettings.SaveFile", ex.Message)
        End Try
    End Sub

#Region "Dialogs and form locations"
    Public Sub DisplaySettings() Implements iTTTPSettings.DisplaySettings, TorleVia.ITTTKSettings.DisplaySettings
        ShowSettingsForm(False)
    End Sub

    Public Sub DisplayHardwareSettings() Implements iTTTPSettings.DisplayHardwareSettings
        ShowSettingsForm(True)
    End Sub

    ''' <summary>
    ''' OK keeps the changes and writes the file; Cancel puts the earlier values back.
    ''' </summary>
    Private Sub ShowSettingsForm(ByVal bHardware As Boolean)
        Dim sBefore As String = Save()
        Using oForm As New frmTTSettings(Me, bHardware)
            If oForm.ShowDialog() = DialogResult.OK Then
                SaveFile()
            Else
                Load(sBefore)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Form positions, "Name,Left,Top,Width,Height" separated by ";".
    ''' </summary>
    <Browsable(False)>
    Public Property FormLocations As String = ""

    Private Function ReadFormLocations() As Dictionary(Of String, Rectangle)
        Dim oLocations As New Dictionary(Of String, Rectangle)
        For Each sEntry As String In FormLocations.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim s() As String = sEntry.Split(","c)
            If s.Length = 5 Then oLocations(s(0)) = New Rectangle(CInt(s(1)), CInt(s(2)), CInt(s(3)), CInt(s(4)))
        Next
        Return oLocations
    End Function

    Public Sub SaveFormLocation(ByVal oForm As Form) Implements iTTTPSettings.SaveFormLocation, VelmeNix.iTTGridSettings.SaveFormLocation, SyraTix.iTTTPAWSettings.SaveFormLocation, TorleVia.ITTTKSettings.SaveFormLocation
        If oForm.WindowState <> FormWindowState.Normal Then Exit Sub
        Dim oLocations As Dictionary(Of String, Rectangle) = ReadFormLocations()
        oLocations(oForm.Name) = oForm.Bounds
        FormLocations = String.Join(";", oLocations.Select(Function(kv) String.Join(",", kv.Key, kv.Value.X, kv.Value.Y, kv.Value.Width, kv.Value.Height)))
    End Sub

    ''' <summary>
    ''' Only a place that is still on a screen is restored; the size only for a sizable form.
    ''' </summary>
    Public Sub LoadFormLocation(ByVal oForm As Form) Implements iTTTPSettings.LoadFormLocation, VelmeNix.iTTGridSettings.LoadFormLocation, SyraTix.iTTTPAWSettings.LoadFormLocation, TorleVia.ITTTKSettings.LoadFormLocation
        Dim r As Rectangle
        If Not ReadFormLocations().TryGetValue(oForm.Name, r) Then Exit Sub
        If Not Screen.AllScreens.Any(Function(s) s.WorkingArea.IntersectsWith(r)) Then Exit Sub
        oForm.StartPosition = FormStartPosition.Manual
        oForm.Location = r.Location
        If oForm.FormBorderStyle = FormBorderStyle.Sizable OrElse oForm.FormBorderStyle = FormBorderStyle.SizableToolWindow Then oForm.Size = r.Size
    End Sub
#End Region

End Class
