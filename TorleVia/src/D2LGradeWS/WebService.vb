Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

' The completion delegates and enums that this proxy names and no generated file
' beside it holds, in their form; members only where the proxy uses them.
' Nothing in the code names the enums' values: BusinessErrorTypeInfo and ErrorSeverity repeat
' D2LCourseWS's (the same XML types); the others hold the values their names make evident.

Namespace D2LGradeWS
    
    ''' <summary>
    ''' Declares the XML enumerations and completion-handler delegates used with the grade service
    ''' proxy. Each enum is tied by XmlTypeAttribute to a schema type in one of two namespaces:
    ''' common-v1_0 for status, severity and error types, and grades-v1_0 for grade-related types.
    ''' XmlSerializer writes and reads each enum member as its name in text, not as its integer.
    ''' Each delegate fixes the signature of one asynchronous operation's completion event, pairing
    ''' a sender with that operation's CompletedEventArgs type. The types share no state and need no
    ''' call order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public Enum BusinessErrorTypeInfo
        
        ''' <summary>
        ''' XmlSerializer matches member names against the XML text case-sensitively. Renaming
        ''' InvalidNameError, or any other member here, changes the value written on the wire and
        ''' stops the old text from being read.
        ''' </summary>
        InvalidNameError
        
        InvalidDateFormatError
        
        InvalidDataRangeError
        
        ''' <summary>
        ''' If a response carries a value not declared in this enum, XmlSerializer throws
        ''' InvalidOperationException while reading the response. A value the service adds must
        ''' therefore be added here with its exact spelling.
        ''' </summary>
        NotSupportedOperation
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_0")>  _
    Public Enum CalculationStatus
        
        ''' <summary>
        ''' Calculated is 0 and NotCalculated is 1 inside the program, but only the names travel in
        ''' XML. Code should compare members rather than their integers.
        ''' </summary>
        Calculated
        
        NotCalculated
    End Enum
    
    ''' <summary>
    ''' A delegate of this form is the type of a completion event. In the completion pattern shown
    ''' by the user-service proxies in this document, a handler runs once per finished asynchronous
    ''' call, receives the proxy as sender, and must check Error and Cancelled before reading the
    ''' result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CreateNumericGradeItemCompletedEventHandler(ByVal sender As Object, ByVal e As CreateNumericGradeItemCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CreatePassFailGradeItemCompletedEventHandler(ByVal sender As Object, ByVal e As CreatePassFailGradeItemCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CreateTextGradeItemCompletedEventHandler(ByVal sender As Object, ByVal e As CreateTextGradeItemCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub DeleteGradeItemCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteGradeItemCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public Enum ErrorSeverity
        
        ''' <summary>
        ''' Warning is member 0, so an ErrorSeverity field that was never assigned reads as Warning
        ''' rather than as an unset value.
        ''' </summary>
        Warning
        
        ''' <summary>
        ''' Error is bracketed only because it is a Visual Basic keyword. The member's name, and
        ''' therefore its XML text, is still Error.
        ''' </summary>
        [Error]
        
        Fatal
    End Enum
    
    ''' <summary>
    ''' This delegate and the other completion delegates differ only in their e type, so each event
    ''' needs a handler whose second parameter accepts that specific CompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetAdjustedFinalGradeItemCompletedEventHandler(ByVal sender As Object, ByVal e As GetAdjustedFinalGradeItemCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetCalculatedFinalGradeItemCompletedEventHandler(ByVal sender As Object, ByVal e As GetCalculatedFinalGradeItemCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetFinalGradeSymbolsByUserCompletedEventHandler(ByVal sender As Object, ByVal e As GetFinalGradeSymbolsByUserCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetFinalGradeValuesByUserCompletedEventHandler(ByVal sender As Object, ByVal e As GetFinalGradeValuesByUserCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetGradeObjectsByOrgUnitCompletedEventHandler(ByVal sender As Object, ByVal e As GetGradeObjectsByOrgUnitCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetGradeSymbolsByGradeObjectCompletedEventHandler(ByVal sender As Object, ByVal e As GetGradeSymbolsByGradeObjectCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetGradeSymbolsByUserOrgUnitCompletedEventHandler(ByVal sender As Object, ByVal e As GetGradeSymbolsByUserOrgUnitCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetGradeValueByGradeObjectUserCompletedEventHandler(ByVal sender As Object, ByVal e As GetGradeValueByGradeObjectUserCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetGradeValuesByGradeObjectCompletedEventHandler(ByVal sender As Object, ByVal e As GetGradeValuesByGradeObjectCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetGradeValuesByOrgUnitCompletedEventHandler(ByVal sender As Object, ByVal e As GetGradeValuesByOrgUnitCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetGradeValuesByOrgUnitUserCompletedEventHandler(ByVal sender As Object, ByVal e As GetGradeValuesByOrgUnitUserCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetGradeValuesByUserCompletedEventHandler(ByVal sender As Object, ByVal e As GetGradeValuesByUserCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetNumericGradeItemCompletedEventHandler(ByVal sender As Object, ByVal e As GetNumericGradeItemCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetPassFailGradeItemCompletedEventHandler(ByVal sender As Object, ByVal e As GetPassFailGradeItemCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetTextGradeItemCompletedEventHandler(ByVal sender As Object, ByVal e As GetTextGradeItemCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_0")>  _
    Public Enum GradeObjectType
        
        ''' <summary>
        ''' With five members, Numeric is 0, so a GradeObjectType field left unassigned reads as
        ''' Numeric. The two final-grade members are read from XML by name, like the others.
        ''' </summary>
        Numeric
        
        PassFail
        
        Text
        
        CalculatedFinalGrade
        
        AdjustedFinalGrade
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_0")>  _
    Public Enum PassFailValueType
        
        ''' <summary>
        ''' Pass is member 0, so an unassigned PassFailValueType reads as Pass. A default value
        ''' cannot be told apart from a real pass except by other means.
        ''' </summary>
        Pass
        
        Fail
    End Enum
    
    ''' <summary>
    ''' Like the delegates above, this one only fixes the handler signature; it carries no logic and
    ''' no state.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub RecalculateCalculatedFinalGradeCompletedEventHandler(ByVal sender As Object, ByVal e As RecalculateCalculatedFinalGradeCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SetAdjustedFinalGradeValueCompletedEventHandler(ByVal sender As Object, ByVal e As SetAdjustedFinalGradeValueCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SetNumericGradeValueCompletedEventHandler(ByVal sender As Object, ByVal e As SetNumericGradeValueCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SetPassFailGradeValueCompletedEventHandler(ByVal sender As Object, ByVal e As SetPassFailGradeValueCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SetTextGradeValueCompletedEventHandler(ByVal sender As Object, ByVal e As SetTextGradeValueCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public Enum StatusCode
        
        ''' <summary>
        ''' Success is member 0, so a StatusCode that was never filled in, for example on a response
        ''' object built in code, reads as Success. Code that checks for Failure would then treat it
        ''' as a success.
        ''' </summary>
        Success
        
        Failure
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public Enum SystemErrorTypeInfo
        
        ''' <summary>
        ''' InternalError is the only member. Any other system error type in a response fails
        ''' deserialization in the same way described for BusinessErrorTypeInfo.
        ''' </summary>
        InternalError
    End Enum
End Namespace
