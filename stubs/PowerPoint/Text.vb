' Stand-in for PowerPoint's text object model (TextFrame, TextRange, Font, ParagraphFormat, BulletFormat): a shape's
' text is one string whose paragraphs end in a carriage return, with a font and a paragraph format per paragraph.
' A TextRange is a view on part of that text, as in PowerPoint; formats set through it apply to every paragraph it
' touches. Nothing is laid out: Bound* give an estimate from the font size and the number of lines.
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.PowerPoint

    Public Enum PpAutoSize
        ppAutoSizeMixed = -2
        ppAutoSizeNone = 0
        ppAutoSizeShapeToFitText = 1
    End Enum

    Public Enum PpBulletType
        ppBulletMixed = -2
        ppBulletNone = 0
        ppBulletUnnumbered = 1
        ppBulletNumbered = 2
        ppBulletPicture = 3
    End Enum

    Public Enum PpNumberedBulletStyle
        ppBulletAlphaLCPeriod = 0
        ppBulletAlphaUCPeriod = 1
        ppBulletArabicParenRight = 2
        ppBulletArabicPeriod = 3
        ppBulletRomanLCParenBoth = 4
        ppBulletRomanLCParenRight = 5
        ppBulletRomanLCPeriod = 6
        ppBulletRomanUCPeriod = 7
        ppBulletAlphaLCParenBoth = 8
        ppBulletAlphaLCParenRight = 9
        ppBulletAlphaUCParenBoth = 10
        ppBulletAlphaUCParenRight = 11
        ppBulletArabicParenBoth = 12
        ppBulletArabicPlain = 13
    End Enum

    ''' <summary>
    ''' Only the mixed, left, center, right and justify values are defined here; PowerPoint's
    ''' enumeration also has distributed alignments.
    ''' </summary>
    Public Enum PpParagraphAlignment
        ppAlignmentMixed = -2
        ppAlignLeft = 1
        ppAlignCenter = 2
        ppAlignRight = 3
        ppAlignJustify = 4
    End Enum

    ''' <summary>What one paragraph holds besides its text.</summary>
    Friend Class ParaData
        Public Alignment As PpParagraphAlignment = PpParagraphAlignment.ppAlignLeft
        Public SpaceWithin As Single = 1, SpaceBefore As Single, SpaceAfter As Single
        Public LineRuleWithin As MsoTriState = MsoTriState.msoTrue, LineRuleBefore As MsoTriState = MsoTriState.msoTrue, LineRuleAfter As MsoTriState = MsoTriState.msoTrue
        Public BulletType As PpBulletType = PpBulletType.ppBulletNone
        Public BulletStyle As PpNumberedBulletStyle = PpNumberedBulletStyle.ppBulletArabicPeriod
        Public BulletCharacter As Integer = 8226
        Public BulletStartValue As Integer = 1
        ''' <summary>
        ''' Every new paragraph starts in Calibri 18, whatever the presentation; PowerPoint takes
        ''' the default font and size from the theme and the shape's text style.
        ''' </summary>
        Public FontName As String = "Calibri"
        Public FontSize As Single = 18
        Public Bold As MsoTriState, Italic As MsoTriState, Underline As MsoTriState
        Public Superscript As MsoTriState, Subscript As MsoTriState, StrikeThrough As MsoTriState
        Public FontColor As New ColorFormat

        Public Function Clone() As ParaData
            Dim oCopy As ParaData = CType(MemberwiseClone(), ParaData)
            oCopy.FontColor = New ColorFormat
            oCopy.FontColor.CopyFrom(FontColor)
            Return oCopy
        End Function
    End Class

    Public Class TextFrame
        Friend ReadOnly oShape As Shape
        Friend sText As String = ""
        Friend ReadOnly oParas As New List(Of ParaData) From {New ParaData}

        Friend Sub New(ByVal oOwner As Shape)
            oShape = oOwner
        End Sub

        Public Property AutoSize As PpAutoSize = PpAutoSize.ppAutoSizeNone
        Public Property WordWrap As MsoTriState = MsoTriState.msoTrue
        Public Property HorizontalAnchor As MsoHorizontalAnchor = MsoHorizontalAnchor.msoAnchorNone
        Public Property VerticalAnchor As MsoVerticalAnchor = MsoVerticalAnchor.msoAnchorTop
        Public Property MarginLeft As Single = 7.2F
        Public Property MarginRight As Single = 7.2F
        Public Property MarginTop As Single = 3.6F
        Public Property MarginBottom As Single = 3.6F

        Public ReadOnly Property HasText As MsoTriState
            Get
                Return If(sText.Length > 0, MsoTriState.msoTrue, MsoTriState.msoFalse)
            End Get
        End Property

        Public ReadOnly Property TextRange As TextRange
            Get
                Return New TextRange(Me, 0, 0, TextRange.Unit.Whole)
            End Get
        End Property

        Public ReadOnly Property Parent As Object
            Get
                Return oShape
            End Get
        End Property

        ''' <summary>Index (0-based) of the paragraph holding character position iPos (0-based).</summary>
        Friend Function ParaAt(ByVal iPos As Integer) As Integer
            Dim iCount As Integer = 0
            For i As Integer = 0 To Math.Min(iPos, sText.Length) - 1
                If sText(i) = vbCr Then iCount += 1
            Next
            Return Math.Min(iCount, oParas.Count - 1)
        End Function

        ''' <summary>Start (0-based) and length, with its closing carriage return, of paragraph iPara (0-based).</summary>
        Friend Sub ParaBounds(ByVal iPara As Integer, ByRef iStart As Integer, ByRef iLength As Integer)
            iStart = 0
            For i As Integer = 1 To iPara
                iStart = sText.IndexOf(vbCr, iStart) + 1
            Next
            Dim iEnd As Integer = sText.IndexOf(vbCr, iStart)
            iLength = If(iEnd < 0, sText.Length - iStart, iEnd - iStart + 1)
        End Sub

        Friend ReadOnly Property ParagraphCount As Integer
            Get
                Return If(sText.Length = 0, 0, oParas.Count)
            End Get
        End Property

        ''' <summary>Replaces iLength characters at iStart; new paragraphs take the format of the one they split.</summary>
        Friend Sub Replace(ByVal iStart As Integer, ByVal iLength As Integer, ByVal sNew As String)
            sNew = If(sNew, "").Replace(vbCrLf, vbCr).Replace(vbLf, vbCr)
            iStart = Math.Max(0, Math.Min(iStart, sText.Length))
            iLength = Math.Max(0, Math.Min(iLength, sText.Length - iStart))
            Dim iPara As Integer = ParaAt(iStart)
            Dim iRemoved As Integer = sText.Substring(iStart, iLength).Count(Function(c) c = vbCr)
            Dim iAdded As Integer = sNew.Count(Function(c) c = vbCr)
            sText = sText.Remove(iStart, iLength).Insert(iStart, sNew)
            If iRemoved > 0 Then oParas.RemoveRange(iPara + 1, iRemoved)
            For i As Integer = 1 To iAdded
                oParas.Insert(iPara + 1, oParas(iPara).Clone())
            Next
        End Sub

        Friend Function Clone(ByVal oOwner As Shape) As TextFrame
            Dim oCopy As New TextFrame(oOwner) With {.sText = sText, .AutoSize = AutoSize, .WordWrap = WordWrap,
                .HorizontalAnchor = HorizontalAnchor, .VerticalAnchor = VerticalAnchor}
            oCopy.oParas.Clear()
            oCopy.oParas.AddRange(oParas.Select(Function(p) p.Clone()))
            Return oCopy
        End Function
    End Class

    Public Class TextRange
        Friend Enum Unit
            Whole
            Paragraphs
            Lines
            Characters
        End Enum

        Private ReadOnly oFrame As TextFrame
        Private ReadOnly iStart As Integer
        Private iLength As Integer
        Private ReadOnly eUnit As Unit

        Friend Sub New(ByVal oTextFrame As TextFrame, ByVal iStartPos As Integer, ByVal iLen As Integer, ByVal eKind As Unit)
            oFrame = oTextFrame
            iStart = iStartPos
            iLength = iLen
            eUnit = eKind
        End Sub

        ' A range on the whole text follows the text as it changes, as PowerPoint's does.
        Private ReadOnly Property S As Integer
            Get
                Return If(eUnit = Unit.Whole, 0, Math.Min(iStart, oFrame.sText.Length))
            End Get
        End Property
        Private ReadOnly Property L As Integer
            Get
                Return If(eUnit = Unit.Whole, oFrame.sText.Length, Math.Max(0, Math.Min(iLength, oFrame.sText.Length - S)))
            End Get
        End Property

        Private Function FirstPara() As Integer
            Return oFrame.ParaAt(S)
        End Function
        ' A range reaching the end of a text that ends in a carriage return also holds the empty last paragraph.
        Private Function LastPara() As Integer
            If L = 0 Then Return FirstPara()
            If S + L = oFrame.sText.Length AndAlso oFrame.sText.EndsWith(vbCr) Then Return oFrame.oParas.Count - 1
            Return oFrame.ParaAt(S + L - 1)
        End Function
        Friend Function ParaList() As List(Of ParaData)
            Return oFrame.oParas.GetRange(FirstPara(), LastPara() - FirstPara() + 1)
        End Function

        Public Property Text As String
            Get
                Return oFrame.sText.Substring(S, L)
            End Get
            Set(ByVal value As String)
                oFrame.Replace(S, L, value)
                iLength = If(value, "").Replace(vbCrLf, vbCr).Length
            End Set
        End Property

        Public ReadOnly Property Start As Integer
            Get
                Return S + 1
            End Get
        End Property

        Public ReadOnly Property Length As Integer
            Get
                Return L
            End Get
        End Property

        ''' <summary>Paragraphs (or lines, or characters) in the range; 0 for no text.</summary>
        Public ReadOnly Property Count As Integer
            Get
                If eUnit = Unit.Characters Then Return L
                If L = 0 Then Return 0
                Return LastPara() - FirstPara() + 1
            End Get
        End Property

        Private Function Pieces(ByVal bChars As Boolean) As List(Of Integer())
            Dim oList As New List(Of Integer())
            If bChars Then
                For i As Integer = 0 To L - 1
                    oList.Add({S + i, 1})
                Next
            Else
                For p As Integer = FirstPara() To If(L = 0, FirstPara() - 1, LastPara())
                    Dim iPS, iPL As Integer
                    oFrame.ParaBounds(p, iPS, iPL)
                    oList.Add({iPS, iPL})
                Next
            End If
            Return oList
        End Function

        ''' <summary>Start = -1 gives all; Length = -1 gives one item. A start past the end gives an empty range at the end.</summary>
        Private Function Part(ByVal iFrom As Integer, ByVal iCount As Integer, ByVal eKind As Unit) As TextRange
            If iFrom = -1 Then
                ' All the characters of the whole text count as characters (Characters.Count), not as paragraphs.
                If eUnit = Unit.Whole AndAlso eKind = Unit.Characters Then Return New TextRange(oFrame, 0, oFrame.sText.Length, eKind)
                If eUnit = Unit.Whole Then Return New TextRange(oFrame, 0, 0, Unit.Whole)
                Return New TextRange(oFrame, S, L, eKind)
            End If
            Dim oPieces As List(Of Integer()) = Pieces(eKind = Unit.Characters)
            If iCount < 0 Then iCount = 1
            If iFrom < 1 Then iFrom = 1
            If iFrom > oPieces.Count Then Return New TextRange(oFrame, S + L, 0, eKind)
            Dim iLast As Integer = Math.Min(oPieces.Count, iFrom + iCount - 1)
            Dim iBegin As Integer = oPieces(iFrom - 1)(0)
            Return New TextRange(oFrame, iBegin, oPieces(iLast - 1)(0) + oPieces(iLast - 1)(1) - iBegin, eKind)
        End Function

        Public Function Paragraphs(Optional ByVal Start As Integer = -1, Optional ByVal Length As Integer = -1) As TextRange
            Return Part(Start, Length, Unit.Paragraphs)
        End Function

        ''' <summary>
        ''' Lines here are paragraphs, since Pieces splits only at carriage returns. PowerPoint's
        ''' Lines follow the laid-out lines, so a wrapped paragraph counts as several lines there,
        ''' while here Lines.Count always equals Paragraphs.Count.
        ''' </summary>
        Public Function Lines(Optional ByVal Start As Integer = -1, Optional ByVal Length As Integer = -1) As TextRange
            Return Part(Start, Length, Unit.Lines)
        End Function

        Public Function Characters(Optional ByVal Start As Integer = -1, Optional ByVal Length As Integer = -1) As TextRange
            Return Part(Start, Length, Unit.Characters)
        End Function

        Public Function InsertAfter(Optional ByVal NewText As String = "") As TextRange
            Dim iAt As Integer = S + L
            oFrame.Replace(iAt, 0, NewText)
            If eUnit <> Unit.Whole Then iLength = L
            Return New TextRange(oFrame, iAt, If(NewText, "").Replace(vbCrLf, vbCr).Length, Unit.Characters)
        End Function

        Public Function InsertBefore(Optional ByVal NewText As String = "") As TextRange
            Dim iAt As Integer = S
            oFrame.Replace(iAt, 0, NewText)
            Return New TextRange(oFrame, iAt, If(NewText, "").Replace(vbCrLf, vbCr).Length, Unit.Characters)
        End Function

        Public Sub Delete()
            oFrame.Replace(S, L, "")
            iLength = 0
        End Sub

        Public Sub [Select]()
            oFrame.oShape.SelectText(Me)
        End Sub

        Public ReadOnly Property Font As Font
            Get
                Return New Font(ParaList())
            End Get
        End Property

        Public ReadOnly Property ParagraphFormat As ParagraphFormat
            Get
                Return New ParagraphFormat(ParaList())
            End Get
        End Property

        ''' <summary>
        ''' The level is kept on this TextRange object only, not with the paragraphs, so a range
        ''' fetched again through TextFrame.TextRange reads 1. PowerPoint stores the indent level in
        ''' each paragraph, where it persists.
        ''' </summary>
        Public Property IndentLevel As Integer = 1

        Private ReadOnly Property LineCount As Integer
            Get
                Return Math.Max(1, Text.TrimEnd(CChar(vbCr)).Split(CChar(vbCr), Chr(11)).Length)
            End Get
        End Property

        Public ReadOnly Property BoundLeft As Single
            Get
                Return oFrame.oShape.Left + oFrame.MarginLeft
            End Get
        End Property
        Public ReadOnly Property BoundTop As Single
            Get
                Return oFrame.oShape.Top + oFrame.MarginTop + FirstPara() * ParaList()(0).FontSize * 1.2F
            End Get
        End Property
        Public ReadOnly Property BoundWidth As Single
            Get
                Dim iLongest As Integer = Text.Split(CChar(vbCr), Chr(11)).Max(Function(sLine) sLine.Length)
                Return Math.Min(oFrame.oShape.Width - oFrame.MarginLeft - oFrame.MarginRight, iLongest * ParaList()(0).FontSize * 0.5F)
            End Get
        End Property
        Public ReadOnly Property BoundHeight As Single
            Get
                Return LineCount * ParaList()(0).FontSize * 1.2F
            End Get
        End Property
    End Class

    ''' <summary>The font of the paragraphs of a range: read from the first, set on all.</summary>
    Public Class Font
        Private ReadOnly oParas As List(Of ParaData)
        Friend Sub New(ByVal oTargets As List(Of ParaData))
            oParas = oTargets
        End Sub
        Private Function P() As ParaData
            Return oParas(0)
        End Function
        Public Property Name As String
            Get
                Return P().FontName
            End Get
            Set(ByVal value As String)
                oParas.ForEach(Sub(x) x.FontName = value)
            End Set
        End Property
        Public Property Size As Single
            Get
                Return P().FontSize
            End Get
            Set(ByVal value As Single)
                oParas.ForEach(Sub(x) x.FontSize = value)
            End Set
        End Property
        ''' <summary>
        ''' Over paragraphs that differ, this getter gives the first paragraph's value; PowerPoint
        ''' gives msoTriStateMixed. The same holds for the other tri-state properties of this class.
        ''' </summary>
        Public Property Bold As MsoTriState
            Get
                Return P().Bold
            End Get
            Set(ByVal value As MsoTriState)
                oParas.ForEach(Sub(x) x.Bold = value)
            End Set
        End Property
        Public Property Italic As MsoTriState
            Get
                Return P().Italic
            End Get
            Set(ByVal value As MsoTriState)
                oParas.ForEach(Sub(x) x.Italic = value)
            End Set
        End Property
        Public Property Underline As MsoTriState
            Get
                Return P().Underline
            End Get
            Set(ByVal value As MsoTriState)
                oParas.ForEach(Sub(x) x.Underline = value)
            End Set
        End Property
        Public Property Superscript As MsoTriState
            Get
                Return P().Superscript
            End Get
            Set(ByVal value As MsoTriState)
                oParas.ForEach(Sub(x) x.Superscript = value)
            End Set
        End Property
        Public Property Subscript As MsoTriState
            Get
                Return P().Subscript
            End Get
            Set(ByVal value As MsoTriState)
                oParas.ForEach(Sub(x) x.Subscript = value)
            End Set
        End Property
        Friend Property StrikeThrough As MsoTriState
            Get
                Return P().StrikeThrough
            End Get
            Set(ByVal value As MsoTriState)
                oParas.ForEach(Sub(x) x.StrikeThrough = value)
            End Set
        End Property
        Public ReadOnly Property Color As ColorFormat
            Get
                Return New ColorFormat(oParas.Select(Function(x) x.FontColor).ToList())
            End Get
        End Property
    End Class

    Public Class ParagraphFormat
        Private ReadOnly oParas As List(Of ParaData)
        Friend Sub New(ByVal oTargets As List(Of ParaData))
            oParas = oTargets
        End Sub
        Private Function P() As ParaData
            Return oParas(0)
        End Function
        ''' <summary>
        ''' Over paragraphs with different alignments this gives the first one's; PowerPoint gives
        ''' ppAlignmentMixed.
        ''' </summary>
        Public Property Alignment As PpParagraphAlignment
            Get
                Return P().Alignment
            End Get
            Set(ByVal value As PpParagraphAlignment)
                oParas.ForEach(Sub(x) x.Alignment = value)
            End Set
        End Property
        Public Property SpaceWithin As Single
            Get
                Return P().SpaceWithin
            End Get
            Set(ByVal value As Single)
                oParas.ForEach(Sub(x) x.SpaceWithin = value)
            End Set
        End Property
        Public Property SpaceBefore As Single
            Get
                Return P().SpaceBefore
            End Get
            Set(ByVal value As Single)
                oParas.ForEach(Sub(x) x.SpaceBefore = value)
            End Set
        End Property
        Public Property SpaceAfter As Single
            Get
                Return P().SpaceAfter
            End Get
            Set(ByVal value As Single)
                oParas.ForEach(Sub(x) x.SpaceAfter = value)
            End Set
        End Property
        Public Property LineRuleWithin As MsoTriState
            Get
                Return P().LineRuleWithin
            End Get
            Set(ByVal value As MsoTriState)
                oParas.ForEach(Sub(x) x.LineRuleWithin = value)
            End Set
        End Property
        Public Property LineRuleBefore As MsoTriState
            Get
                Return P().LineRuleBefore
            End Get
            Set(ByVal value As MsoTriState)
                oParas.ForEach(Sub(x) x.LineRuleBefore = value)
            End Set
        End Property
        Public Property LineRuleAfter As MsoTriState
            Get
                Return P().LineRuleAfter
            End Get
            Set(ByVal value As MsoTriState)
                oParas.ForEach(Sub(x) x.LineRuleAfter = value)
            End Set
        End Property
        Public ReadOnly Property Bullet As BulletFormat
            Get
                Return New BulletFormat(oParas)
            End Get
        End Property
    End Class

    Public Class BulletFormat
        Private ReadOnly oParas As List(Of ParaData)
        Friend Sub New(ByVal oTargets As List(Of ParaData))
            oParas = oTargets
        End Sub
        Private Function P() As ParaData
            Return oParas(0)
        End Function
        Public Property Type As PpBulletType
            Get
                Return P().BulletType
            End Get
            Set(ByVal value As PpBulletType)
                oParas.ForEach(Sub(x) x.BulletType = value)
            End Set
        End Property
        Public Property Visible As MsoTriState
            Get
                Return If(P().BulletType = PpBulletType.ppBulletNone, MsoTriState.msoFalse, MsoTriState.msoTrue)
            End Get
            Set(ByVal value As MsoTriState)
                oParas.ForEach(Sub(x) x.BulletType = If(value = MsoTriState.msoFalse, PpBulletType.ppBulletNone, If(x.BulletType = PpBulletType.ppBulletNone, PpBulletType.ppBulletUnnumbered, x.BulletType)))
            End Set
        End Property
        ''' <summary>Setting a numbering style makes the bullets numbered, as in PowerPoint.</summary>
        Public Property Style As PpNumberedBulletStyle
            Get
                Return P().BulletStyle
            End Get
            Set(ByVal value As PpNumberedBulletStyle)
                oParas.ForEach(Sub(x)
                                   x.BulletStyle = value
                                   x.BulletType = PpBulletType.ppBulletNumbered
                               End Sub)
            End Set
        End Property
        Public Property Character As Integer
            Get
                Return P().BulletCharacter
            End Get
            Set(ByVal value As Integer)
                oParas.ForEach(Sub(x)
                                   x.BulletCharacter = value
                                   x.BulletType = PpBulletType.ppBulletUnnumbered
                               End Sub)
            End Set
        End Property
        Public Property StartValue As Integer
            Get
                Return P().BulletStartValue
            End Get
            Set(ByVal value As Integer)
                oParas.ForEach(Sub(x) x.BulletStartValue = value)
            End Set
        End Property
    End Class

End Namespace
