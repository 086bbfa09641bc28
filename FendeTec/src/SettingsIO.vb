' Serializes the global g_oSettings object into an XML string by reflection. Save creates a
' document with a single ttsettings root and passes it to ReflectionSave. ReflectionSave collects
' the writable properties of the iTTTPSettings interface and of two interfaces it inherits.
' ReflectionSaveProperties then turns each property into a child element through SaveNode. Each
' element is named after its property, carries the property's type name in a datatype attribute,
' and holds the converted value as its text.
Imports Microsoft.Win32
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.ComponentModel.Design.Serialization
Imports System.CodeDom
Imports System.Resources
Imports System.Xml

Friend Module SettingsIO
    ''' <summary>
    ''' Builds a fresh document on every call. No XML declaration is added, so OuterXml is just the
    ''' ttsettings element and its children.
    ''' </summary>
    Public Function Save() As String
        Dim doc As New XmlDocument
        doc.AppendChild(doc.CreateElement("ttsettings"))
        ReflectionSave(doc.FirstChild, g_oSettings)
        Return doc.OuterXml
    End Function

    ''' <summary>
    ''' Element names come straight from property names, plus an index suffix for indexed ones, so
    ''' each must be a legal XML name or CreateElement throws; when called through ReflectionSave
    ''' that exception is caught there.
    ''' </summary>
    Public Sub SaveNode(ByVal oRoot As XmlNode, ByVal Name As String, ByVal Type As String, ByVal Value As String)
        Dim node As XmlNode = oRoot.OwnerDocument.CreateElement(Name)
        Dim DataType As XmlAttribute = oRoot.OwnerDocument.CreateAttribute("datatype")
        DataType.Value = Type
        node.Attributes.Append(DataType)
        node.InnerText = Value
        oRoot.AppendChild(node)
    End Sub

    ''' <summary>
    ''' Read-only properties are skipped. The three indexed properties named below are read at
    ''' indices 0 to 9 and written as ten elements, e.g. AWChartColors at index 3 becomes an element
    ''' named AWChartColors.3 whose datatype is the property's type name.
    ''' </summary>
    Friend Sub ReflectionSaveProperties(ByVal oPropertyInfo() As System.Reflection.PropertyInfo, ByVal oRoot As XmlNode, ByVal oSettings As iTTTPSettings)
        ' Font and Color values are turned into strings by their TypeConverters. Every other type,
        ' including the listed enums, takes the same path and is passed raw to SaveNode, relying
        ' on implicit conversion to String.
        Dim ToFont As TypeConverter = TypeDescriptor.GetConverter(GetType(Font))
        Dim ToColor As TypeConverter = TypeDescriptor.GetConverter(Color.White.GetType)
        For Each oPropInfo As PropertyInfo In oPropertyInfo
            If oPropInfo.CanWrite Then
                Select Case oPropInfo.Name
                    Case "ReceiverChannels"
                        For i As Integer = 0 To 9
                            SaveNode(oRoot, oPropInfo.Name & "." & CStr(i), oPropInfo.PropertyType.Name, oPropInfo.GetValue(oSettings, New Object() {i}))
                        Next
                    Case "AWChartColors", "TPChartColors"
                        For i As Integer = 0 To 9
                            SaveNode(oRoot, oPropInfo.Name & "." & CStr(i), oPropInfo.PropertyType.Name, ToColor.ConvertToString(oPropInfo.GetValue(oSettings, New Object() {i})))
                        Next
                    Case Else
                        Select Case oPropInfo.PropertyType.Name
                            Case "Boolean"
                                SaveNode(oRoot, oPropInfo.Name, oPropInfo.PropertyType.Name, oPropInfo.GetValue(oSettings))
                            Case "String"
                                SaveNode(oRoot, oPropInfo.Name, oPropInfo.PropertyType.Name, oPropInfo.GetValue(oSettings))
                            Case "Int32"
                                SaveNode(oRoot, oPropInfo.Name, oPropInfo.PropertyType.Name, oPropInfo.GetValue(oSettings))
                            Case "Double"
                                SaveNode(oRoot, oPropInfo.Name, oPropInfo.PropertyType.Name, oPropInfo.GetValue(oSettings))
                            Case "Font"
                                SaveNode(oRoot, oPropInfo.Name, oPropInfo.PropertyType.Name, ToFont.ConvertToString(oPropInfo.GetValue(oSettings)))
                            Case "Color"
                                SaveNode(oRoot, oPropInfo.Name, oPropInfo.PropertyType.Name, ToColor.ConvertToString(oPropInfo.GetValue(oSettings)))
                            Case "GuestAccountType"
                                SaveNode(oRoot, oPropInfo.Name, oPropInfo.PropertyType.Name, oPropInfo.GetValue(oSettings))
                            Case "ImportAction"
                                SaveNode(oRoot, oPropInfo.Name, oPropInfo.PropertyType.Name, oPropInfo.GetValue(oSettings))
                            Case "DataLabelFormat"
                                SaveNode(oRoot, oPropInfo.Name, oPropInfo.PropertyType.Name, oPropInfo.GetValue(oSettings))
                            Case "TTChartType"
                                SaveNode(oRoot, oPropInfo.Name, oPropInfo.PropertyType.Name, oPropInfo.GetValue(oSettings))
                            Case "eCellText"
                                SaveNode(oRoot, oPropInfo.Name, oPropInfo.PropertyType.Name, oPropInfo.GetValue(oSettings))
                            Case "TPPresentationCardProgOptions"
                                SaveNode(oRoot, oPropInfo.Name, oPropInfo.PropertyType.Name, oPropInfo.GetValue(oSettings))
                            Case "ParticipantInformationType"
                                SaveNode(oRoot, oPropInfo.Name, oPropInfo.PropertyType.Name, oPropInfo.GetValue(oSettings))
                            Case Else
                                SaveNode(oRoot, oPropInfo.Name, oPropInfo.PropertyType.Name, oPropInfo.GetValue(oSettings))
                        End Select
                End Select
            End If
        Next
    End Sub

    Public Sub ReflectionSave(ByVal oRoot As XmlNode, ByVal oSettings As iTTTPSettings)
        ' Any exception, such as a missing interface leaving oSubType Nothing, ends the save
        ' silently. Nodes already appended stay in the document, so the resulting XML can be
        ' partial.
        Try
            Dim oSubType As Type
            Dim oType As Type
            oType = oSettings.GetType
            oType = oType.GetInterface("iTTTPSettings")
            ' GetInterface on the iTTTPSettings interface type finds interfaces it inherits, and
            ' GetProperties on an interface omits inherited members, so each interface needs its
            ' own pass; the order is main settings, then chart, then grid.
            Dim oPropertyInfo() As System.Reflection.PropertyInfo = oType.GetProperties()
            ReflectionSaveProperties(oPropertyInfo, oRoot, oSettings)

            oSubType = oType.GetInterface("TTChart.ITTChartSettings")
            oPropertyInfo = oSubType.GetProperties()
            ReflectionSaveProperties(oPropertyInfo, oRoot, oSettings)

            oSubType = oType.GetInterface("VelmeNix.iTTGridSettings")
            oPropertyInfo = oSubType.GetProperties()
            ReflectionSaveProperties(oPropertyInfo, oRoot, oSettings)
        Catch ex As Exception

        End Try
    End Sub

End Module
