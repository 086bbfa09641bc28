' Holds one responder's answer to one question, with its scoring state, and links the two objects
' so the answer can be detached from both. Answers turns a multiple-choice response string, one
' character per choice, into display lines made of a bullet and the answer text. Those lines can
' be plain or HTML, and can be remapped to the responder's question version. Points start at zero.
' SetPoints fixes them directly, while UnsetPoints hands them back to the question's Score. The
' bManualPoints flag records which of the two applies.
Imports System.Collections.Generic
Imports System.Web

Public Class TTResponse
    Public Response As String
    Public State As eValueType = eValueType.NoValue
    Public Time As Date = Now
    Friend _RawResponse As String = Nothing
    Public GoodMatches As Integer = 0
    Public AlreadyScored As Boolean = False
    Public Responder As TTResponder
    Public Question As TTQuestion
    Private _Invalid As Boolean = False

    Property Invalid() As Boolean
        Get
            Return _Invalid
        End Get
        Set(ByVal value As Boolean)
            _Invalid = value
        End Set
    End Property

    Public ReadOnly Property Answers(ByVal AdjustBulletsForVersion As Boolean, Optional ByVal HtmlFormatted As Boolean = False, Optional ByVal BulletsOnly As Boolean = False) As String()
        Get
            Select Case Question.TPQuestionType
                Case eQuestionType.MultiResponse, eQuestionType.PriorityRanking, eQuestionType.SingleResponse, eQuestionType.Matching
                    Dim oMC As MultiChoiceQuestion
                    oMC = Question
                    Dim Bullet As Integer
                    Dim iBullet As Integer
                    Dim sAnswer As String
                    Dim sSeparator As String
                    Dim oVersion As TTVersionedMultiChoiceQuestion
                    ' Each character of Response becomes one entry. The text lookup uses the
                    ' character read as a number. With AdjustBulletsForVersion, the number used
                    ' for the bullet comes from the same position of the version-converted
                    ' response, so the text and the bullet can come from different numbers.
                    Dim aAnswers(Response.Length - 1) As String
                    For i As Integer = 0 To Response.Length - 1
                        Try
                            Bullet = Response.Substring(i, 1)
                            If Not AdjustBulletsForVersion Then
                                iBullet = Bullet
                            Else
                                oVersion = Responder.Version.Item(Question.Key)
                                iBullet = oVersion.ConvertResponseForVersion(Response).Substring(i, 1)
                            End If
                            If Not BulletsOnly Then
                                sAnswer = oMC.AnswerLookup(Bullet).Text
                                sSeparator = ". "
                            Else
                                sAnswer = ""
                                sSeparator = ""
                            End If
                            ' Non-zero bullet styles treat the digits as one-based with 0 as the
                            ' tenth. For example, iBullet 1 gives (1+9) Mod 10 = 0, and 0 gives 9.
                            If oMC.BulletStyle <> eBulletStyle.Zero Then
                                Bullet = (iBullet + 9) Mod 10
                            Else
                                Bullet = iBullet
                            End If
                            If Not HtmlFormatted Then
                                sAnswer = oMC.GetBullet(Bullet) & sSeparator & sAnswer
                            Else
                                sAnswer = "<b>" & oMC.GetBullet(Bullet) & sSeparator & "</b>" & HttpUtility.HtmlEncode(sAnswer)
                            End If
                            aAnswers(i) = sAnswer
                        Catch
                            aAnswers(i) = Response.Substring(i, 1)
                        End Try
                    Next
                    Return aAnswers
                Case Else
                    ' Other question types return the whole response as a single entry.
                    Return New String() {Response}
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Falls back to Response while _RawResponse has never been assigned.
    ''' </summary>
    Public ReadOnly Property RawResponse() As String
        Get
            If _RawResponse Is Nothing Then
                Return Response
            Else
                Return _RawResponse
            End If
        End Get
    End Property

    Friend dPoints As Double = 0
    Friend bManualPoints As Boolean = False

    Public ReadOnly Property Points As Double
        Get
            Return dPoints
        End Get
    End Property

    Public Overloads Sub SetPoints(ByVal dPts As Double)
        dPoints = dPts
        bManualPoints = True
    End Sub

    ''' <summary>
    ''' Set response points to depend on correctness (unset)
    ''' </summary>
    ''' <param name="dPts"></param>
    ''' <remarks></remarks>
    Public Overloads Sub UnsetPoints(ByVal dPts As Double)
        ' The manual flag is cleared before Score is called, so the question rescores this
        ' response with the flag already off.
        bManualPoints = False
        Question.Score(Me)
    End Sub

    ''' <summary>
    ''' Detaches the response from the responder by question key, from the responder's version entry
    ''' when there is one, and from the question by device ID.
    ''' </summary>
    Public Sub Remove()
        Responder.oResponses.Remove(Question.Key)
        If Not Responder.Version Is Nothing Then
            If Not Responder.Version.Item(Question.Key) Is Nothing Then
                Responder.Version.Item(Question.Key).oResponses.Remove(Responder.DeviceID)
            End If
        End If
        Question.oResponses.Remove(Responder.DeviceID)
    End Sub

    Public ReadOnly Property VotingWeight() As Double
        Get
            ' With no responder or no participant, the response counts with weight 1.
            If Responder Is Nothing OrElse Responder.Participant Is Nothing Then
                Return 1
            Else
                Return Responder.Participant.VotingWeight
            End If
        End Get
    End Property

End Class
