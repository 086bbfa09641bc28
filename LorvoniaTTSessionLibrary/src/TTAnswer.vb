' Holds one answer choice of a multiple-choice question: its plain text, HTML form, attached file
' paths, free-form keyed properties and its scoring state. Points come from ValueType through the
' owning question's ScoringInfo, unless SetPoints fixes a value; UnsetPoints returns to the
' derived value. Setting Text or ValueType, and calling SetPoints or UnsetPoints, raises
' PropertyChanged and also calls the question parent's RaiseQuestionChanged. Those setters
' therefore need the owning question, which the constructor assigns.
Option Strict Off
Option Explicit On 

Imports System

Public Class TTAnswer
    Implements System.ComponentModel.INotifyPropertyChanged

    Public Property ID As Guid

    Protected _Text As String = ""
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            If value <> _Text Then
                ' Leading and trailing CR and LF characters are stripped, so "Yes" followed by
                ' vbCrLf is stored as "Yes"; line breaks inside the text stay.
                value = value.Trim(ChrW(13), ChrW(10))
                _Text = value
                NotifyPropertyChanged("Text")
                oQuestion.Parent.RaiseQuestionChanged(oQuestion)
            End If
        End Set
    End Property

    Private _HTML As String = ""

    Public Property HTML As String
        Get
            Return _HTML
        End Get
        Set(value As String)
            If value <> _HTML Then
                _HTML = value
                NotifyPropertyChanged("HTML")
            End If
        End Set
    End Property

    Public ReadOnly Property HTMLWithFullImagePaths() As String
        Get
            ' Computed on each read, so the stored HTML keeps its relative image paths.
            Return ConvertImagePathsToFull(HTML, Question.Parent.WorkingDirectory)
        End Get
    End Property

    Private Function ConvertImagePathsToFull(sHTML As String, WorkingPath As String) As String
        Dim sRepl As String = "src=""file:///" & WorkingPath.Replace("\", "/") & "images/"
        Dim rgx As New System.Text.RegularExpressions.Regex("src=""images(\\|/)")
        sHTML = rgx.Replace(sHTML, sRepl)
        Return sHTML
    End Function


    ''' <summary>
    ''' Holds the override value while _IsOverridden is True; otherwise Points does not return it.
    ''' </summary>
    Private dPoints As Double
    Private _IsOverridden As Boolean = False
    Private _ValueType As eValueType = eValueType.NoValue

    Public Property ValueType() As eValueType
        Get
            Return _ValueType
        End Get
        Set(ByVal Value As eValueType)
            If _ValueType = Value Then
                Return
            End If

            _ValueType = Value

            If Not _IsOverridden Then
                Select Case Value
                    Case eValueType.Correct
                        dPoints = oQuestion.ScoringInfo.Correct
                    Case eValueType.Incorrect
                        dPoints = oQuestion.ScoringInfo.Incorrect
                    Case eValueType.NoValue
                        dPoints = 0
                End Select
            End If

            NotifyPropertyChanged("ValueType")
            Question.Parent.RaiseQuestionChanged(oQuestion)

        End Set
    End Property

    Friend Sub NotifyPropertyChanged(ByVal info As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(info))
    End Sub

    Public ReadOnly Property Question() As MultiChoiceQuestion
        Get
            Return oQuestion
        End Get
    End Property

    Private oQuestion As MultiChoiceQuestion
    Protected oProperties As SortedList(Of String, String)
    Friend oFiles As New List(Of String)

    Public ReadOnly Property Files() As IEnumerable(Of String)
        Get
            Return oFiles
        End Get
    End Property

    ''' <summary>
    ''' The path is trimmed of spaces and its backslashes become forward slashes before the
    ''' duplicate check, so " img\a.png" and "img/a.png" count as one file; DeleteFile normalises
    ''' the same way.
    ''' </summary>
    Public Sub AddFile(ByVal sFile As String)
        If Not oFiles.Contains(Replace(Trim(sFile), "\", "/")) Then
            oFiles.Add(Replace(Trim(sFile), "\", "/"))
        End If
    End Sub

    Public Sub DeleteFile(ByVal sFile As String)
        oFiles.Remove(Replace(Trim(sFile), "\", "/"))
    End Sub

    Public Sub ClearFiles()
        oFiles.Clear()
    End Sub

    Default Public Property TTProperty(ByVal Key As String) As String
        Get
            ' Keys are upper-cased on get and set, so lookups ignore case; "HTMLTEXT" maps to the
            ' HTML property, and an absent key returns Nothing.
            Key = UCase(Key)

            If Key = "HTMLTEXT" Then
                Return HTML
            End If

            If oProperties Is Nothing Then
                Return Nothing
            Else
                If oProperties.ContainsKey(Key) Then
                    Return oProperties.Item(Key)
                Else
                    Return Nothing
                End If
            End If
        End Get
        Set(ByVal Value As String)
            Key = UCase(Key)
            If Key = "HTMLTEXT" Then
                HTML = Value
            ElseIf oProperties Is Nothing Then
                oProperties = New SortedList(Of String, String)
                oProperties.Add(Key, Value)
            Else
                If oProperties.ContainsKey(Key) Then
                    oProperties.Item(Key) = Value
                Else
                    oProperties.Add(Key, Value)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text and HTML go through their setters and raise events. Points and ValueType are copied
    ''' straight into the fields, with no recalculation. The override flag is not copied. Properties
    ''' are added rather than replaced, so SortedList.Add throws if this answer already holds one of
    ''' the source's keys.
    ''' </summary>
    Friend Sub CopyAnswer(ByVal oSource As TTAnswer)

        Text = oSource.Text
        HTML = oSource.HTML
        dPoints = oSource.dPoints
        _ValueType = oSource._ValueType

        If oProperties Is Nothing Then
            oProperties = New SortedList(Of String, String)
        End If

        Dim sKey As String

        If Not oSource.oProperties Is Nothing Then
            For Each sKey In oSource.oProperties.Keys
                oProperties.Add(sKey, oSource.oProperties.Item(sKey))
            Next
        End If

        For Each sKey In oSource.Files
            AddFile(sKey)
        Next

    End Sub

    Public ReadOnly Property IsCorrect() As Boolean
        Get
            If _ValueType = eValueType.Correct Then
                Return (True)
            Else
                Return (False)
            End If
        End Get
    End Property

    Public ReadOnly Property IsOverriden() As Boolean
        Get
            Return _IsOverridden
        End Get
    End Property


    Public Sub SetPoints(Byval points as Double)
        If _IsOverridden And points = dPoints Then
            Return
        End If

        _IsOverridden = True

        ' Clamped to -10000..10000, so SetPoints(12500) stores 10000.
        If points > 10000 Then
            dPoints = 10000
        ElseIf points < -10000 Then
            dPoints = -10000
        Else
            dPoints = points
        End If

        NotifyPropertyChanged("Points")
        Question.Parent.RaiseQuestionChanged(oQuestion)
    End Sub

    Public Sub UnsetPoints()
        If Not _IsOverridden Then
            Return
        End If

        ' dPoints is left as is; Points falls back to the value derived from ValueType.
        _IsOverridden = False
        NotifyPropertyChanged("Points")
        Question.Parent.RaiseQuestionChanged(oQuestion)
    End Sub

    Public ReadOnly Property Points() As Double
        Get
            ' Without an override the value is read live from ScoringInfo, so a ValueType of
            ' Correct with ScoringInfo.Correct of 5 returns 5, and later scoring changes are
            ' reflected.
            If _IsOverridden Then
                Return (dPoints)
            Else
                Select Case _ValueType
                    Case eValueType.Correct
                        Return (oQuestion.ScoringInfo.Correct)
                    Case eValueType.Incorrect
                        Return (oQuestion.ScoringInfo.Incorrect)
                    Case Else
                        Return (0)
                End Select
            End If
        End Get
    End Property

    ''' <summary>
    ''' Fields are set directly because the setters would call oQuestion.Parent before oQuestion
    ''' exists. No events are raised. CType throws InvalidCastException unless the question is a
    ''' MultiChoiceQuestion.
    ''' </summary>
    Public Sub New(ByVal Question As TTQuestion, Byval sAnswer as String)
        ID=Guid.NewGuid()
        sAnswer = sAnswer.Trim(ChrW(13), ChrW(10))
        _Text = sAnswer
        dPoints = 0
        oQuestion = CType(Question, MultiChoiceQuestion)
        _ValueType = eValueType.NoValue
        Return
    End Sub
End Class
