' Stand-in for the host program PowerPoint (Microsoft.Office.Interop.PowerPoint): the Application with its
' presentations, slides, tags, document windows, selection and slide show windows, and the Application's events.
' The host's part (an example host or a test) drives it the way a user drives PowerPoint: Slide.Select,
' Presentation.SlideShowSettings.Run, SlideShowView.Next/Previous/Exit, Presentation.Save. An event raised while a
' handler of another runs waits until that handler has returned, as PowerPoint's do. Nothing is rendered.
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.PowerPoint

    Public Enum PpSelectionType
        ppSelectionNone = 0
        ppSelectionSlides = 1
        ppSelectionShapes = 2
        ppSelectionText = 3
    End Enum

    Public Enum PpSlideLayout
        ppLayoutTitle = 1
        ppLayoutText = 2
        ppLayoutTitleOnly = 11
        ppLayoutBlank = 12
        ppLayoutObject = 16
    End Enum

    Public Enum PpSlideShowState
        ppSlideShowRunning = 1
        ppSlideShowPaused = 2
        ppSlideShowBlackScreen = 3
        ppSlideShowWhiteScreen = 4
        ppSlideShowDone = 5
    End Enum

    Public Enum PpWindowState
        ppWindowNormal = 1
        ppWindowMinimized = 2
        ppWindowMaximized = 3
    End Enum

    Public Enum PpSaveAsFileType
        ppSaveAsPresentation = 1
        ppSaveAsDefault = 11
    End Enum

    Public Interface _Application
        Property Active As MsoTriState
    End Interface

    Public Class Application
        Implements _Application

        Public Event ColorSchemeChanged(ByVal SldRange As SlideRange)
        Public Event NewPresentation(ByVal Pres As Presentation)
        Public Event PresentationClose(ByVal Pres As Presentation)
        Public Event PresentationCloseFinal(ByVal Pres As Presentation)
        Public Event PresentationNewSlide(ByVal Sld As Slide)
        Public Event PresentationOpen(ByVal Pres As Presentation)
        Public Event PresentationBeforeSave(ByVal Pres As Presentation, ByRef Cancel As Boolean)
        Public Event PresentationSave(ByVal Pres As Presentation)
        Public Event SlideSelectionChanged(ByVal SldRange As SlideRange)
        Public Event SlideShowBegin(ByVal Wn As SlideShowWindow)
        Public Event SlideShowEnd(ByVal Pres As Presentation)
        Public Event SlideShowNextClick(ByVal Wn As SlideShowWindow, ByVal nEffect As Effect)
        Public Event SlideShowNextSlide(ByVal Wn As SlideShowWindow)
        Public Event SlideShowNextBuild(ByVal Wn As SlideShowWindow)
        Public Event SlideShowOnNext(ByVal Wn As SlideShowWindow)
        Public Event SlideShowOnPrevious(ByVal Wn As SlideShowWindow)
        Public Event WindowActivate(ByVal Pres As Presentation, ByVal Wn As DocumentWindow)
        Public Event WindowBeforeRightClick(ByVal Sel As Selection, ByRef Cancel As Boolean)
        Public Event WindowDeactivate(ByVal Pres As Presentation, ByVal Wn As DocumentWindow)
        Public Event WindowSelectionChange(ByVal Sel As Selection)

        Friend oClipboard As Object
        Private oActiveWindow As DocumentWindow
        Private ReadOnly oPending As New Queue(Of Action)
        Private bRaising As Boolean

        Public Sub New()
            Presentations = New Presentations(Me)
        End Sub

        ''' <summary>
        ''' A fixed value here, while PowerPoint reports the version of the program that is actually
        ''' running.
        ''' </summary>
        Public Property Version As String = "14.0"
        Public ReadOnly Property Presentations As Presentations
        Public ReadOnly Property Windows As New DocumentWindows
        Public ReadOnly Property SlideShowWindows As New SlideShowWindows
        Public ReadOnly Property CommandBars As New CommandBars
        Public ReadOnly Property COMAddIns As New COMAddIns
        Public ReadOnly Property LanguageSettings As New LanguageSettings
        Public Property WindowState As PpWindowState = PpWindowState.ppWindowNormal
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single = 1024
        Public Property Height As Single = 768
        Public Property Visible As MsoTriState = MsoTriState.msoTrue
        Public Property Active As MsoTriState = MsoTriState.msoTrue Implements _Application.Active

        Public ReadOnly Property ActiveWindow As DocumentWindow
            Get
                Return oActiveWindow
            End Get
        End Property

        Public ReadOnly Property ActivePresentation As Presentation
            Get
                If oActiveWindow IsNot Nothing Then Return oActiveWindow.Presentation
                If Presentations.Count > 0 Then Return Presentations(Presentations.Count)
                Throw New InvalidOperationException("No presentation is open.")
            End Get
        End Property

        Public Sub Activate()
            Active = MsoTriState.msoTrue
        End Sub

        ''' <summary>Runs an event now, or after the handler now running has returned.</summary>
        Friend Sub Raise(ByVal oEvent As Action)
            If bRaising Then
                oPending.Enqueue(oEvent)
                Exit Sub
            End If
            bRaising = True
            Try
                oEvent()
                Do While oPending.Count > 0
                    oPending.Dequeue()()
                Loop
            Finally
                oPending.Clear()
                bRaising = False
            End Try
        End Sub

        Friend Sub ActivateWindow(ByVal oWindow As DocumentWindow)
            If oActiveWindow Is oWindow Then Exit Sub
            Dim oOld As DocumentWindow = oActiveWindow
            oActiveWindow = oWindow
            If oOld IsNot Nothing Then Raise(Sub() RaiseEvent WindowDeactivate(oOld.Presentation, oOld))
            If oWindow IsNot Nothing Then Raise(Sub() RaiseEvent WindowActivate(oWindow.Presentation, oWindow))
        End Sub

        Friend Sub CloseWindowsOf(ByVal oPres As Presentation)
            Windows.Items.RemoveAll(Function(w) w.Presentation Is oPres)
            If oActiveWindow IsNot Nothing AndAlso oActiveWindow.Presentation Is oPres Then
                oActiveWindow = If(Windows.Count > 0, Windows.Items(Windows.Count - 1), Nothing)
            End If
        End Sub

        Friend Sub OnNewPresentation(ByVal oPres As Presentation)
            Raise(Sub() RaiseEvent NewPresentation(oPres))
        End Sub
        Friend Sub OnPresentationOpen(ByVal oPres As Presentation)
            Raise(Sub() RaiseEvent PresentationOpen(oPres))
        End Sub
        Friend Sub OnPresentationClose(ByVal oPres As Presentation)
            Raise(Sub() RaiseEvent PresentationClose(oPres))
        End Sub
        Friend Sub OnPresentationCloseFinal(ByVal oPres As Presentation)
            Raise(Sub() RaiseEvent PresentationCloseFinal(oPres))
        End Sub
        Friend Sub OnPresentationNewSlide(ByVal oSlide As Slide)
            Raise(Sub() RaiseEvent PresentationNewSlide(oSlide))
        End Sub

        ''' <summary>Raises PresentationBeforeSave, then PresentationSave unless a handler cancelled.</summary>
        Friend Sub OnSave(ByVal oPres As Presentation, ByVal oAfter As Action)
            Raise(Sub()
                      Dim bCancel As Boolean = False
                      RaiseEvent PresentationBeforeSave(oPres, bCancel)
                      If bCancel Then Exit Sub
                      oAfter()
                      RaiseEvent PresentationSave(oPres)
                  End Sub)
        End Sub

        Friend Sub OnSlideShowBegin(ByVal oWindow As SlideShowWindow)
            Raise(Sub() RaiseEvent SlideShowBegin(oWindow))
        End Sub
        Friend Sub OnSlideShowNextSlide(ByVal oWindow As SlideShowWindow)
            Raise(Sub() RaiseEvent SlideShowNextSlide(oWindow))
        End Sub
        Friend Sub OnSlideShowNextClick(ByVal oWindow As SlideShowWindow, ByVal oEffect As Effect)
            Raise(Sub()
                      RaiseEvent SlideShowNextClick(oWindow, oEffect)
                      RaiseEvent SlideShowOnNext(oWindow)
                      RaiseEvent SlideShowNextBuild(oWindow)
                  End Sub)
        End Sub
        Friend Sub OnSlideShowOnPrevious(ByVal oWindow As SlideShowWindow)
            Raise(Sub() RaiseEvent SlideShowOnPrevious(oWindow))
        End Sub
        Friend Sub OnSlideShowEnd(ByVal oWindow As SlideShowWindow)
            Raise(Sub()
                      RaiseEvent SlideShowEnd(oWindow.Presentation)
                      SlideShowWindows.Items.Remove(oWindow)
                  End Sub)
        End Sub

        ''' <summary>The user selects slides in the active window: SlideSelectionChanged when the selection changes.</summary>
        Friend Sub SelectSlides(ByVal oSlides As IEnumerable(Of Slide))
            Dim oWindow As DocumentWindow = WindowOf(oSlides(0).Presentation)
            Dim oRange As New SlideRange(oSlides)
            Dim bChanged As Boolean = oWindow.Selection.Type <> PpSelectionType.ppSelectionSlides OrElse
                Not oWindow.Selection.oSlides.SequenceEqual(oRange.Items)
            oWindow.Selection.SetSlides(oRange.Items)
            oWindow.View.oSlide = oRange.Items(0)
            If bChanged Then Raise(Sub() RaiseEvent SlideSelectionChanged(oRange))
        End Sub

        Friend Sub SelectShapes(ByVal oSlide As Slide, ByVal oShapes As IEnumerable(Of Shape), ByVal bReplace As Boolean)
            Dim oWindow As DocumentWindow = WindowOf(oSlide.Presentation)
            oWindow.View.oSlide = oSlide
            oWindow.Selection.SetShapes(oSlide, oShapes, bReplace)
            Raise(Sub() RaiseEvent WindowSelectionChange(oWindow.Selection))
        End Sub

        Friend Sub SelectText(ByVal oShape As Shape, ByVal oRange As TextRange)
            Dim oWindow As DocumentWindow = WindowOf(oShape.oSlide.Presentation)
            oWindow.View.oSlide = oShape.oSlide
            oWindow.Selection.SetText(oShape, oRange)
            Raise(Sub() RaiseEvent WindowSelectionChange(oWindow.Selection))
        End Sub

        ''' <summary>The user right-clicks the selection of the active window; True when a handler cancelled the menu.</summary>
        Public Function RightClick() As Boolean
            Dim bCancel As Boolean = False
            Raise(Sub() RaiseEvent WindowBeforeRightClick(oActiveWindow.Selection, bCancel))
            Return bCancel
        End Function

        Private Function WindowOf(ByVal oPres As Presentation) As DocumentWindow
            Dim oWindow As DocumentWindow = Windows.Items.FirstOrDefault(Function(w) w.Presentation Is oPres)
            If oWindow Is Nothing Then Throw New InvalidOperationException("The presentation has no window.")
            Return oWindow
        End Function
    End Class

    Public Class Presentations
        Inherits StandInCollection(Of Presentation)
        Private ReadOnly oApp As Application
        Private iCreated As Integer

        Friend Sub New(ByVal oApplication As Application)
            oApp = oApplication
        End Sub

        Public Function Add(Optional ByVal WithWindow As MsoTriState = MsoTriState.msoTrue) As Presentation
            iCreated += 1
            Dim oPres As Presentation = Create("Presentation" & iCreated, "", WithWindow)
            oApp.OnNewPresentation(oPres)
            Return oPres
        End Function

        ''' <summary>Opens a file that SaveCopyAs or Save wrote (another file opens as an empty presentation of that name).</summary>
        Public Function Open(ByVal FileName As String, Optional ByVal [ReadOnly] As MsoTriState = MsoTriState.msoFalse, Optional ByVal Untitled As MsoTriState = MsoTriState.msoFalse,
                             Optional ByVal WithWindow As MsoTriState = MsoTriState.msoTrue) As Presentation
            ' ReadOnly and Untitled are ignored here. The presentation always takes the file's
            ' name and full path and can be saved back over it, whereas PowerPoint opens it
            ' read-only or as an untitled copy when asked. A missing file raises
            ' FileNotFoundException here, not the COMException that PowerPoint raises through
            ' interop.
            If Not IO.File.Exists(FileName) Then Throw New IO.FileNotFoundException("PowerPoint could not open the file.", FileName)
            Dim oPres As Presentation = Create(IO.Path.GetFileName(FileName), IO.Path.GetFullPath(FileName), WithWindow)
            PresentationFile.Load(oPres, FileName)
            oPres.Saved = MsoTriState.msoTrue
            oApp.OnPresentationOpen(oPres)
            Return oPres
        End Function

        Private Function Create(ByVal sName As String, ByVal sFullName As String, ByVal eWithWindow As MsoTriState) As Presentation
            Dim oPres As New Presentation(oApp, Me, sName, sFullName)
            Items.Add(oPres)
            If eWithWindow <> MsoTriState.msoFalse Then
                Dim oWindow As New DocumentWindow(oApp, oPres)
                oApp.Windows.Items.Add(oWindow)
                oApp.ActivateWindow(oWindow)
            End If
            Return oPres
        End Function
    End Class

    Public Class PageSetup
        Public Property SlideWidth As Single = 720
        Public Property SlideHeight As Single = 540
    End Class

    ''' <summary>Name/value strings; names are matched without regard to case and kept in capitals, as PowerPoint does.</summary>
    Public Class Tags
        Private ReadOnly oValues As New List(Of KeyValuePair(Of String, String))

        Private Function Find(ByVal sName As String) As Integer
            Return oValues.FindIndex(Function(kv) String.Equals(kv.Key, sName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Sub Add(ByVal Name As String, ByVal Value As String)
            Dim i As Integer = Find(Name)
            Dim oPair As New KeyValuePair(Of String, String)(Name.ToUpperInvariant(), If(Value, ""))
            If i < 0 Then oValues.Add(oPair) Else oValues(i) = oPair
        End Sub

        ''' <summary>"" for a tag that isn't there.</summary>
        Default Public ReadOnly Property Item(ByVal Name As String) As String
            Get
                Dim i As Integer = Find(Name)
                Return If(i < 0, "", oValues(i).Value)
            End Get
        End Property

        Public Sub Delete(ByVal Name As String)
            Dim i As Integer = Find(Name)
            If i >= 0 Then oValues.RemoveAt(i)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return oValues.Count
            End Get
        End Property

        Public Function Name(ByVal Index As Integer) As String
            Return oValues(Index - 1).Key
        End Function

        Public Function Value(ByVal Index As Integer) As String
            Return oValues(Index - 1).Value
        End Function

        Friend Sub CopyFrom(ByVal o As Tags)
            oValues.Clear()
            oValues.AddRange(o.oValues)
        End Sub
    End Class

    Public Interface _Presentation
        ReadOnly Property PageSetup As PageSetup
    End Interface

    Public Class Presentation
        Implements _Presentation
        Friend ReadOnly oApp As Application
        Private ReadOnly oOwner As Presentations
        Friend iNextSlideId As Integer = 256

        Friend Sub New(ByVal oApplication As Application, ByVal oList As Presentations, ByVal sName As String, ByVal sFullName As String)
            oApp = oApplication
            oOwner = oList
            Name = sName
            FullName = If(sFullName = "", sName, sFullName)
            Slides = New Slides(Me)
            SlideShowSettings = New SlideShowSettings(Me)
        End Sub

        Public Property Name As String
        Public Property FullName As String
        Public ReadOnly Property Path As String
            Get
                Return If(FullName.Contains(IO.Path.DirectorySeparatorChar) OrElse FullName.Contains("\"), IO.Path.GetDirectoryName(FullName), "")
            End Get
        End Property
        Public Property Saved As MsoTriState = MsoTriState.msoFalse
        Public ReadOnly Property Slides As Slides
        Public ReadOnly Property PageSetup As New PageSetup Implements _Presentation.PageSetup
        Public ReadOnly Property Tags As New Tags
        Public ReadOnly Property SlideShowSettings As SlideShowSettings
        Public ReadOnly Property Application As Application
            Get
                Return oApp
            End Get
        End Property

        Public ReadOnly Property SlideShowWindow As SlideShowWindow
            Get
                Dim oWindow As SlideShowWindow = oApp.SlideShowWindows.Items.FirstOrDefault(Function(w) w.Presentation Is Me)
                If oWindow Is Nothing Then Throw New InvalidOperationException("The presentation isn't in a slide show.")
                Return oWindow
            End Get
        End Property

        Public ReadOnly Property Windows As DocumentWindows
            Get
                Dim oList As New DocumentWindows
                oList.Items.AddRange(oApp.Windows.Items.Where(Function(w) w.Presentation Is Me))
                Return oList
            End Get
        End Property

        ''' <summary>Writes the presentation to a file (PresentationFile) that Presentations.Open reads back.</summary>
        Public Sub SaveCopyAs(ByVal FileName As String, Optional ByVal FileFormat As PpSaveAsFileType = PpSaveAsFileType.ppSaveAsDefault, Optional ByVal EmbedTrueTypeFonts As MsoTriState = MsoTriState.msoTriStateMixed)
            ' FileFormat and EmbedTrueTypeFonts are ignored. The file is always written by
            ' PresentationFile, whatever format is asked for, whereas PowerPoint writes the
            ' requested format.
            PresentationFile.Save(Me, FileName)
        End Sub

        ''' <summary>The user saves: PresentationBeforeSave, the file (where the presentation has one) and PresentationSave.</summary>
        Public Sub Save()
            oApp.OnSave(Me, Sub()
                                If Path <> "" Then PresentationFile.Save(Me, FullName)
                                Saved = MsoTriState.msoTrue
                            End Sub)
        End Sub

        Public Sub Close()
            oApp.OnPresentationClose(Me)
            If oApp.SlideShowWindows.Items.Any(Function(w) w.Presentation Is Me) Then SlideShowWindow.View.Exit()
            oApp.CloseWindowsOf(Me)
            oOwner.Items.Remove(Me)
            oApp.OnPresentationCloseFinal(Me)
        End Sub
    End Class

    Public Class SlideShowSettings
        Private ReadOnly oPres As Presentation
        Friend Sub New(ByVal oPresentation As Presentation)
            oPres = oPresentation
        End Sub

        ''' <summary>Starts the slide show on the first slide: SlideShowBegin, then SlideShowNextSlide.</summary>
        Public Function Run() As SlideShowWindow
            ' Always starts at slide 1 of the whole presentation, unlike PowerPoint's Run, which
            ' follows the settings' starting slide and range.
            Dim oWindow As New SlideShowWindow(oPres)
            oPres.oApp.SlideShowWindows.Items.Add(oWindow)
            oWindow.View.oSlide = oPres.Slides(1)
            oPres.oApp.OnSlideShowBegin(oWindow)
            oPres.oApp.OnSlideShowNextSlide(oWindow)
            Return oWindow
        End Function
    End Class

    Public Class Master
        Public Property Width As Single = 720
        Public Property Height As Single = 540
    End Class

    Public Class RGBColor
        Public Property RGB As Integer
    End Class

    Public Class ColorScheme
        Private ReadOnly oColors As New Dictionary(Of PpColorSchemeIndex, RGBColor)
        Public Function Colors(ByVal SchemeColor As PpColorSchemeIndex) As RGBColor
            If Not oColors.ContainsKey(SchemeColor) Then
                Dim oDefaults As Integer() = {0, &HFFFFFF, 0, &H808080, 0, &HFFCC99, &HCC9933, &H99CC, &H669900}
                oColors(SchemeColor) = New RGBColor With {.RGB = If(SchemeColor >= 0 AndAlso SchemeColor < oDefaults.Length, oDefaults(SchemeColor), 0)}
            End If
            Return oColors(SchemeColor)
        End Function
    End Class

    Public Class Slides
        Inherits StandInCollection(Of Slide)
        Private ReadOnly oPres As Presentation

        Friend Sub New(ByVal oPresentation As Presentation)
            oPres = oPresentation
        End Sub

        Public Function Add(ByVal Index As Integer, ByVal Layout As PpSlideLayout) As Slide
            Dim oSlide As New Slide(oPres, Layout)
            Insert(Index, oSlide)
            oPres.oApp.OnPresentationNewSlide(oSlide)
            Return oSlide
        End Function

        Friend Sub Insert(ByVal iIndex As Integer, ByVal oSlide As Slide)
            ' An Index outside 1 to Count + 1 is clamped here. For example, Add(99, ...) on a
            ' three-slide presentation puts the slide fourth, where PowerPoint raises an error.
            Items.Insert(Math.Max(0, Math.Min(iIndex - 1, Items.Count)), oSlide)
            oPres.Saved = MsoTriState.msoFalse
        End Sub

        ''' <summary>Inserts the slide last copied with Slide.Copy at Index (-1: at the end).</summary>
        Public Function Paste(Optional ByVal Index As Integer = -1) As SlideRange
            Dim oSource As Slide = TryCast(oPres.oApp.oClipboard, Slide)
            If oSource Is Nothing Then Throw New InvalidOperationException("The clipboard holds no slide.")
            Dim oSlide As Slide = oSource.Clone(oPres)
            Insert(If(Index < 1, Items.Count + 1, Index), oSlide)
            Return New SlideRange({oSlide})
        End Function

        Public Function FindBySlideID(ByVal SlideID As Integer) As Slide
            Return Items.FirstOrDefault(Function(s) s.SlideID = SlideID)
        End Function
    End Class

    Public Class SlideRange
        Inherits StandInCollection(Of Slide)

        Friend Sub New(ByVal oSlides As IEnumerable(Of Slide))
            Items.AddRange(oSlides)
        End Sub

        Public ReadOnly Property Shapes As Shapes
            Get
                Return Items(0).Shapes
            End Get
        End Property

        Public ReadOnly Property SlideIndex As Integer
            Get
                Return Items(0).SlideIndex
            End Get
        End Property

        Public ReadOnly Property Tags As Tags
            Get
                Return Items(0).Tags
            End Get
        End Property
    End Class

    Public Class Slide
        Friend ReadOnly oPres As Presentation
        Private iNextShapeId As Integer = 1
        Private oNotes As SlideRange

        Friend Sub New(ByVal oPresentation As Presentation, ByVal eLayout As PpSlideLayout, Optional ByVal bPlaceholders As Boolean = True)
            oPres = oPresentation
            SlideID = oPresentation.iNextSlideId
            oPresentation.iNextSlideId += 1
            Shapes = New Shapes(Me)
            TimeLine = New TimeLine(Me)
            Layout = eLayout
            If Not bPlaceholders Then Exit Sub
            Select Case eLayout
                Case PpSlideLayout.ppLayoutTitle
                    Shapes.AddPlaceholder(PpPlaceholderType.ppPlaceholderCenterTitle)
                    Shapes.AddPlaceholder(PpPlaceholderType.ppPlaceholderSubtitle)
                Case PpSlideLayout.ppLayoutText
                    Shapes.AddPlaceholder(PpPlaceholderType.ppPlaceholderTitle)
                    Shapes.AddPlaceholder(PpPlaceholderType.ppPlaceholderBody)
                Case PpSlideLayout.ppLayoutObject
                    Shapes.AddPlaceholder(PpPlaceholderType.ppPlaceholderTitle)
                    Shapes.AddPlaceholder(PpPlaceholderType.ppPlaceholderObject)
                Case PpSlideLayout.ppLayoutTitleOnly
                    Shapes.AddPlaceholder(PpPlaceholderType.ppPlaceholderTitle)
            End Select
        End Sub

        Friend Function NextShapeId() As Integer
            iNextShapeId += 1
            Return iNextShapeId
        End Function

        Friend ReadOnly Property Application As Application
            Get
                Return oPres.oApp
            End Get
        End Property

        Friend ReadOnly Property Presentation As Presentation
            Get
                Return oPres
            End Get
        End Property

        Public ReadOnly Property SlideID As Integer
        Public Property Name As String = ""
        Public Property Layout As PpSlideLayout
        Public ReadOnly Property Shapes As Shapes
        Public ReadOnly Property Tags As New Tags
        Public ReadOnly Property TimeLine As TimeLine
        Public ReadOnly Property ColorScheme As New ColorScheme
        Public ReadOnly Property Master As New Master

        ''' <summary>The presentation.</summary>
        Public ReadOnly Property Parent As Object
            Get
                Return oPres
            End Get
        End Property

        ''' <summary>1-based place in the presentation; 0 once deleted.</summary>
        Public ReadOnly Property SlideIndex As Integer
            Get
                Return oPres.Slides.Items.IndexOf(Me) + 1
            End Get
        End Property

        Public ReadOnly Property SlideNumber As Integer
            Get
                Return SlideIndex
            End Get
        End Property

        ''' <summary>The notes page: one slide with the notes body placeholder.</summary>
        Public ReadOnly Property NotesPage As SlideRange
            Get
                If oNotes Is Nothing Then
                    ' Only the notes body placeholder is made here. A PowerPoint notes page also
                    ' holds a placeholder for the slide image.
                    Dim oPage As New Slide(oPres, PpSlideLayout.ppLayoutBlank, False)
                    oPage.Shapes.AddPlaceholder(PpPlaceholderType.ppPlaceholderBody)
                    oNotes = New SlideRange({oPage})
                End If
                Return oNotes
            End Get
        End Property

        Public Sub [Select]()
            oPres.oApp.SelectSlides({Me})
        End Sub

        Public Sub Copy()
            ' Keeps a reference to this slide in the application, not a copy on the system
            ' clipboard. A later Slides.Paste therefore clones the slide as it is at paste time,
            ' with any edits made after Copy, and nothing outside this stub sees the copy.
            oPres.oApp.oClipboard = Me
        End Sub

        Public Sub Delete()
            oPres.Slides.Items.Remove(Me)
            oPres.Saved = MsoTriState.msoFalse
        End Sub

        Friend Function Clone(ByVal oTarget As Presentation) As Slide
            Dim oCopy As New Slide(oTarget, Layout, False) With {.Name = Name}
            oCopy.Tags.CopyFrom(Tags)
            For Each oShape As Shape In Shapes.Items
                Dim oShapeCopy As Shape = oShape.Clone(oCopy)
                oCopy.Shapes.AddNew(oShapeCopy)
                For Each oEffect As Effect In TimeLine.MainSequence.Items.Where(Function(e) e.Shape Is oShape)
                    oCopy.TimeLine.MainSequence.AddEffect(oShapeCopy, oEffect.EffectType, , oEffect.Timing.TriggerType)
                Next
            Next
            Return oCopy
        End Function

        Friend Shared Function PlaceholderBox(ByVal eType As PpPlaceholderType) As Single()
            Select Case eType
                Case PpPlaceholderType.ppPlaceholderTitle, PpPlaceholderType.ppPlaceholderVerticalTitle : Return {36, 21.6F, 648, 90}
                Case PpPlaceholderType.ppPlaceholderCenterTitle : Return {54, 167.75F, 612, 115.75F}
                Case PpPlaceholderType.ppPlaceholderSubtitle : Return {108, 306, 504, 138}
                Case Else : Return {36, 126, 648, 356.4F}
            End Select
        End Function

        Friend Shared Function PlaceholderName(ByVal eType As PpPlaceholderType) As String
            Select Case eType
                Case PpPlaceholderType.ppPlaceholderTitle, PpPlaceholderType.ppPlaceholderCenterTitle, PpPlaceholderType.ppPlaceholderVerticalTitle : Return "Title"
                Case PpPlaceholderType.ppPlaceholderSubtitle : Return "Subtitle"
                Case PpPlaceholderType.ppPlaceholderObject : Return "Content Placeholder"
                Case Else : Return "Text Placeholder"
            End Select
        End Function

        ''' <summary>Titles are large and centred; body text has bullets.</summary>
        Friend Shared Sub FormatPlaceholderText(ByVal oShape As Shape)
            Dim oFont As Font = oShape.TextFrame.TextRange.Font
            Select Case oShape.PlaceholderFormat.Type
                Case PpPlaceholderType.ppPlaceholderTitle, PpPlaceholderType.ppPlaceholderCenterTitle, PpPlaceholderType.ppPlaceholderVerticalTitle
                    oFont.Size = 44
                    oShape.TextFrame.TextRange.ParagraphFormat.Alignment = PpParagraphAlignment.ppAlignCenter
                Case PpPlaceholderType.ppPlaceholderSubtitle
                    oFont.Size = 32
                    oShape.TextFrame.TextRange.ParagraphFormat.Alignment = PpParagraphAlignment.ppAlignCenter
                Case Else
                    oFont.Size = 32
                    oShape.TextFrame.TextRange.ParagraphFormat.Bullet.Type = PpBulletType.ppBulletUnnumbered
            End Select
        End Sub
    End Class

#Region "Windows and selection"
    Public Class DocumentWindows
        Inherits StandInCollection(Of DocumentWindow)
    End Class

    Public Class Pane
        Private ReadOnly oWindow As DocumentWindow
        Friend Sub New(ByVal oOwner As DocumentWindow)
            oWindow = oOwner
        End Sub
        Public Sub Activate()
            oWindow.Activate()
        End Sub
    End Class

    Public Class View
        Friend oSlide As Slide
        Private ReadOnly oPres As Presentation
        Friend Sub New(ByVal oPresentation As Presentation)
            oPres = oPresentation
        End Sub
        ''' <summary>The slide shown in the window; Nothing when the presentation has none.</summary>
        Public ReadOnly Property Slide As Object
            Get
                If oSlide Is Nothing OrElse oSlide.SlideIndex = 0 Then oSlide = If(oPres.Slides.Count > 0, oPres.Slides(1), Nothing)
                Return oSlide
            End Get
        End Property
        Public Sub GotoSlide(ByVal Index As Integer)
            oSlide = oPres.Slides(Index)
        End Sub
    End Class

    Public Class DocumentWindow
        Private ReadOnly oApp As Application
        Private ReadOnly oPanes As New List(Of Pane)

        Friend Sub New(ByVal oApplication As Application, ByVal oPres As Presentation)
            oApp = oApplication
            Presentation = oPres
            View = New View(oPres)
            Selection = New Selection
            For i As Integer = 1 To 3
                oPanes.Add(New Pane(Me))
            Next
        End Sub

        Public ReadOnly Property Presentation As Presentation
        Public ReadOnly Property View As View
        Public ReadOnly Property Selection As Selection
        Public Function Panes(ByVal Index As Integer) As Pane
            Return oPanes(Index - 1)
        End Function
        Public Sub Activate()
            oApp.ActivateWindow(Me)
        End Sub
    End Class

    Public Class Selection
        Friend oSlides As New List(Of Slide)
        Private ReadOnly oShapes As New List(Of Shape)
        Private oText As TextRange

        Public ReadOnly Property Type As PpSelectionType = PpSelectionType.ppSelectionNone

        Friend Sub SetSlides(ByVal oList As List(Of Slide))
            oSlides = oList
            oShapes.Clear()
            oText = Nothing
            _Type = PpSelectionType.ppSelectionSlides
        End Sub

        Friend Sub SetShapes(ByVal oSlide As Slide, ByVal oList As IEnumerable(Of Shape), ByVal bReplace As Boolean)
            If bReplace OrElse oSlides.Count <> 1 OrElse oSlides(0) IsNot oSlide Then oShapes.Clear()
            oSlides = New List(Of Slide) From {oSlide}
            oShapes.AddRange(oList.Where(Function(s) Not oShapes.Contains(s)))
            oText = Nothing
            _Type = PpSelectionType.ppSelectionShapes
        End Sub

        Friend Sub SetText(ByVal oShape As Shape, ByVal oRange As TextRange)
            oSlides = New List(Of Slide) From {oShape.oSlide}
            oShapes.Clear()
            oShapes.Add(oShape)
            oText = oRange
            _Type = PpSelectionType.ppSelectionText
        End Sub

        Public ReadOnly Property SlideRange As SlideRange
            Get
                Return New SlideRange(oSlides.Where(Function(s) s.SlideIndex > 0))
            End Get
        End Property

        Public ReadOnly Property ShapeRange As ShapeRange
            Get
                If Type = PpSelectionType.ppSelectionNone OrElse Type = PpSelectionType.ppSelectionSlides Then Throw New InvalidOperationException("Nothing appropriate is currently selected.")
                Return New ShapeRange(oShapes)
            End Get
        End Property

        Public ReadOnly Property TextRange As TextRange
            Get
                If oText Is Nothing Then Throw New InvalidOperationException("No text is selected.")
                Return oText
            End Get
        End Property

        Public Sub Unselect()
            oShapes.Clear()
            oText = Nothing
            _Type = If(oSlides.Count > 0, PpSelectionType.ppSelectionSlides, PpSelectionType.ppSelectionNone)
        End Sub
    End Class
#End Region

#Region "Slide show"
    Public Class SlideShowWindows
        Inherits StandInCollection(Of SlideShowWindow)
    End Class

    Public Class SlideShowWindow
        Friend Sub New(ByVal oPres As Presentation)
            Presentation = oPres
            View = New SlideShowView(Me)
        End Sub
        Public ReadOnly Property Presentation As Presentation
        Public ReadOnly Property View As SlideShowView
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single = 1024
        Public Property Height As Single = 768
        Public Property Active As MsoTriState = MsoTriState.msoTrue
        Public Sub Activate()
            Active = MsoTriState.msoTrue
        End Sub
    End Class

    ''' <summary>
    ''' The running show. A click (Next) plays the slide's next on-click animation (SlideShowNextClick, SlideShowOnNext,
    ''' SlideShowNextBuild), or moves to the next slide (SlideShowNextSlide); after the last slide the show is done,
    ''' and the next click ends it (SlideShowEnd).
    ''' </summary>
    Public Class SlideShowView
        Private ReadOnly oWindow As SlideShowWindow
        Friend oSlide As Slide
        Private iClick As Integer

        Friend Sub New(ByVal oOwner As SlideShowWindow)
            oWindow = oOwner
        End Sub

        Public Property State As PpSlideShowState = PpSlideShowState.ppSlideShowRunning

        Public ReadOnly Property Slide As Slide
            Get
                Return oSlide
            End Get
        End Property

        Private ReadOnly Property App As Application
            Get
                Return oWindow.Presentation.oApp
            End Get
        End Property

        Public Function GetClickIndex() As Integer
            Return iClick
        End Function

        Public Function GetClickCount() As Integer
            Return oSlide.TimeLine.MainSequence.ClickEffects().Count
        End Function

        Public Sub GotoClick(ByVal Index As Integer)
            iClick = Math.Max(0, Math.Min(Index, GetClickCount()))
        End Sub

        Public Sub GotoSlide(ByVal Index As Integer, Optional ByVal ResetSlide As MsoTriState = MsoTriState.msoTrue)
            ' ResetSlide is ignored: the click index always restarts at 0. With msoFalse,
            ' PowerPoint would instead resume the slide's animations where they were left.
            oSlide = oWindow.Presentation.Slides(Index)
            iClick = 0
            State = PpSlideShowState.ppSlideShowRunning
            App.OnSlideShowNextSlide(oWindow)
        End Sub

        Public Sub [Next]()
            If State = PpSlideShowState.ppSlideShowDone Then
                [Exit]()
            ElseIf iClick < GetClickCount() Then
                iClick += 1
                App.OnSlideShowNextClick(oWindow, oSlide.TimeLine.MainSequence.ClickEffects()(iClick - 1))
            ElseIf oSlide.SlideIndex < oWindow.Presentation.Slides.Count Then
                GotoSlide(oSlide.SlideIndex + 1)
            Else
                State = PpSlideShowState.ppSlideShowDone
            End If
        End Sub

        Public Sub Previous()
            If iClick > 0 Then
                iClick -= 1
                App.OnSlideShowOnPrevious(oWindow)
            ElseIf oSlide.SlideIndex > 1 Then
                GotoSlide(oSlide.SlideIndex - 1)
                iClick = GetClickCount()
            End If
        End Sub

        ''' <summary>Ends the show: SlideShowEnd, and the window goes.</summary>
        Public Sub [Exit]()
            State = PpSlideShowState.ppSlideShowDone
            App.OnSlideShowEnd(oWindow)
        End Sub
    End Class
#End Region

End Namespace
