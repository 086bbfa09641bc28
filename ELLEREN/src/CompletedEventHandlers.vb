Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub AddStudentTestResultsCompletedEventHandler(ByVal sender As Object, ByVal e As AddStudentTestResultsCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub EchoStringCompletedEventHandler(ByVal sender As Object, ByVal e As EchoStringCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub GetAuthenticationCompletedEventHandler(ByVal sender As Object, ByVal e As GetAuthenticationCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub GetBuildingClassesCompletedEventHandler(ByVal sender As Object, ByVal e As GetBuildingClassesCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub GetBuildingTeacherClassesCompletedEventHandler(ByVal sender As Object, ByVal e As GetBuildingTeacherClassesCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub GetBuildingTeachersCompletedEventHandler(ByVal sender As Object, ByVal e As GetBuildingTeachersCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub GetBuildingTestStudentsCompletedEventHandler(ByVal sender As Object, ByVal e As GetBuildingTestStudentsCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub GetBuildingTestsCompletedEventHandler(ByVal sender As Object, ByVal e As GetBuildingTestsCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub GetBuildingsCompletedEventHandler(ByVal sender As Object, ByVal e As GetBuildingsCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub GetClassStudentsCompletedEventHandler(ByVal sender As Object, ByVal e As GetClassStudentsCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub GetClassTestStudentsCompletedEventHandler(ByVal sender As Object, ByVal e As GetClassTestStudentsCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub GetClassTestsCompletedEventHandler(ByVal sender As Object, ByVal e As GetClassTestsCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub GetCourseSubjectsCompletedEventHandler(ByVal sender As Object, ByVal e As GetCourseSubjectsCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub GetGradeLevelsCompletedEventHandler(ByVal sender As Object, ByVal e As GetGradeLevelsCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub GetSubjectGradeTestsCompletedEventHandler(ByVal sender As Object, ByVal e As GetSubjectGradeTestsCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub GetTeacherTestsCompletedEventHandler(ByVal sender As Object, ByVal e As GetTeacherTestsCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub GetTestAttributesCompletedEventHandler(ByVal sender As Object, ByVal e As GetTestAttributesCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub GetTestExistanceCompletedEventHandler(ByVal sender As Object, ByVal e As GetTestExistanceCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub SetRemoveSessionCompletedEventHandler(ByVal sender As Object, ByVal e As SetRemoveSessionCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub getDeviceListCompletedEventHandler(ByVal sender As Object, ByVal e As getDeviceListCompletedEventArgs)

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
Public Delegate Sub sayHelloCompletedEventHandler(ByVal sender As Object, ByVal e As sayHelloCompletedEventArgs)
