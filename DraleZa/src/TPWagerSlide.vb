Imports Lorvonia

''' <summary>
''' Polling slide whose single multiple-choice question asks what share of current points to wager,
''' with five fixed answers from 0% to 100%.
''' </summary>
Public Class TPWagerSlide
    Inherits TPPollingSlide


    ''' <summary>
    ''' Confirms whether the slide is valid and deals with any error conditions that 
    ''' already exist, or attempts to transpose those conditions.
    ''' </summary>
    Public Overrides Sub ValidateSlide()
        MyBase.ValidateSlide()
        ' nothing to check here
    End Sub
#Region "Initialisation Routines"

    ''' <summary>
    ''' Objects cannot be added to a wager slide.
    ''' </summary>
    Public Overrides ReadOnly Property SupportsObjects() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Tags the slide as a wager slide, builds the fixed question in a new session and keeps the
    ''' style of the TPAnswers shape. It then runs the base conversion, turns on the AutoOpenPoll
    ''' tag, turns off LiveCharting and saves.
    ''' </summary>
    Public Overrides Sub Convert2008Slide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim oShape As Microsoft.Office.Interop.PowerPoint.Shape
        Dim oQ As TTSessionLibrary.MultiChoiceQuestion
        Dim oSession As TTSessionLibrary.TTSession
        oSession = New TTSessionLibrary.TTSession(-500)
        _Slide = oSlide
        ' _Slide and the Type tag are set before the base conversion runs, so the base sees a
        ' tagged wager slide.
        _Slide.Tags.Add("Type", CStr(ITPSlide.TPSlideType.WagerSlide))
        _Question = oSession.AddQuestion(TTSessionLibrary.eQuestionType.SingleResponse)
        oQ = DirectCast(_Question, TTSessionLibrary.MultiChoiceQuestion)
        oQ.Text = "What percentage of your current points would you like to wager on the next question?"
        oQ.ClearAnswers()         ' need to get rid of ABCDE created by CreateQuestion
        ' Every answer is added as eCorrect with 0, so no choice is treated differently from
        ' another.
        oQ.AddAnswer("0%", TTSessionLibrary.eValueType.Correct, 0)
        oQ.AddAnswer("25%", TTSessionLibrary.eValueType.Correct, 0)
        oQ.AddAnswer("50%", TTSessionLibrary.eValueType.Correct, 0)
        oQ.AddAnswer("75%", TTSessionLibrary.eValueType.Correct, 0)
        oQ.AddAnswer("100%", TTSessionLibrary.eValueType.Correct, 0)

        'now to handle the response shape
        oShape = GetShape(oSlide, "TPAnswers")
        If Not oShape Is Nothing Then
            ' Only the period and paren-right forms of the alpha and roman styles are recognised,
            ' and each is rewritten to its period form. Any other style, including no bullets,
            ' becomes eNone with Arabic numbering on the shape.
            Select Case oShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style
                Case Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletAlphaLCPeriod, Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletAlphaLCParenRight
                    oQ.BulletStyle = TTSessionLibrary.eBulletStyle.LowerAlpha
                    oShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletAlphaLCPeriod
                Case Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletAlphaUCPeriod, Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletAlphaUCParenRight
                    oQ.BulletStyle = TTSessionLibrary.eBulletStyle.UpperAlpha
                    oShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletAlphaUCPeriod
                Case Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletRomanLCPeriod
                    oQ.BulletStyle = TTSessionLibrary.eBulletStyle.LowerRoman
                    oShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletRomanLCPeriod
                Case Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletRomanUCPeriod
                    oQ.BulletStyle = TTSessionLibrary.eBulletStyle.UpperRoman
                    oShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletRomanUCPeriod
                Case Else
                    oQ.BulletStyle = TTSessionLibrary.eBulletStyle.Normal
                    oShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletArabicPeriod
            End Select
        End If
        ' The base conversion runs after the question and bullet style are set. The poll tags are
        ' added after it, and SaveSlide comes last so they are stored.
        MyBase.Convert2008Slide(oSlide)
        oSlide.Tags.Add("AutoOpenPoll", "True")
        oSlide.Tags.Add("LiveCharting", "False")
        SaveSlide()
    End Sub

    ''' <summary>
    ''' The base populates the slide first, and the answer shape is then filled from the question.
    ''' </summary>
    Public Overrides Sub PopulateSlide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
        MyBase.PopulateSlide(oSlide)
        ' now add the question and answer shapes
        ' get parameters
        Dim oQ As TTSessionLibrary.MultiChoiceQuestion
        Dim oShape As Microsoft.Office.Interop.PowerPoint.Shape
        Dim sList As String = Nothing
        Dim iPara As Integer

        oQ = DirectCast(_Question, TTSessionLibrary.MultiChoiceQuestion)
        oQ.Text = "What percentage of your current points would you like to wager on the next question?"

        oQ.ClearAnswers()         ' need to get rid of ABCDE created by CreateQuestion
        oQ.AddAnswer("0%", TTSessionLibrary.eValueType.Correct, 0)
        oQ.AddAnswer("25%", TTSessionLibrary.eValueType.Correct, 0)
        oQ.AddAnswer("50%", TTSessionLibrary.eValueType.Correct, 0)
        oQ.AddAnswer("75%", TTSessionLibrary.eValueType.Correct, 0)
        oQ.AddAnswer("100%", TTSessionLibrary.eValueType.Correct, 0)

        'now to handle the response shape
        oShape = oSlide.Shapes(2)
        ' The name lets GetShape find this shape later in UpdateAnswers and Convert2008Slide.
        oShape.Name = "TPAnswers"
        ' now add any text for a shape (if not null) 
        Dim oAnswer As TTSessionLibrary.TTAnswer
        ' Each answer becomes one paragraph. If there are no answers, sList stays Nothing.
        For Each oAnswer In oQ.Answers
            If sList Is Nothing Then
                sList = oAnswer.Text
            Else
                sList = sList & vbCrLf & oAnswer.Text
            End If
        Next
        oShape.TextFrame.TextRange.Text = sList
        oShape.TextFrame.TextRange.ParagraphFormat.Bullet.Type = Microsoft.Office.Interop.PowerPoint.PpBulletType.ppBulletNumbered
        ' Defaults to False; only eGroup_A_to_E sets it to True.
        oShape.Tags.Add("Zerobased", "False")
        Select Case oQ.BulletStyle
            Case TTSessionLibrary.eBulletStyle.LowerAlpha
                oShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletAlphaLCPeriod
            Case TTSessionLibrary.eBulletStyle.UpperAlpha
                oShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletAlphaUCPeriod
            Case TTSessionLibrary.eBulletStyle.LowerRoman
                oShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletRomanLCPeriod
            Case TTSessionLibrary.eBulletStyle.UpperRoman
                oShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletRomanUCPeriod
            Case TTSessionLibrary.eBulletStyle.Zero
                oShape.Tags.Add("Zerobased", "True")
                For iPara = 1 To oShape.TextFrame.TextRange.Paragraphs.Count
                    ' Paragraph 1 gets character code 48 ('0') and paragraph 5 gets 52 ('4'), so
                    ' the list counts from zero, matching the Zerobased tag.
                    oShape.TextFrame.TextRange.Paragraphs(iPara).ParagraphFormat.Bullet.Character = 47 + iPara
                Next iPara
            Case Else
                oShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletArabicPeriod
        End Select
    End Sub
#End Region

#Region "Public Properties"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Wager"
        End Get
    End Property
    Public Overrides ReadOnly Property SlideType() As ITPSlide.TPSlideType
        Get
            Return ITPSlide.TPSlideType.WagerSlide
        End Get
    End Property
    ''' <summary>
    ''' Returns False although the slide opens a poll.
    ''' </summary>
    Public Overrides ReadOnly Property IsQuestionSlide() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Rewrites the TPAnswers text from the question's answers, then reads the shape's bullet style
    ''' back into the question. Does nothing if the shape is missing.
    ''' </summary>
    Protected Overrides Sub UpdateAnswers()
        ' update the questions
        ' as this is the only one example of a wager slide (essentially a pure multichoice, we only need to know bullet
        ' types for this one, and can manage it in special code

        Dim oShape As Microsoft.Office.Interop.PowerPoint.Shape
        Dim oTextRange As Microsoft.Office.Interop.PowerPoint.TextRange

        Dim iPara As Integer
        oShape = GetShape(_Slide, "TPAnswers")
        If Not oShape Is Nothing Then
            oTextRange = oShape.TextFrame.TextRange.Paragraphs(-1, -1)
            ClearEmptyParagraphs(oTextRange)
            ' now add the answers
            Dim oMC As TTSessionLibrary.MultiChoiceQuestion
            Dim sList As String = Nothing
            Dim sBulletStyle As String
            oMC = CType(_Question, TTSessionLibrary.MultiChoiceQuestion)
            ' now add any text for a shape (if not null) 
            Dim oAnswer As TTSessionLibrary.TTAnswer
            For Each oAnswer In oMC.Answers
                If sList Is Nothing Then
                    sList = oAnswer.Text
                Else
                    sList = sList & vbCrLf & oAnswer.Text
                End If
            Next
            oShape.TextFrame.TextRange.Text = sList
            ' although we always save bullet style against question even for wager and other fixed text slides,
            ' this is only available if the user has chosen the style in Powerpoint.
            ' If they have just typed in Ascii numbers we use them, but do not save the style. 
            ' This may mess up somebody wanting to use non-bulleted styles IF AND ONLY IF they choose to use pure numbers themselves
            ' in which case we cannot tell if they are bullets or data
            ' when they subsequently update the slide - in which case we will duly put in bullets.
            ' it is fairly difficult to test if they have manually inserted bullet or inserted bullets using painbrush
            ' Base assumption is that the user knows what the can of worms is that he/she has opened!

            sBulletStyle = System.Enum.GetName(oShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style.GetType, oShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style)
            If sBulletStyle.Contains("RomanUC") Then
                oMC.BulletStyle = TTSessionLibrary.eBulletStyle.UpperRoman
            ElseIf sBulletStyle.Contains("RomanLC") Then
                oMC.BulletStyle = TTSessionLibrary.eBulletStyle.LowerRoman
            ElseIf sBulletStyle.Contains("AlphaUC") Then
                oMC.BulletStyle = TTSessionLibrary.eBulletStyle.UpperAlpha
            ElseIf sBulletStyle.Contains("AlphaLC") Then
                oMC.BulletStyle = TTSessionLibrary.eBulletStyle.LowerAlpha
            Else
                ' special bullet A to E here - the clue is that unbulleted text will have zero based tag added
                ' if an odd user decides to delete them it will not work but nobody ought to be able to 
                ' delete the bullets!
                ' if the style is unknown then the text is probably unbulleted then
                If oMC.BulletStyle = TTSessionLibrary.eBulletStyle.Zero Then
                    oMC.BulletStyle = TTSessionLibrary.eBulletStyle.Zero
                    ' The digit characters are applied again because the text was rewritten above.
                    For iPara = 1 To oShape.TextFrame.TextRange.Paragraphs(-1, -1).Count
                        oShape.TextFrame.TextRange.Paragraphs(iPara).ParagraphFormat.Bullet.Character = 47 + iPara
                    Next iPara
                Else
                    oMC.BulletStyle = TTSessionLibrary.eBulletStyle.Normal
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Sends the whole question list of the parent session, as UTF-8 text, in an OpenPoll message
    ''' with WagerType "Original".
    ''' </summary>
    Protected Overrides Sub StartPolling()
        ' we need to save the slide in its latest state

        Dim sData As String
        Dim ms As System.IO.MemoryStream
        Dim iSize As Integer
        Dim oBytes() As Byte
        Dim iRead As Integer = 0
        Dim oMessage As Lorvonia.TTNamedPipe.TTMessage


        'Save the collection to a stream
        ms = _Question.Parent.SaveQuestionList

        ' Relies on SaveQuestionList leaving Position at the end of the data. A VB upper bound is
        ' inclusive, so Position 100 gives iSize 99 and a 100-byte array. Position 0 gives an
        ' empty array.
        iSize = CInt(ms.Position - 1)
        ReDim oBytes(iSize)
        'Set position to start of stream
        ms.Position = 0
        'now read the bytes     
        iRead = ms.Read(oBytes, 0, oBytes.Length)
        'Convert to a string
        sData = System.Text.Encoding.UTF8.GetString(oBytes)


        oMessage = g_oPipeClient.CreateMessage(Lorvonia.TTNamedPipe.Messages.ClientMessages.PollWager)
        oMessage.Value("WagerType") = "Original"
        oMessage.Value("Question") = sData
        g_oPipeClient.SendMessage(oMessage)
        ' tidy up stream as no longer needed            
        ms.Close()
        ' Set only after the message is sent, so a throwing SendMessage leaves IsPolling
        ' unchanged.
        IsPolling = True
    End Sub
End Class
