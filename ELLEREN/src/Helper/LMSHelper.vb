Imports System
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Lorvonia.Repository


Namespace Helper
    ''' <summary>
    ''' Reads and writes the per-user login and session XML files, and builds forms by type name
    ''' from the entry assembly.
    ''' </summary>
    Public Class LMSHelper

        Public WorkingPath As String
        Public RootDocumentsPath As String
        Private mConfig As XmlDocument
        Private PhoenixFilesPath As String = Repository.RepositoryDataDirectory

#Region "Methods "
        ''' <summary>
        ''' Overwrites TTPSettings.xml on every call, so only one LMS_Setting entry is ever kept.
        ''' GetUserInfo reads these five child names back, and any other child name added here would
        ''' end its read at that point.
        ''' </summary>
        Public Sub SaveLoginInfo(ByVal LmsName As String, ByVal Username As String, ByVal ServerName As String, ByVal InstitutionName As String, ByVal ChkRemInfo As Boolean)
            'Create the Text writer object and pass in the file path/name in the constructor
            Dim xWriter As New XmlTextWriter(GetXMlPathforUserInfo("TTPSettings.xml"), Nothing) 'Pass the file path and the file name to the constructor.
            'Calling the WriteStartDocument method will create a declaration tag in xml
            ' <?xml version="1.0" encoding="UTF-8"?>()
            xWriter.WriteStartDocument()
            xWriter.WriteComment("Xml file for Saving the Information while connecting to the LMS")
            xWriter.WriteComment("Save settings if user select the Option 'Remeber me' ")
            'Write the Start element
            xWriter.WriteStartElement("TP_LMS")
            xWriter.WriteStartElement("", "LMS_Settings", "")
            xWriter.WriteStartElement("LMS_Setting", "")

            'First child with element and value
            xWriter.WriteStartElement("LMSName", "")
            xWriter.WriteString(LmsName)
            xWriter.WriteEndElement()

            'Second child with element and value
            xWriter.WriteStartElement("ServerName", "")
            xWriter.WriteString(ServerName)
            xWriter.WriteEndElement()

            xWriter.WriteStartElement("InstitutionName", "")
            xWriter.WriteString(InstitutionName)
            xWriter.WriteEndElement()

            xWriter.WriteStartElement("UserName", "")
            xWriter.WriteString(Username)
            xWriter.WriteEndElement()

            xWriter.WriteStartElement("ChkRemInfo", "")
            ' CStr of a Boolean writes "True" or "False", which CBool in GetUserInfo parses back.
            xWriter.WriteString(CStr(ChkRemInfo))
            xWriter.WriteEndElement()

            ' WriteEndDocument closes every element still open, so TP_LMS, LMS_Settings and
            ' LMS_Setting need no explicit end calls.
            xWriter.WriteEndDocument()
            xWriter.Close()

        End Sub

        ''' <summary>
        ''' Overwrites TTPSessions.xml with a single course and session pair, which getsessionsvalue
        ''' reads back.
        ''' </summary>
        Public Sub SaveExportSessionInfo(ByVal CourseName As String, ByVal SessionName As String)
            'Create the Text writer object and pass in the file path/name in the constructor
            Dim xWriter As New XmlTextWriter(GetXMlPathforUserInfo("TTPSessions.xml"), Nothing) 'Pass the file path and the file name to the constructor.
            'Calling the WriteStartDocument method will create a declaration tag in xml
            ' <?xml version="1.0" encoding="UTF-8"?>()
            xWriter.WriteStartDocument()
            xWriter.WriteComment("Xml file for Saving the Information while exporting session to the LMS")
            'Write the Start element
            xWriter.WriteStartElement("TP_LMS")
            xWriter.WriteStartElement("", "Session_Info", "")
            xWriter.WriteStartElement("Session_Settings", "")

            'First child with element and value
            xWriter.WriteStartElement("CourseName", "")
            xWriter.WriteString(CourseName)
            xWriter.WriteEndElement()

            'Second child with element and value
            xWriter.WriteStartElement("SessionName", "")
            xWriter.WriteString(SessionName)
            xWriter.WriteEndElement()

            xWriter.WriteEndDocument()
            xWriter.Close()
        End Sub

        ''' <summary>
        ''' Returns Nothing when TTPSettings.xml does not exist. Otherwise it returns a descriptor
        ''' holding only the fields found in the file.
        ''' </summary>
        Public Function GetUserInfo() As LMSDescriptor.LMSDescriptor

            Dim objLMSDescriptor As LMSDescriptor.LMSDescriptor
            Dim objxmlTextReader As XmlTextReader

            If File.Exists(GetXMlPathforUserInfo("TTPSettings.xml")) Then

                objxmlTextReader = New XmlTextReader(GetXMlPathforUserInfo("TTPSettings.xml"))

                objLMSDescriptor = New LMSDescriptor.LMSDescriptor

                'Do not return white space as a node.
                objxmlTextReader.WhitespaceHandling = WhitespaceHandling.None
                ' With no resolver, the reader fetches no external DTD or entity.
                objxmlTextReader.XmlResolver = Nothing
                'Read <TP_LMS> - Root Node
                objxmlTextReader.Read()
                'Read <LMS_Settings> node
                objxmlTextReader.Read()


                ' Loop through the whole file until an end tag of the end document.
                While objxmlTextReader.EOF = False

                    'Read <LMS_Setting> node
                    objxmlTextReader.Read()
                    'Exit the loop if we get to an end tag.

                    If objxmlTextReader.IsStartElement = False Then
                        Exit While
                    End If

                    objxmlTextReader.Read()

                    ' ReadElementString leaves the reader on the node after the element, so this
                    ' loop ends at the first end tag or non-element node.
                    While ((objxmlTextReader.NodeType = XmlNodeType.Element) AndAlso (objxmlTextReader.NodeType <> XmlNodeType.EndElement))

                        Select Case objxmlTextReader.Name

                            Case "LMSName"
                                objLMSDescriptor.LmsName = objxmlTextReader.ReadElementString("LMSName")
                            Case "ServerName"
                                objLMSDescriptor.LMSUrl = objxmlTextReader.ReadElementString("ServerName")

                            Case "InstitutionName"
                                objLMSDescriptor.InstitutionName = objxmlTextReader.ReadElementString("InstitutionName")

                            Case "UserName"
                                objLMSDescriptor.UserName = objxmlTextReader.ReadElementString("UserName")

                            Case "ChkRemInfo"
                                ' CBool throws on text that is not Boolean-like, for example in a
                                ' hand-edited file.
                                objLMSDescriptor.ChkRemInfo = CBool(objxmlTextReader.ReadElementString("ChkRemInfo"))

                            ' Any element not named above ends the inner loop, and the outer Read
                            ' then steps into it, which is how the wrapper elements are passed.
                            Case Else
                                Exit While

                        End Select

                    End While

                End While
                objxmlTextReader.Close()

                Return objLMSDescriptor
            End If
        End Function

        ''' <summary>
        ''' Walks TTPSessions.xml the same way GetUserInfo walks its file, and returns Nothing when
        ''' the file is missing.
        ''' </summary>
        Public Function getsessionsvalue() As LMSDescriptor.LMSDescriptor

            Dim objLMSDescriptor As LMSDescriptor.LMSDescriptor
            Dim objxmlTextReader As XmlTextReader

            If File.Exists(GetXMlPathforUserInfo("TTPSessions.xml")) Then

                objxmlTextReader = New XmlTextReader(GetXMlPathforUserInfo("TTPSessions.xml"))

                objLMSDescriptor = New LMSDescriptor.LMSDescriptor

                'Do not return white space as a node.
                objxmlTextReader.WhitespaceHandling = WhitespaceHandling.None
                objxmlTextReader.XmlResolver = Nothing
                'Read <TP_LMS> - Root Node
                objxmlTextReader.Read()
                'Read <Session_Info> node
                objxmlTextReader.Read()


                ' Loop through the whole file until an end tag of the end document.
                While objxmlTextReader.EOF = False

                    'Read <Session_Settings> node
                    objxmlTextReader.Read()
                    'Exit the loop if we get to an end tag.

                    If objxmlTextReader.IsStartElement = False Then
                        Exit While
                    End If

                    objxmlTextReader.Read()

                    While ((objxmlTextReader.NodeType = XmlNodeType.Element) AndAlso (objxmlTextReader.NodeType <> XmlNodeType.EndElement))

                        Select Case objxmlTextReader.Name

                            Case "CourseName"
                                objLMSDescriptor.CourseName = objxmlTextReader.ReadElementString("CourseName")
                            Case "SessionName"
                                objLMSDescriptor.SessionNames = objxmlTextReader.ReadElementString("SessionName")

                            Case Else
                                Exit While

                        End Select

                    End While

                End While
                objxmlTextReader.Close()

                Return objLMSDescriptor
            End If
        End Function

        ''' <summary>
        ''' Builds the path by plain concatenation, so PhoenixFilesPath must end with a separator.
        ''' For example, "C:\Data\" + "TTPSettings.xml" gives "C:\Data\TTPSettings.xml". Any
        ''' exception is swallowed, and the result is then Nothing.
        ''' </summary>
        Public Function GetXMlPathforUserInfo(ByVal FileName As String) As String
            Dim xmlPath As String
            Try
                If Not Directory.Exists(PhoenixFilesPath) Then
                    Directory.CreateDirectory(PhoenixFilesPath)
                End If
                xmlPath = Convert.ToString(PhoenixFilesPath) + FileName

            Catch ex As Exception

            End Try
            Return xmlPath
        End Function

        Public Function GetXMlPathforLMSSetting() As String
            Dim xmlPath As String
            Dim objSearcher As String = ""
            Dim CurrentDirectory As String
            Dim APDrive As DriveInfo = Nothing
            CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
            APDrive = New DriveInfo(System.IO.Path.GetPathRoot(Application.ExecutablePath))
            Try


                If File.Exists(CurrentDirectory & "lms_properties.xml") = False Then
                    ' This bare exception only routes control to the Catch below, which replaces
                    ' it with the LMS login error.
                    Throw New Exception
                End If
                xmlPath = Path.Combine(CurrentDirectory, "lms_properties.xml")


            Catch ex As Exception
                Throw New LMSException("LMS Information file not found.", LMSException.Type.LMSLoginError)

            End Try

            Return xmlPath
        End Function

        Public Function AdjustServerName(ByVal url As String) As String

            If url IsNot Nothing Then
                url = url.Trim.ToLower
                If Not url.StartsWith("http://") Then
                    If Not url.StartsWith("https://") Then
                        url = "http://" + url
                    End If
                End If
                If url.EndsWith("/") Then url = url.Substring(0, url.Length - 1)
            End If

            Return url
        End Function

        ''' <summary>
        ''' Appends a trailing slash only when one is missing, for joining relative paths. Nothing
        ''' is returned as Nothing.
        ''' </summary>
        Public Function Adjusturl(ByVal url As String) As String

            If url IsNot Nothing Then
                If Not url.EndsWith("/") Then url = url + "/"
            End If

            Return url
        End Function

        ''' <summary>
        ''' The type name must be a Form in the entry assembly with a public parameterless
        ''' constructor, and the named method is called with no arguments. Only exceptions thrown
        ''' inside that method are caught and shown. A type the entry assembly doesn't hold is skipped
        ''' (Nothing is returned); an unknown method name raises to the caller.
        ''' </summary>
        Public Function CreateAssemblyObject(ByVal ObjectName As String, ByVal MethodName As String) As Object
            Dim objAssemblyFile As Assembly = System.Reflection.Assembly.GetEntryAssembly()
            Dim objObjectType As Type = objAssemblyFile.GetType(ObjectName.Trim)
            ' A program without that form has nothing to refresh.
            If objObjectType Is Nothing Then Return Nothing
            Dim objObjectTypeInstance As Object = Nothing
            Dim objForm As Form

            Try
                objObjectTypeInstance = Activator.CreateInstance(objObjectType)
                objForm = DirectCast(objObjectTypeInstance, Form)
                objForm.GetType.GetMethod(MethodName).Invoke(objForm, Nothing)
            Catch e As TargetInvocationException
                MessageBox.Show(e.ToString)
            End Try

            ' The instance is returned even after the invoked method has failed.
            Return objObjectTypeInstance
        End Function

        ''' <summary>
        ''' Works like CreateAssemblyObject, but Parameters must be an Object array matching the
        ''' method's parameter list.
        ''' </summary>
        Public Function CreatePrarameterisedAssemblyObject(ByVal ObjectName As String, ByVal MethodName As String, ByVal Parameters As Object) As Object
            Dim objAssemblyFile As Assembly = System.Reflection.Assembly.GetEntryAssembly()
            Dim objObjectType As Type = objAssemblyFile.GetType(ObjectName.Trim)
            ' A program without that form has nothing to refresh.
            If objObjectType Is Nothing Then Return Nothing
            Dim objObjectTypeInstance As Object = Nothing
            Dim objForm As Form

            Try
                objObjectTypeInstance = Activator.CreateInstance(objObjectType)
                objForm = DirectCast(objObjectTypeInstance, Form)
                objForm.GetType.GetMethod(MethodName).Invoke(objForm, DirectCast(Parameters, Object()))
            Catch e As TargetInvocationException
                MessageBox.Show(e.ToString)
            End Try

            Return objObjectTypeInstance
        End Function

#End Region

    End Class
End Namespace
