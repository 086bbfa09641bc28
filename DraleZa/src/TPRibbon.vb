' Builds the ribbon markup for the add-in as one string: a single custom tab with five groups
' (Content, Participants, Polling, Sessions and a group labelled Software) holding buttons, menus,
' nested submenus, boxes and two dynamic drop-downs. The whole tree is assembled in memory with
' XmlDocument, each element attached to its parent in the order it should appear on screen, then
' serialized once at the end. No state survives between calls, so each call rebuilds the same
' document. The markup holds no behaviour of its own, only callback names that Office looks up by
' name when it draws controls or handles clicks.
Imports System
Imports System.Reflection
Imports System.IO
Imports System.Xml
Imports Microsoft.Office.Core
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

Imports System.Windows.Forms

''' <summary>
''' The module holds one function and no fields, so there is nothing to initialise and no required
''' order of calls. Every literal the ribbon needs lives inside that function.
''' </summary>
Module TPRibbon

    ''' <summary>
    ''' Returns the complete customUI markup as text. Ids, labels, callback names and nesting are
    ''' all fixed literals, so the result is the same on every call. Adding a control means creating
    ''' an element, setting its attributes and appending it to the right parent before the
    ''' serialization at the bottom. Office does not load ribbon markup in which two controls share
    ''' an id, so any new id must differ from every id already used in this function, not only from
    ''' its siblings.
    ''' </summary>
    Public Function CreateRibbonXML() As String
        ' Every element below is created through this document, so all of them belong to it and
        ' can be appended to one another. XmlNode.AppendChild throws if the node comes from a
        ' different XmlDocument, so new elements must also be made with XMLDoc.CreateElement. No
        ' XML declaration node is ever added, so the serialized text starts directly with the
        ' customUI element.
        Dim XMLDoc As New XmlDocument
        ' The customUI element is the root Office expects for ribbon markup. It is built first but
        ' attached to the document only at the very end. That works because children can be
        ' appended to an element before the element itself is placed in the document.
        Dim rootNode As XmlElement = XMLDoc.CreateElement("customUI")
        ' Sets the default namespace to the customUI schema namespace, which Office uses to
        ' recognise the element and attribute names below as ribbon markup rather than arbitrary
        ' XML.
        rootNode.SetAttribute("xmlns", "http://schemas.microsoft.com/office/2006/01/customui")
        ' Names the callback Office invokes once after the ribbon loads, passing the ribbon
        ' object. Office caches the results of getImage, getVisible, getEnabled and the drop-down
        ' callbacks, and only asks again after that ribbon object invalidates the controls, so any
        ' later change in icons, visibility or enabled state depends on that object being kept.
        rootNode.SetAttribute("onLoad", "OnLoad")

        Dim ribbonNode As XmlElement = XMLDoc.CreateElement("ribbon")
        ' With startFromScratch set to false the built-in PowerPoint tabs stay in place and the
        ' custom tab is added beside them; a value of true would hide the standard ribbon tabs.
        ribbonNode.SetAttribute("startFromScratch", "false")
        rootNode.AppendChild(ribbonNode)

        ' The tabs collection holds exactly one tab here, the one defined next.
        Dim tabsNode As XmlElement = XMLDoc.CreateElement("tabs")
        ribbonNode.AppendChild(tabsNode)

        Dim DraleZaTabNode As XmlElement
        DraleZaTabNode = XMLDoc.CreateElement("tab")
        ' The tab's visibility is a fixed attribute rather than a callback, so the tab itself is
        ' always present. What shows on it is decided by the getVisible callbacks on its groups
        ' and controls.
        DraleZaTabNode.SetAttribute("id", "DraleZa.Tab")
        DraleZaTabNode.SetAttribute("label", "DraleZa")
        DraleZaTabNode.SetAttribute("visible", "1")
        tabsNode.AppendChild(DraleZaTabNode)

        ' These four variables are reused for many elements. Reassigning one does not lose the
        ' element it held, because that element was already appended to its parent. What matters
        ' is which element a variable points to at the moment AppendChild is called, since that
        ' decides where the next control appears; appending to the wrong variable silently moves a
        ' button into a different menu.
        Dim ContentGroupNode As XmlElement
        Dim ContentGroupButtonNode As XmlElement
        Dim ContentMenuNode As XmlElement
        Dim ContentSubMenuNode As XmlElement

        ' First of five groups; the order of AppendChild calls on the tab node gives the on-screen
        ' order Content, Participants, Polling, Sessions, Software. A group whose getVisible
        ' callback returns false hides every control inside it, whatever the controls' own
        ' callbacks return.
        ContentGroupNode = XMLDoc.CreateElement("group")
        ContentGroupNode.SetAttribute("id", "Content.Group")
        ContentGroupNode.SetAttribute("label", "Content")
        ContentGroupNode.SetAttribute("getVisible", "callbackGetVisible")
        DraleZaTabNode.AppendChild(ContentGroupNode)

        ' Top-level New menu. Its children, in order: eight question-type buttons, the Ice Breaker
        ' submenu with two buttons, and the Moment To Moment button, ten entries in all.
        ContentMenuNode = XMLDoc.CreateElement("menu")
        ContentMenuNode.SetAttribute("id", "NewContent")
        ContentMenuNode.SetAttribute("label", "New")
        ContentMenuNode.SetAttribute("description", "Description")
        ' The screentip is the bold title of the hover tooltip and the supertip is the longer text
        ' beneath it. The large menus in the Content group carry both, while every button placed
        ' inside a menu in this markup carries only a screentip.
        ContentMenuNode.SetAttribute("screentip", "Insert New Question")
        ContentMenuNode.SetAttribute("supertip", "Insert new interactive questions to the PowerPoint slide deck.")
        ' A large control shows a big icon with the label underneath. The Tools menu further down
        ' uses normal size and renders as a small icon beside its label, so it can share a column
        ' with other normal-size controls.
        ContentMenuNode.SetAttribute("size", "large")
        ' Every button and menu in this markup names the same getImage and getVisible callbacks.
        ' The control Office passes to them carries this element's id, which is the only thing
        ' that tells the controls apart inside those callbacks, so renaming an id changes the
        ' value those callbacks receive.
        ContentMenuNode.SetAttribute("getImage", "callbackGetImage")
        ContentMenuNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentGroupNode.AppendChild(ContentMenuNode)

        ' Each question button follows the same pattern: a unique id, a label, a screentip, and an
        ' onAction name that Office calls with the clicked control. The onAction string must match
        ' a public callback method name exactly, including case, or Office finds no handler to run
        ' when the button is clicked.
        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "MultipleChoice")
        ContentGroupButtonNode.SetAttribute("label", "Multiple Choice")
        ContentGroupButtonNode.SetAttribute("screentip", "Multiple Choice")
        ContentGroupButtonNode.SetAttribute("onAction", "controlMultipleChoice")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ' Appending to ContentMenuNode places the button inside the New menu rather than directly
        ' on the group; the same holds for the next seven question buttons.
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "ShortAnswer")
        ContentGroupButtonNode.SetAttribute("label", "Short Answer")
        ContentGroupButtonNode.SetAttribute("screentip", "Short Answer")
        ContentGroupButtonNode.SetAttribute("onAction", "controlShortAnswer")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "NumericResponse")
        ContentGroupButtonNode.SetAttribute("label", "Numeric Response")
        ContentGroupButtonNode.SetAttribute("screentip", "Numeric Response")
        ContentGroupButtonNode.SetAttribute("onAction", "controlNumericResponse")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        'Add true/false slide type.
        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "TrueFalse")
        ContentGroupButtonNode.SetAttribute("label", "True/False")
        ContentGroupButtonNode.SetAttribute("screentip", "True/False")
        ContentGroupButtonNode.SetAttribute("onAction", "controlTrueFalse")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Essay")
        ContentGroupButtonNode.SetAttribute("label", "Essay")
        ContentGroupButtonNode.SetAttribute("screentip", "Essay")
        ContentGroupButtonNode.SetAttribute("onAction", "controlEssay")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "DemographicAssignment")
        ContentGroupButtonNode.SetAttribute("label", "Demographic Assignment")
        ContentGroupButtonNode.SetAttribute("screentip", "Demographic Assignment")
        ContentGroupButtonNode.SetAttribute("onAction", "controlDemographicAssignment")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        'Add priority ranking slide type.
        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "PriorityRanking")
        ContentGroupButtonNode.SetAttribute("label", "Priority Ranking")
        ContentGroupButtonNode.SetAttribute("screentip", "Priority Ranking")
        ContentGroupButtonNode.SetAttribute("onAction", "controlPriorityRanking")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        'Add Likert slide type.
        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Likert")
        ContentGroupButtonNode.SetAttribute("label", "Likert")
        ContentGroupButtonNode.SetAttribute("screentip", "Likert")
        ContentGroupButtonNode.SetAttribute("onAction", "controlLikert")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        ' A menu appended inside a menu becomes a submenu that opens to the side. Submenus in this
        ' markup carry only an id, a label, an image callback and a visibility callback, with no
        ' screentip and no size.
        ContentSubMenuNode = XMLDoc.CreateElement("menu")
        ContentSubMenuNode.SetAttribute("id", "IceBreaker")
        ContentSubMenuNode.SetAttribute("label", "Ice Breaker")
        ContentSubMenuNode.SetAttribute("getImage", "callbackGetImage")
        ContentSubMenuNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentSubMenuNode)

        ' Analogy and Word Scramble go into the Ice Breaker submenu because ContentSubMenuNode
        ' currently points at it.
        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Analogy")
        ContentGroupButtonNode.SetAttribute("label", "Analogy")
        ContentGroupButtonNode.SetAttribute("screentip", "Analogy")
        ContentGroupButtonNode.SetAttribute("onAction", "controlAnalogy")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "WordScramble")
        ContentGroupButtonNode.SetAttribute("label", "Word Scramble")
        ContentGroupButtonNode.SetAttribute("screentip", "Word Scramble")
        ContentGroupButtonNode.SetAttribute("onAction", "controlWordScramble")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ' Moment To Moment is appended to ContentMenuNode, not ContentSubMenuNode, so it appears
        ' as the last entry of the New menu after the Ice Breaker submenu rather than inside it.
        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "M2M")
        ContentGroupButtonNode.SetAttribute("label", "Moment To Moment")
        ContentGroupButtonNode.SetAttribute("screentip", "Moment To Moment")
        ContentGroupButtonNode.SetAttribute("onAction", "controlM2M")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        ' ContentMenuNode now switches to the Objects menu, and everything appended to it until
        ' the next reassignment lands in Objects. The New menu is already attached to the group,
        ' so it is unaffected. Objects ends up with six submenus (Correct Answer Indicator,
        ' Charts, Animated Charts, Countdown, Grids, Prompt), then the Response Counter button,
        ' then the Stats submenu.
        ContentMenuNode = XMLDoc.CreateElement("menu")
        ContentMenuNode.SetAttribute("id", "Objects")
        ContentMenuNode.SetAttribute("label", "Objects")
        ContentMenuNode.SetAttribute("screentip", "Insert Object")
        ContentMenuNode.SetAttribute("supertip", "Insert objects to the interactive questions to enhance the polling experience.")
        ContentMenuNode.SetAttribute("size", "large")
        ContentMenuNode.SetAttribute("getImage", "callbackGetImage")
        ContentMenuNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentGroupNode.AppendChild(ContentMenuNode)

        ' Correct Answer Indicator submenu, receiving seven buttons: Rectangle, Checkmark, Smiley,
        ' Star, Arrow, BlinkingRectangle and Custom.
        ContentSubMenuNode = XMLDoc.CreateElement("menu")
        ContentSubMenuNode.SetAttribute("id", "CAI")
        ContentSubMenuNode.SetAttribute("label", "Correct Answer Indicator")
        ContentSubMenuNode.SetAttribute("getImage", "callbackGetImage")
        ContentSubMenuNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentSubMenuNode)

        ' Ids such as Rectangle or Star must be unique across the whole document, not just within
        ' this submenu, because the id attribute is checked document-wide by Office.
        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Rectangle")
        ContentGroupButtonNode.SetAttribute("label", "Rectangle")
        ContentGroupButtonNode.SetAttribute("screentip", "Rectangle")
        ContentGroupButtonNode.SetAttribute("onAction", "controlRectangle")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Checkmark")
        ContentGroupButtonNode.SetAttribute("label", "Checkmark")
        ContentGroupButtonNode.SetAttribute("screentip", "Checkmark")
        ContentGroupButtonNode.SetAttribute("onAction", "controlCheckmark")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Smiley")
        ContentGroupButtonNode.SetAttribute("label", "Smiley")
        ContentGroupButtonNode.SetAttribute("screentip", "Smiley")
        ContentGroupButtonNode.SetAttribute("onAction", "controlSmiley")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Star")
        ContentGroupButtonNode.SetAttribute("label", "Star")
        ContentGroupButtonNode.SetAttribute("screentip", "Star")
        ContentGroupButtonNode.SetAttribute("onAction", "controlStar")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Arrow")
        ContentGroupButtonNode.SetAttribute("label", "Arrow")
        ContentGroupButtonNode.SetAttribute("screentip", "Arrow")
        ContentGroupButtonNode.SetAttribute("onAction", "controlArrow")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "BlinkingRectangle")
        ContentGroupButtonNode.SetAttribute("label", "BlinkingRectangle")
        ContentGroupButtonNode.SetAttribute("screentip", "BlinkingRectangle")
        ContentGroupButtonNode.SetAttribute("onAction", "controlBlinkingRectangle")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Custom")
        ContentGroupButtonNode.SetAttribute("label", "Custom")
        ContentGroupButtonNode.SetAttribute("screentip", "Custom")
        ContentGroupButtonNode.SetAttribute("onAction", "controlCustom")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ' Reassigning ContentSubMenuNode to Charts leaves the finished Correct Answer Indicator
        ' submenu attached to Objects. Charts receives seven buttons, from Vertical through
        ' ResponsesOnly.
        ContentSubMenuNode = XMLDoc.CreateElement("menu")
        ContentSubMenuNode.SetAttribute("id", "Charts")
        ContentSubMenuNode.SetAttribute("label", "Charts")
        ContentSubMenuNode.SetAttribute("getImage", "callbackGetImage")
        ContentSubMenuNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentSubMenuNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Vertical")
        ContentGroupButtonNode.SetAttribute("label", "Vertical")
        ContentGroupButtonNode.SetAttribute("screentip", "Vertical")
        ContentGroupButtonNode.SetAttribute("onAction", "controlVertical")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Horizontal")
        ContentGroupButtonNode.SetAttribute("label", "Horizontal")
        ContentGroupButtonNode.SetAttribute("screentip", "Horizontal")
        ContentGroupButtonNode.SetAttribute("onAction", "controlHorizontal")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ' The id Pie here and the later id ThreeDPieChart both carry the label 3D Pie. Labels may
        ' repeat; only ids must differ, so the two remain distinct controls with separate onAction
        ' names and separate ids passed to the image and visibility callbacks.
        ContentGroupButtonNode.SetAttribute("id", "Pie")
        ContentGroupButtonNode.SetAttribute("label", "3D Pie")
        ContentGroupButtonNode.SetAttribute("screentip", "3D Pie")
        ContentGroupButtonNode.SetAttribute("onAction", "controlPie")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        'Add MVP missing object.
        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "DistributedPie")
        ContentGroupButtonNode.SetAttribute("label", "Distributed Pie")
        ContentGroupButtonNode.SetAttribute("screentip", "Distributed Pie")
        ContentGroupButtonNode.SetAttribute("onAction", "controlDistributedPie")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Offset")
        ContentGroupButtonNode.SetAttribute("label", "Offset")
        ContentGroupButtonNode.SetAttribute("screentip", "Offset")
        ContentGroupButtonNode.SetAttribute("onAction", "controlOffset")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Doughnut")
        ContentGroupButtonNode.SetAttribute("label", "Doughnut")
        ContentGroupButtonNode.SetAttribute("screentip", "Doughnut")
        ContentGroupButtonNode.SetAttribute("onAction", "controlDoughnut")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "ResponsesOnly")
        ContentGroupButtonNode.SetAttribute("label", "ResponsesOnly")
        ContentGroupButtonNode.SetAttribute("screentip", "ResponsesOnly")
        ContentGroupButtonNode.SetAttribute("onAction", "controlResponsesOnly")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentSubMenuNode = XMLDoc.CreateElement("menu")
        ' Animated Charts submenu, receiving seven buttons: 3D and 2D column, 3D and 2D pie, 3D
        ' and 2D doughnut, and 2D bar.
        ContentSubMenuNode.SetAttribute("id", "AnimatedCharts")
        ContentSubMenuNode.SetAttribute("label", "Animated Charts")
        ContentSubMenuNode.SetAttribute("getImage", "callbackGetImage")
        ContentSubMenuNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentSubMenuNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ' Ribbon ids are XML ID values, which must begin with a letter or underscore, so an id
        ' such as 3DColumn would make the markup invalid. The digits appear only in the label and
        ' screentip; the id spells the number out.
        ContentGroupButtonNode.SetAttribute("id", "ThreeDColumnChart")
        ContentGroupButtonNode.SetAttribute("label", "3D Column")
        ContentGroupButtonNode.SetAttribute("screentip", "3D Column")
        ContentGroupButtonNode.SetAttribute("onAction", "controlThreeDColumnChart")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "TwoDColumnChart")
        ContentGroupButtonNode.SetAttribute("label", "2D Column")
        ContentGroupButtonNode.SetAttribute("screentip", "2D Column")
        ContentGroupButtonNode.SetAttribute("onAction", "controlTwoDColumnChart")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "ThreeDPieChart")
        ContentGroupButtonNode.SetAttribute("label", "3D Pie")
        ContentGroupButtonNode.SetAttribute("screentip", "3D Pie")
        ContentGroupButtonNode.SetAttribute("onAction", "controlThreeDPieChart")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "TwoDPieChart")
        ContentGroupButtonNode.SetAttribute("label", "2D Pie")
        ContentGroupButtonNode.SetAttribute("screentip", "2D Pie")
        ContentGroupButtonNode.SetAttribute("onAction", "controlTwoDPieChart")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "ThreeDDoughnutChart")
        ContentGroupButtonNode.SetAttribute("label", "3D Doughnut")
        ContentGroupButtonNode.SetAttribute("screentip", "3D Doughnut")
        ContentGroupButtonNode.SetAttribute("onAction", "controlThreeDDoughnutChart")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "TwoDDoughnutChart")
        ContentGroupButtonNode.SetAttribute("label", "2D Doughnut")
        ContentGroupButtonNode.SetAttribute("screentip", "2D Doughnut")
        ContentGroupButtonNode.SetAttribute("onAction", "controlTwoDDoughnutChart")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "TwoDBarChart")
        ContentGroupButtonNode.SetAttribute("label", "2D Bar")
        ContentGroupButtonNode.SetAttribute("screentip", "2D Bar")
        ContentGroupButtonNode.SetAttribute("onAction", "controlTwoDBarChart")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentSubMenuNode = XMLDoc.CreateElement("menu")
        ' Countdown submenu, receiving four buttons: Square, Letter, Clock and Gemstone.
        ContentSubMenuNode.SetAttribute("id", "Countdown")
        ContentSubMenuNode.SetAttribute("label", "Countdown")
        ContentSubMenuNode.SetAttribute("getImage", "callbackGetImage")
        ContentSubMenuNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentSubMenuNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Square")
        ContentGroupButtonNode.SetAttribute("label", "Square")
        ContentGroupButtonNode.SetAttribute("screentip", "Square")
        ContentGroupButtonNode.SetAttribute("onAction", "controlSquare")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Letter")
        ContentGroupButtonNode.SetAttribute("label", "Letter")
        ContentGroupButtonNode.SetAttribute("screentip", "Letter")
        ContentGroupButtonNode.SetAttribute("onAction", "controlLetter")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Clock")
        ContentGroupButtonNode.SetAttribute("label", "Clock")
        ContentGroupButtonNode.SetAttribute("screentip", "Clock")
        ContentGroupButtonNode.SetAttribute("onAction", "controlClock")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Gemstone")
        ContentGroupButtonNode.SetAttribute("label", "Gemstone")
        ContentGroupButtonNode.SetAttribute("screentip", "Gemstone")
        ContentGroupButtonNode.SetAttribute("onAction", "controlGemstone")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentSubMenuNode = XMLDoc.CreateElement("menu")
        ' Grids submenu, receiving three buttons: Table, Response and Nonresponse.
        ContentSubMenuNode.SetAttribute("id", "Grids")
        ContentSubMenuNode.SetAttribute("label", "Grids")
        ContentSubMenuNode.SetAttribute("getImage", "callbackGetImage")
        ContentSubMenuNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentSubMenuNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Table")
        ContentGroupButtonNode.SetAttribute("label", "Table")
        ContentGroupButtonNode.SetAttribute("screentip", "Table")
        ContentGroupButtonNode.SetAttribute("onAction", "controlTable")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Response")
        ContentGroupButtonNode.SetAttribute("label", "Response")
        ContentGroupButtonNode.SetAttribute("screentip", "Response")
        ContentGroupButtonNode.SetAttribute("onAction", "controlResponse")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Nonresponse")
        ContentGroupButtonNode.SetAttribute("label", "Non-Response")
        ContentGroupButtonNode.SetAttribute("screentip", "Non-Response")
        ContentGroupButtonNode.SetAttribute("onAction", "controlNonresponse")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentSubMenuNode = XMLDoc.CreateElement("menu")
        ' Prompt submenu, receiving four buttons: Bevel, Explosion, Speech and Marquis.
        ContentSubMenuNode.SetAttribute("id", "Prompt")
        ContentSubMenuNode.SetAttribute("label", "Prompt")
        ContentSubMenuNode.SetAttribute("getImage", "callbackGetImage")
        ContentSubMenuNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentSubMenuNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Bevel")
        ContentGroupButtonNode.SetAttribute("label", "Bevel")
        ContentGroupButtonNode.SetAttribute("screentip", "Bevel")
        ContentGroupButtonNode.SetAttribute("onAction", "controlBevel")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Explosion")
        ContentGroupButtonNode.SetAttribute("label", "Explosion")
        ContentGroupButtonNode.SetAttribute("screentip", "Explosion")
        ContentGroupButtonNode.SetAttribute("onAction", "controlExplosion")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        'Add speech bubble object
        ContentGroupButtonNode.SetAttribute("id", "Speech")
        ContentGroupButtonNode.SetAttribute("label", "Speech")
        ContentGroupButtonNode.SetAttribute("screentip", "Speech")
        ContentGroupButtonNode.SetAttribute("onAction", "controlSpeech")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        'Add marquis object
        ContentGroupButtonNode.SetAttribute("id", "Marquis")
        ContentGroupButtonNode.SetAttribute("label", "Marquis")
        ContentGroupButtonNode.SetAttribute("screentip", "Marquis")
        ContentGroupButtonNode.SetAttribute("onAction", "controlMarquis")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        'Response Counter
        ContentGroupButtonNode.SetAttribute("id", "ResponseCounter")
        ContentGroupButtonNode.SetAttribute("label", "Response Counter")
        ContentGroupButtonNode.SetAttribute("screentip", "Response Counter")
        ContentGroupButtonNode.SetAttribute("onAction", "controlResponseCounter")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ' Unlike the Prompt entries just above, this button is appended to ContentMenuNode, so it
        ' sits directly in the Objects menu between the Prompt and Stats submenus.
        ContentMenuNode.AppendChild(ContentGroupButtonNode)


        ' Stats submenu, the last entry of Objects, with Mean, Median, Variance and Standard
        ' Deviation buttons. Each has its own onAction name; nothing in the markup links one
        ' statistic to another.
        ContentSubMenuNode = XMLDoc.CreateElement("menu")
        ContentSubMenuNode.SetAttribute("id", "Stats")
        ContentSubMenuNode.SetAttribute("label", "Stats")
        ContentSubMenuNode.SetAttribute("getImage", "callbackGetImage")
        ContentSubMenuNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentSubMenuNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Mean")
        ContentGroupButtonNode.SetAttribute("label", "Mean")
        ContentGroupButtonNode.SetAttribute("screentip", "Mean")
        ContentGroupButtonNode.SetAttribute("onAction", "controlMean")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Median")
        ContentGroupButtonNode.SetAttribute("label", "Median")
        ContentGroupButtonNode.SetAttribute("screentip", "Median")
        ContentGroupButtonNode.SetAttribute("onAction", "controlMedian")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Variance")
        ContentGroupButtonNode.SetAttribute("label", "Variance")
        ContentGroupButtonNode.SetAttribute("screentip", "Variance")
        ContentGroupButtonNode.SetAttribute("onAction", "controlVariance")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "StandardDeviation")
        ContentGroupButtonNode.SetAttribute("label", "Standard Deviation")
        ContentGroupButtonNode.SetAttribute("screentip", "Standard Deviation")
        ContentGroupButtonNode.SetAttribute("onAction", "controlStandardDeviation")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentSubMenuNode.AppendChild(ContentGroupButtonNode)

        ' ContentMenuNode moves on to the Compete menu, the third large menu in the Content group.
        ' Its seven buttons are appended directly to it and it has no submenus.
        ContentMenuNode = XMLDoc.CreateElement("menu")
        ContentMenuNode.SetAttribute("id", "Compete")
        ContentMenuNode.SetAttribute("label", "Compete")
        ContentMenuNode.SetAttribute("screentip", "Insert Competition Slides")
        ContentMenuNode.SetAttribute("supertip", "Assign teams, allow point wagers, and display individual or team point accumulations.")
        ContentMenuNode.SetAttribute("size", "large")
        ContentMenuNode.SetAttribute("getImage", "callbackGetImage")
        ContentMenuNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentGroupNode.AppendChild(ContentMenuNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "TeamAssignment")
        ContentGroupButtonNode.SetAttribute("label", "Team Assignment")
        ContentGroupButtonNode.SetAttribute("screentip", "Team Assignment")
        ContentGroupButtonNode.SetAttribute("onAction", "controlTeamAssignment")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ' ContentMenuNode still points at Compete, so Team Assignment and the six buttons after it
        ' all become Compete entries in the order appended.
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "PartLeaderBoard")
        ContentGroupButtonNode.SetAttribute("label", "Participant Leader Board")
        ContentGroupButtonNode.SetAttribute("screentip", "Participant Leader Board")
        ContentGroupButtonNode.SetAttribute("onAction", "controlPartLeaderBoard")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "TeamLeaderBoard")
        ContentGroupButtonNode.SetAttribute("label", "Team Leader Board")
        ContentGroupButtonNode.SetAttribute("screentip", "Team Leader Board")
        ContentGroupButtonNode.SetAttribute("onAction", "controlTeamLeaderBoard")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "TeamMVPBoard")
        ContentGroupButtonNode.SetAttribute("label", "Team MVP Board")
        ContentGroupButtonNode.SetAttribute("screentip", "Team MVP Board")
        ContentGroupButtonNode.SetAttribute("onAction", "controlTeamMVPBoard")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "FastestResponders")
        ContentGroupButtonNode.SetAttribute("label", "Fastest Responders")
        ContentGroupButtonNode.SetAttribute("screentip", "Fastest Responders")
        ContentGroupButtonNode.SetAttribute("onAction", "controlFastestResponders")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "RacingBoard")
        ContentGroupButtonNode.SetAttribute("label", "Racing Leader Board")
        ContentGroupButtonNode.SetAttribute("screentip", "Racing Leader Board")
        ContentGroupButtonNode.SetAttribute("onAction", "controlRacingBoard")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Wager")
        ContentGroupButtonNode.SetAttribute("label", "Wager")
        ContentGroupButtonNode.SetAttribute("screentip", "Wager")
        ContentGroupButtonNode.SetAttribute("onAction", "controlWager")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        ' Import is appended straight to the group, not to a menu, so it renders as a standalone
        ' button between the Compete and Tools menus. It has no size attribute and so takes the
        ' default normal size, and it is the only button in the Content group carrying a supertip.
        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Import")
        ContentGroupButtonNode.SetAttribute("label", "Import")
        ContentGroupButtonNode.SetAttribute("screentip", "Import Question List")
        ContentGroupButtonNode.SetAttribute("supertip", "Create slides from a Question List from DraleZa's content creator.")
        ContentGroupButtonNode.SetAttribute("onAction", "controlImport")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentGroupNode.AppendChild(ContentGroupButtonNode)

        ' Tools is the last menu in the Content group, at normal size, holding six buttons from
        ' Comparative Links through Standards.
        ContentMenuNode = XMLDoc.CreateElement("menu")
        ContentMenuNode.SetAttribute("id", "Tools")
        ContentMenuNode.SetAttribute("label", "Tools")
        ContentMenuNode.SetAttribute("screentip", "Content Tools")
        ContentMenuNode.SetAttribute("supertip", "Enhance an interactive presentation with specialized authoring tools.")
        ContentMenuNode.SetAttribute("size", "normal")
        ContentMenuNode.SetAttribute("getImage", "callbackGetImage")
        ContentMenuNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentGroupNode.AppendChild(ContentMenuNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "ComparativeLinks")
        ContentGroupButtonNode.SetAttribute("label", "Comparative Links")
        ContentGroupButtonNode.SetAttribute("screentip", "Comparative Links")
        ContentGroupButtonNode.SetAttribute("onAction", "controlComparativeLinks")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        'Add Conditional Branching
        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ' The id and the onAction name are independent strings. The id is what the shared getImage
        ' and getVisible callbacks receive, while the onAction value names the click handler, so
        ' changing one leaves the other untouched.
        ContentGroupButtonNode.SetAttribute("id", "CondtionalBranching")
        ContentGroupButtonNode.SetAttribute("label", "Conditional Branching")
        ContentGroupButtonNode.SetAttribute("screentip", "Condtional Branching")
        ContentGroupButtonNode.SetAttribute("onAction", "controlConditionalBranching")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "ConvertToPicture")
        ContentGroupButtonNode.SetAttribute("label", "Convert to Picture")
        ContentGroupButtonNode.SetAttribute("screentip", "Convert to Picture")
        ContentGroupButtonNode.SetAttribute("onAction", "controlConvertToPicture")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "DemoCompare")
        ContentGroupButtonNode.SetAttribute("label", "Demographic Comparison")
        ContentGroupButtonNode.SetAttribute("screentip", "Demographic Comparison")
        ContentGroupButtonNode.SetAttribute("onAction", "controlDemoCompare")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        'Add ranking wizard button.
        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "RankingWizard")
        ContentGroupButtonNode.SetAttribute("label", "Ranking Wizard")
        ContentGroupButtonNode.SetAttribute("screentip", "Ranking Wizard")
        ContentGroupButtonNode.SetAttribute("onAction", "controlRankingWizard")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        ContentGroupButtonNode = XMLDoc.CreateElement("button")
        ContentGroupButtonNode.SetAttribute("id", "Standards")
        ContentGroupButtonNode.SetAttribute("label", "Standards")
        ContentGroupButtonNode.SetAttribute("screentip", "Standards")
        ContentGroupButtonNode.SetAttribute("onAction", "controlStandards")
        ContentGroupButtonNode.SetAttribute("getImage", "callbackGetImage")
        ContentGroupButtonNode.SetAttribute("getVisible", "callbackGetVisible")
        ContentMenuNode.AppendChild(ContentGroupButtonNode)

        ' *** Participants ***
        Dim ParticipantsGroupNode As XmlElement
        ' Participants group, built from three horizontal boxes: first the participant drop-down,
        ' then Load List and Real-Time Registration, then the Manage menu and Participant Monitor.
        ParticipantsGroupNode = XMLDoc.CreateElement("group")
        ParticipantsGroupNode.SetAttribute("id", "Participants.Group")
        ParticipantsGroupNode.SetAttribute("label", "Participants")
        ParticipantsGroupNode.SetAttribute("getVisible", "callbackGetVisible")
        DraleZaTabNode.AppendChild(ParticipantsGroupNode)

        Dim LoadBoxNode As XmlElement
        ' A box with horizontal style lays its children out side by side in one row, and the group
        ' stacks the three boxes one above another, so each box is one row of controls. The boxes
        ' have no callbacks of their own.
        LoadBoxNode = XMLDoc.CreateElement("box")
        LoadBoxNode.SetAttribute("id", "Box1")
        LoadBoxNode.SetAttribute("boxStyle", "horizontal")
        ParticipantsGroupNode.AppendChild(LoadBoxNode)

        Dim ParticipantListNode As XmlElement
        ' The drop-down has no static items; Office builds its list from callbacks. It calls
        ' getItemCount first, then getItemLabel and getItemID once per index from zero to the
        ' count minus one. For example, a count of 3 leads to label and id requests for indexes 0,
        ' 1 and 2, and a count of 0 leaves the list empty.
        ParticipantListNode = XMLDoc.CreateElement("dropDown")
        ParticipantListNode.SetAttribute("id", "ParticipantList")
        ParticipantListNode.SetAttribute("screentip", "Select Participant List")
        ParticipantListNode.SetAttribute("screentip", "Select a Participant List")
        ParticipantListNode.SetAttribute("supertip", "Track responses to specific participants by assigning devices.")
        ParticipantListNode.SetAttribute("getItemID", "GetParticipantItemID")
        ParticipantListNode.SetAttribute("getItemCount", "GetParticipantItemCount")
        ParticipantListNode.SetAttribute("getItemLabel", "GetParticipantItemLabel")
        ' getSelectedItemIndex tells Office which entry to show as chosen, and onAction is called
        ' with the picked item's id and index. Office caches all of these results, so a changed
        ' list or selection only appears after the control is invalidated through the ribbon
        ' object passed to OnLoad.
        ParticipantListNode.SetAttribute("getSelectedItemIndex", "GetParticipantSelectedItemIndex")
        ParticipantListNode.SetAttribute("onAction", "OnParticipantChange")
        ' sizeString fixes the drop-down width to the rendered width of this text instead of
        ' letting it follow the item labels; here that is the width of seventeen capital W
        ' characters.
        ParticipantListNode.SetAttribute("sizeString", "WWWWWWWWWWWWWWWWW")
        LoadBoxNode.AppendChild(ParticipantListNode)

        ' LoadBoxNode is reused for the second row. The first box is already attached to the
        ' group, so reassigning the variable does not disturb it.
        LoadBoxNode = XMLDoc.CreateElement("box")
        LoadBoxNode.SetAttribute("id", "Box2")
        LoadBoxNode.SetAttribute("boxStyle", "horizontal")
        ParticipantsGroupNode.AppendChild(LoadBoxNode)

        Dim LoadListNode As XmlElement
        ' Load List shares the second row with Real-Time Registration; neither sets a size, so
        ' both take the default normal size.
        LoadListNode = XMLDoc.CreateElement("button")
        LoadListNode.SetAttribute("id", "LoadList")
        LoadListNode.SetAttribute("label", "Load List ")
        LoadListNode.SetAttribute("screentip", "Load a Participant List")
        LoadListNode.SetAttribute("supertip", "Select a participant list that is not located in the default DraleZa folder.")
        LoadListNode.SetAttribute("onAction", "controlLoadList")
        LoadListNode.SetAttribute("getImage", "callbackGetImage")
        LoadListNode.SetAttribute("getVisible", "callbackGetVisible")
        LoadBoxNode.AppendChild(LoadListNode)

        Dim RTRNode As XmlElement
        RTRNode = XMLDoc.CreateElement("button")
        RTRNode.SetAttribute("id", "RTR")
        RTRNode.SetAttribute("label", "Real-Time Registration")
        RTRNode.SetAttribute("screentip", "Real-Time Registration Tool")
        RTRNode.SetAttribute("supertip", "Select a participant list and allow the participants to assign their device to their name at the press of a button.")
        RTRNode.SetAttribute("onAction", "controlRTR")
        RTRNode.SetAttribute("getImage", "callbackGetImage")
        ' Real-Time Registration is one of three controls with a getEnabled callback, alongside
        ' the polling source drop-down and the Reset menu. Office greys the button out while that
        ' callback returns false and asks again only after the control is invalidated.
        RTRNode.SetAttribute("getEnabled", "getEnabledRTR")
        RTRNode.SetAttribute("getVisible", "callbackGetVisible")
        LoadBoxNode.AppendChild(RTRNode)

        ' Third row of the Participants group, holding the Manage menu and the Participant Monitor
        ' button.
        LoadBoxNode = XMLDoc.CreateElement("box")
        LoadBoxNode.SetAttribute("id", "Box3")
        LoadBoxNode.SetAttribute("boxStyle", "horizontal")
        ParticipantsGroupNode.AppendChild(LoadBoxNode)

        Dim ManageMenuNode As XmlElement
        ' Manage is a menu placed inside a box. It has no size attribute, so it shows at normal
        ' size in the third row, and its only entries are Create New List and Edit Current List.
        ManageMenuNode = XMLDoc.CreateElement("menu")
        ManageMenuNode.SetAttribute("id", "Manage")
        ManageMenuNode.SetAttribute("label", "Manage")
        ManageMenuNode.SetAttribute("screentip", "Manage Participant Lists")
        ManageMenuNode.SetAttribute("supertip", "Create and edit a participant list in DraleZa's participant editor.")
        ManageMenuNode.SetAttribute("getImage", "callbackGetImage")
        ManageMenuNode.SetAttribute("getVisible", "callbackGetVisible")
        LoadBoxNode.AppendChild(ManageMenuNode)

        Dim CreateNewListNode As XmlElement
        CreateNewListNode = XMLDoc.CreateElement("button")
        CreateNewListNode.SetAttribute("id", "CreateNewList")
        CreateNewListNode.SetAttribute("label", "Create New List")
        CreateNewListNode.SetAttribute("screentip", "Create New List")
        CreateNewListNode.SetAttribute("onAction", "controlCreateNewList")
        CreateNewListNode.SetAttribute("getImage", "callbackGetImage")
        CreateNewListNode.SetAttribute("getVisible", "callbackGetVisible")
        ManageMenuNode.AppendChild(CreateNewListNode)

        Dim EditCurrentListNode As XmlElement
        EditCurrentListNode = XMLDoc.CreateElement("button")
        EditCurrentListNode.SetAttribute("id", "EditCurrentList")
        EditCurrentListNode.SetAttribute("label", "Edit Current List")
        EditCurrentListNode.SetAttribute("screentip", "Edit Current List")
        EditCurrentListNode.SetAttribute("onAction", "controlEditCurrentList")
        EditCurrentListNode.SetAttribute("getImage", "callbackGetImage")
        EditCurrentListNode.SetAttribute("getVisible", "callbackGetVisible")
        ManageMenuNode.AppendChild(EditCurrentListNode)

        Dim ParticipantMonitorNode As XmlElement
        ' Participant Monitor follows the Manage menu in the same third-row box, because it is
        ' appended to LoadBoxNode rather than to ManageMenuNode.
        ParticipantMonitorNode = XMLDoc.CreateElement("button")
        ParticipantMonitorNode.SetAttribute("id", "ParticipantMonitor")
        ParticipantMonitorNode.SetAttribute("label", "Participant Monitor")
        ParticipantMonitorNode.SetAttribute("screentip", "Participant Monitor")
        ParticipantMonitorNode.SetAttribute("supertip", "Monitor updated question and participant information during a slideshow.")
        ParticipantMonitorNode.SetAttribute("onAction", "controlParticipantMonitor")
        ParticipantMonitorNode.SetAttribute("getImage", "callbackGetImage")
        ParticipantMonitorNode.SetAttribute("getVisible", "callbackGetVisible")
        LoadBoxNode.AppendChild(ParticipantMonitorNode)

        ' ******Polling******
        Dim PollingGroupNode As XmlElement
        ' Polling group: the polling source drop-down followed by the Receiver and ResponseWare
        ' buttons. No boxes are used here, so Office arranges the three controls itself.
        PollingGroupNode = XMLDoc.CreateElement("group")
        PollingGroupNode.SetAttribute("id", "Polling.Group")
        PollingGroupNode.SetAttribute("label", "Polling")
        PollingGroupNode.SetAttribute("getVisible", "callbackGetVisible")
        DraleZaTabNode.AppendChild(PollingGroupNode)

        Dim PollingSourceNode As XmlElement
        ' Same dynamic pattern as the participant list with its own callback set, plus getEnabled
        ' so the drop-down can be disabled. Its sizeString of eight W characters makes it narrower
        ' than the participant list, which uses seventeen.
        PollingSourceNode = XMLDoc.CreateElement("dropDown")
        PollingSourceNode.SetAttribute("id", "PollingSource")
        PollingSourceNode.SetAttribute("screentip", "Polling Source")
        PollingSourceNode.SetAttribute("screentip", "Select Polling Type")
        PollingSourceNode.SetAttribute("supertip", "Poll with a live audience, or test a presentation with a simulated audience.")
        PollingSourceNode.SetAttribute("getItemID", "GetPollingSourceItemID")
        PollingSourceNode.SetAttribute("getItemCount", "GetPollingSourceItemCount")
        PollingSourceNode.SetAttribute("getItemLabel", "GetPollingSourceItemLabel")
        PollingSourceNode.SetAttribute("getSelectedItemIndex", "GetPollingSourceSelectedItemIndex")
        PollingSourceNode.SetAttribute("getEnabled", "getEnabledPollingSource")
        PollingSourceNode.SetAttribute("onAction", "OnPollingSourceChange")
        PollingSourceNode.SetAttribute("sizeString", "WWWWWWWW")
        PollingGroupNode.AppendChild(PollingSourceNode)

        Dim ReceiverNode As XmlElement
        ReceiverNode = XMLDoc.CreateElement("button")
        ReceiverNode.SetAttribute("id", "Receiver")
        ReceiverNode.SetAttribute("label", "Receiver")
        ReceiverNode.SetAttribute("screentip", "Receiver Connection")
        ' The supertip describes an icon that reflects receiver state. Since the image comes from
        ' callbackGetImage rather than a fixed image attribute, the icon can change whenever the
        ' control is invalidated and Office asks for the image again.
        ReceiverNode.SetAttribute("supertip", "View if a receiver is active by the state of the icon, or press the button to change the channel.")
        ReceiverNode.SetAttribute("onAction", "controlReceiver")
        ReceiverNode.SetAttribute("getImage", "callbackGetImage")
        ReceiverNode.SetAttribute("getVisible", "callbackGetVisible")
        PollingGroupNode.AppendChild(ReceiverNode)

        Dim ResponseWareNode As XmlElement
        ResponseWareNode = XMLDoc.CreateElement("button")
        ResponseWareNode.SetAttribute("id", "ResponseWare")
        ResponseWareNode.SetAttribute("label", "ResponseWare")
        ResponseWareNode.SetAttribute("screentip", "ResponseWare Connection")
        ' As with Receiver, the session state shown by the icon can only update through a fresh
        ' getImage request after invalidation; the markup itself holds no state.
        ResponseWareNode.SetAttribute("supertip", "View if a ResponseWare session is active by the state of the icon, or press the button to access the session login form.")
        ResponseWareNode.SetAttribute("onAction", "controlResponseWare")
        ResponseWareNode.SetAttribute("getImage", "callbackGetImage")
        ResponseWareNode.SetAttribute("getVisible", "callbackGetVisible")
        PollingGroupNode.AppendChild(ResponseWareNode)

        ' **** Sessions ***
        Dim SessionsGroupNode As XmlElement
        ' Sessions group: two large menus, Save and Reset, then the Continue and Reports buttons
        ' at normal size.
        SessionsGroupNode = XMLDoc.CreateElement("group")
        SessionsGroupNode.SetAttribute("id", "Sessions.Group")
        SessionsGroupNode.SetAttribute("label", "Sessions")
        SessionsGroupNode.SetAttribute("getVisible", "callbackGetVisible")
        DraleZaTabNode.AppendChild(SessionsGroupNode)

        Dim SessionsNode As XmlElement
        Dim SessionNode As XmlElement

        ' Save is a large menu with two entries. The difference between Save Session and Save as
        ' New Session exists in the markup only as two onAction names, controlSave and
        ' controlSaveAs.
        SessionsNode = XMLDoc.CreateElement("menu")
        SessionsNode.SetAttribute("id", "Save")
        SessionsNode.SetAttribute("label", "Save")
        SessionsNode.SetAttribute("size", "large")
        SessionsNode.SetAttribute("screentip", "Save")
        SessionsNode.SetAttribute("supertip", "Save the polling session's data for future viewing.")
        SessionsNode.SetAttribute("getImage", "callbackGetImage")
        SessionsNode.SetAttribute("getVisible", "callbackGetVisible")
        SessionsGroupNode.AppendChild(SessionsNode)

        SessionNode = XMLDoc.CreateElement("button")
        SessionNode.SetAttribute("id", "SaveButton")
        SessionNode.SetAttribute("label", "Save Session")
        SessionNode.SetAttribute("screentip", "Save Session")
        SessionNode.SetAttribute("onAction", "controlSave")
        SessionNode.SetAttribute("getImage", "callbackGetImage")
        SessionNode.SetAttribute("getVisible", "callbackGetVisible")
        SessionsNode.AppendChild(SessionNode)

        SessionNode = XMLDoc.CreateElement("button")
        SessionNode.SetAttribute("id", "SaveAsButton")
        SessionNode.SetAttribute("label", "Save as New Session")
        SessionNode.SetAttribute("screentip", "Save as New Session")
        SessionNode.SetAttribute("onAction", "controlSaveAs")
        SessionNode.SetAttribute("getImage", "callbackGetImage")
        SessionNode.SetAttribute("getVisible", "callbackGetVisible")
        SessionsNode.AppendChild(SessionNode)

        SessionsNode = XMLDoc.CreateElement("menu")
        SessionsNode.SetAttribute("id", "Reset")
        SessionsNode.SetAttribute("label", "Reset")
        SessionsNode.SetAttribute("screentip", "Reset Session")
        SessionsNode.SetAttribute("supertip", "Reset the session data for a new presentation, or reset the charts to add to the data already loaded.")
        SessionsNode.SetAttribute("size", "large")
        SessionsNode.SetAttribute("getImage", "callbackGetImage")
        ' getEnabled sits on the menu, not its entries, so while that callback returns false the
        ' Session and Charts buttons beneath it cannot be reached, even though neither child has
        ' an enabled callback of its own.
        SessionsNode.SetAttribute("getEnabled", "getEnabledReset")
        SessionsNode.SetAttribute("getVisible", "callbackGetVisible")
        SessionsGroupNode.AppendChild(SessionsNode)

        ' ResetSession and ResetCharts are distinct ids even though their labels are the short
        ' words Session and Charts; the Charts submenu in the Content group uses the id Charts, so
        ' the prefix keeps these ids apart.
        SessionNode = XMLDoc.CreateElement("button")
        SessionNode.SetAttribute("id", "ResetSession")
        SessionNode.SetAttribute("label", "Session")
        SessionNode.SetAttribute("screentip", "Session")
        SessionNode.SetAttribute("onAction", "controlResetSession")
        SessionNode.SetAttribute("getImage", "callbackGetImage")
        SessionNode.SetAttribute("getVisible", "callbackGetVisible")
        SessionsNode.AppendChild(SessionNode)

        SessionNode = XMLDoc.CreateElement("button")
        SessionNode.SetAttribute("id", "ResetCharts")
        SessionNode.SetAttribute("label", "Charts")
        SessionNode.SetAttribute("screentip", "Charts")
        SessionNode.SetAttribute("onAction", "controlResetCharts")
        SessionNode.SetAttribute("getImage", "callbackGetImage")
        SessionNode.SetAttribute("getVisible", "callbackGetVisible")
        SessionsNode.AppendChild(SessionNode)

        ' Continue and Reports are appended straight to the group. Their explicit normal size
        ' makes each a small icon with a label, so Office can stack them in one column beside the
        ' two large menus.
        SessionNode = XMLDoc.CreateElement("button")
        SessionNode.SetAttribute("id", "Continue")
        SessionNode.SetAttribute("label", "Continue")
        SessionNode.SetAttribute("screentip", "Continue Prior Session")
        SessionNode.SetAttribute("supertip", "Select a previously run session file to continue the polling session.")
        SessionNode.SetAttribute("onAction", "controlContinue")
        SessionNode.SetAttribute("getImage", "callbackGetImage")
        SessionNode.SetAttribute("size", "normal")
        SessionNode.SetAttribute("getVisible", "callbackGetVisible")
        SessionsGroupNode.AppendChild(SessionNode)

        SessionNode = XMLDoc.CreateElement("button")
        SessionNode.SetAttribute("id", "Reports")
        SessionNode.SetAttribute("label", "Reports")
        SessionNode.SetAttribute("screentip", "Session Reports")
        SessionNode.SetAttribute("supertip", "View, print, and export reports on the currently loaded session file.")
        SessionNode.SetAttribute("onAction", "controlReports")
        SessionNode.SetAttribute("getImage", "callbackGetImage")
        SessionNode.SetAttribute("size", "normal")
        SessionNode.SetAttribute("getVisible", "callbackGetVisible")
        SessionsGroupNode.AppendChild(SessionNode)

        Dim PreferencesGroupNode As XmlElement
        ' The group id says Preferences but the label shown on the ribbon is Software. Users see
        ' only the label, while the id is what callbackGetVisible receives for this group.
        PreferencesGroupNode = XMLDoc.CreateElement("group")
        PreferencesGroupNode.SetAttribute("id", "Preferences.Group")
        PreferencesGroupNode.SetAttribute("label", "Software")
        PreferencesGroupNode.SetAttribute("getVisible", "callbackGetVisible")
        DraleZaTabNode.AppendChild(PreferencesGroupNode)

        Dim SettingsMenuNode As XmlElement
        ' Despite the variable name, this creates a large button, not a menu, so clicking it calls
        ' controlSettings directly instead of opening a list.
        SettingsMenuNode = XMLDoc.CreateElement("button")
        SettingsMenuNode.SetAttribute("id", "Settings")
        SettingsMenuNode.SetAttribute("label", "Preferences")
        SettingsMenuNode.SetAttribute("screentip", "DraleZa Preferences")
        SettingsMenuNode.SetAttribute("supertip", "Adjust preferences for PowerPoint polling, or the entire DraleZa application.")
        SettingsMenuNode.SetAttribute("onAction", "controlSettings")
        SettingsMenuNode.SetAttribute("getImage", "callbackGetImage")
        SettingsMenuNode.SetAttribute("size", "large")
        SettingsMenuNode.SetAttribute("getVisible", "callbackGetVisible")
        PreferencesGroupNode.AppendChild(SettingsMenuNode)

        Dim HelpMenuNode As XmlElement
        ' Help is the second large button in the last group and so the last control on the tab.
        HelpMenuNode = XMLDoc.CreateElement("button")
        HelpMenuNode.SetAttribute("id", "Help")
        HelpMenuNode.SetAttribute("label", "Help")
        HelpMenuNode.SetAttribute("screentip", "DraleZa Help")
        HelpMenuNode.SetAttribute("supertip", "Access the DraleZa help files and user guide.")
        HelpMenuNode.SetAttribute("onAction", "controlHelp")
        HelpMenuNode.SetAttribute("getImage", "callbackGetImage")
        HelpMenuNode.SetAttribute("size", "large")
        HelpMenuNode.SetAttribute("getVisible", "callbackGetVisible")
        PreferencesGroupNode.AppendChild(HelpMenuNode)

        'Write node into XML Document
        XMLDoc.AppendChild(rootNode) 'Add root node to document
        ' The markup is written into an in-memory StringWriter rather than a file. XmlTextWriter
        ' is used with its default settings, so the output has no indentation, and since no
        ' declaration node exists the text carries no encoding line.
        Dim writer As StringWriter = New StringWriter
        Dim xw As New XmlTextWriter(writer)
        ' WriteTo walks the tree and emits each element with its attributes in the order they were
        ' first set and its children in append order, which is the order the ribbon displays them.
        XMLDoc.WriteTo(xw)
        Return writer.ToString
    End Function

End Module
