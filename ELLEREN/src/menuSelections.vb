Option Strict Off
Option Explicit On

Imports System.Web.Services.Protocols

''' <summary>
''' SOAP client for the Performance Matters menu selections service (menuSelections.cfc): buildings,
''' a teacher's classes in a building, a class's students and tests. RPC/encoded like its sister
''' clients loginService and gradeService; every call returns a StructMap whose "pmdoc" entry holds
''' the XML answer.
''' </summary>
<System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Web.Services.WebServiceBindingAttribute(Name:="menuSelections.cfcSoapBinding", [Namespace]:="http://ws/menuSelections.cfc"),
 System.Xml.Serialization.SoapIncludeAttribute(GetType(StructMapItem))>
Public Class courseService
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

    ''' <summary>
    ''' The endpoint address is set once here, so each instance talks to one server unless the
    ''' inherited Url property is changed later.
    ''' </summary>
    Public Sub New(ByVal url As String)
        MyBase.New
        Me.Url = url
    End Sub

    <SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/menuSelections.cfc")>
    Public Function GetBuildings(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("GetBuildingsReturn")> StructMap
        ' Invoke sends the array in order, so its order must match the parameter list. Element 0
        ' of the reply array is the single return value, cast to StructMap.
        Return CType(Me.Invoke("GetBuildings", New Object() {uSessionToken, iUserId, bXML})(0), StructMap)
    End Function

    <SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/menuSelections.cfc")>
    Public Function GetBuildingTeacherClasses(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal iBuildingId As Double, ByVal iTeacherId As Double, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("GetBuildingTeacherClassesReturn")> StructMap
        ' Arguments go as token, user id, building id, teacher id, then the flag, the same order
        ' as the parameters.
        Return CType(Me.Invoke("GetBuildingTeacherClasses", New Object() {uSessionToken, iUserId, iBuildingId, iTeacherId, bXML})(0), StructMap)
    End Function

    <SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/menuSelections.cfc")>
    Public Function GetClassStudents(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal iClassId As Double, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("GetClassStudentsReturn")> StructMap
        Return CType(Me.Invoke("GetClassStudents", New Object() {uSessionToken, iUserId, iClassId, bXML})(0), StructMap)
    End Function

    ''' <summary>
    ''' This method and GetClassStudents take identical arguments, so only the method name passed to
    ''' Invoke tells the two calls apart.
    ''' </summary>
    <SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/menuSelections.cfc")>
    Public Function GetClassTests(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal iClassId As Double, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("GetClassTestsReturn")> StructMap
        Return CType(Me.Invoke("GetClassTests", New Object() {uSessionToken, iUserId, iClassId, bXML})(0), StructMap)
    End Function
End Class
