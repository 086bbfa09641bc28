' Holds state shared across the application: the LMS settings, a session object and a form
' reference, plus a language enumeration and the settings class for the chosen LMS integration.
' Initialization replaces m_oSettings with a fresh default TKLMSSettings, so any values set
' earlier are lost. Code that reads m_oSettings before it runs, or before the LMS picker form
' creates one, sees Nothing.
Imports Lorvonia.TTSessionLibrary

Friend Module LMSCommon

    Public Const kLORVONIA As String = "Northwind"
    Public Const kACUITYNAME As String = "Acuity"
    Public Const kTTECHNAME As String = "Northwind Systems"
    Public m_oSettings As TKLMSSettings
    Public m_oKey As TTSession
    Public m_ofrmLMS As frmNewLMS

    ''' <summary>
    ''' Values start at 1, so a LanguageType variable left at its default of 0 matches none of these
    ''' names.
    ''' </summary>
    Public Enum LanguageType
        English_US = 1
        Dutch_NL = 2
        French_FR = 3
        Japanese_JP = 4
        Korean_KR = 5
        Portuguese_BR = 6
        Spanish_ES = 7
        Czech_CZ = 8
        German_DE = 9
        Russian_RU = 10
        Arabic_SA = 11
        Hungarian_HU = 12
        Italian_IT = 13
        Swedish_SE = 14
        Danish_DK = 15
    End Enum
    'Initialize the common objects to be shared with the other projects in the solution.
    Public Sub Initialization()
        m_oSettings = New TKLMSSettings
    End Sub
    ''' <summary>
    ''' Every string field starts as an empty string rather than Nothing, and Language starts as
    ''' "en-US", so a fresh instance can be read without null checks.
    ''' </summary>
    Public Class TKLMSSettings
        'Declare Member Variables
        Private _IntegrationsUserName As String = ""
        Private _IntegrationsLMS As String = ""
        Private _InstitutionName As String = ""
        Private _ServerName As String = ""
        Private _Language As String = "en-US"

        'Constructors
        Public Sub New()
        End Sub

        'Properties
        Public Property IntegrationsUserName As String
            Get
                Return _IntegrationsUserName
            End Get
            Set(value As String)
                _IntegrationsUserName = value
            End Set
        End Property

        Public Property IntegrationsLMS As String
            Get
                Return _IntegrationsLMS
            End Get
            Set(value As String)
                _IntegrationsLMS = value
            End Set
        End Property
        Public Property InstitutionName As String
            Get
                Return _InstitutionName
            End Get
            Set(value As String)
                _InstitutionName = value
            End Set
        End Property
        Public Property ServerName As String
            Get
                Return _ServerName
            End Get
            Set(value As String)
                _ServerName = value
            End Set
        End Property
        Public Property Language As String
            Get
                Return _Language
            End Get
            Set(value As String)
                _Language = value
            End Set
        End Property


        Public Sub Save()
        End Sub

    End Class
End Module
