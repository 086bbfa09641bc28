' Exposes images embedded in the assembly's resources as typed, read-only properties, each
' fetching its entry by a fixed key string through one shared ResourceManager. The manager is
' built on the first use of any property and then reused, so only the first lookup pays the cost
' of creating it. Every lookup passes the module-wide culture field, which stays Nothing until
' Culture is set, leaving the manager to pick the current UI culture. Each result is cast to
' Bitmap, so an entry stored under one of these keys as some other type fails at that cast. The
' two private fields are the only state the members share.
Namespace My.Resources
''' <summary>
''' HideModuleName lets code in the assembly write My.Resources.Save without naming the module,
''' Friend keeps every member inside this assembly, and DebuggerNonUserCode makes the debugger step
''' over these members instead of into them.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
Friend Module Resources

  ''' <summary>
  ''' Cached manager shared by every property below; it is Nothing until the ResourceManager getter
  ''' first runs and is then kept for the rest of the process, so later lookups reuse the same
  ''' instance.
  ''' </summary>
  Private resourceMan As Global.System.Resources.ResourceManager

  ''' <summary>
  ''' Culture override handed to every GetObject call; while it is Nothing the ResourceManager uses
  ''' the thread's current UI culture and searches from that culture back toward the neutral
  ''' resources.
  ''' </summary>
  Private resourceCulture As Global.System.Globalization.CultureInfo

  ''' <summary>
  ''' EditorBrowsable Advanced only hides the member from default IntelliSense listings; it stays
  ''' fully callable from anywhere in the assembly.
  ''' </summary>
  <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
  Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
    Get
      ' Lazy creation: nothing is built until some property first needs a lookup, and after that
      ' the check fails and the stored manager is returned directly.
      If Object.ReferenceEquals(resourceMan, Nothing) Then
        ' The base name "TorleVia.Resources" must match the embedded resources name, and
        ' GetType(Resources).Assembly ties lookups to whichever assembly holds this module; a
        ' mismatch is not reported here but surfaces at the first GetObject as a
        ' MissingManifestResourceException.
        Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TorleVia.Resources", GetType(Resources).Assembly)
        ' The manager is finished in a local before the assignment, so the field only ever holds a
        ' fully constructed object.
        resourceMan = temp
      End If
      Return resourceMan
    End Get
  End Property

  ''' <summary>
  ''' Because Culture writes the one shared field, setting it changes the lookups made by every
  ''' property in the module, not just one; for example, a culture whose satellite holds its own
  ''' "Save" entry makes Save return that image, while keys with no localized entry fall back to the
  ''' neutral image.
  ''' </summary>
  <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
  Friend Property Culture() As Global.System.Globalization.CultureInfo
    Get
      ' Returns Nothing unless some caller has assigned a value through the setter.
      Return resourceCulture
    End Get
    Set(ByVal value As Global.System.Globalization.CultureInfo)
      ' Assigning Nothing restores the default of following the current UI culture.
      resourceCulture = value
    End Set
  End Property

  ''' <summary>
  ''' The key "1 elipsis" holds a space and starts with a digit, which a Visual Basic identifier
  ''' cannot, so the property name differs from the key; only the string literal links to the stored
  ''' entry.
  ''' </summary>
  Friend ReadOnly Property _1_elipsis() As System.Drawing.Bitmap
    Get
      ' Renaming the property leaves the lookup intact, but editing this string, even by letter
      ' case, points it at a different or absent entry.
      Dim obj As Object = ResourceManager.GetObject("1 elipsis", resourceCulture)
      ' CType throws InvalidCastException when the entry under this key is stored as something
      ' other than a Bitmap, such as an Icon, so the type of each resource must stay an image.
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property _1_inTesting() As System.Drawing.Bitmap
    Get
      ' Same pattern as above: the space in "1 inTesting" is part of the key, and the underscores
      ' exist only in the property name.
      Dim obj As Object = ResourceManager.GetObject("1 inTesting", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property _1_submittedCompleted() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("1 submittedCompleted", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  ''' <summary>
  ''' Key comparison is case-sensitive by default, so "acceptLogins_32" must match the stored
  ''' entry's letter case exactly even though Visual Basic itself ignores case in identifiers.
  ''' </summary>
  Friend ReadOnly Property acceptLogins_32() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("acceptLogins_32", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property AddQuestion() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("AddQuestion", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property AddTime() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("AddTime", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property AnswerKeyQuestions1() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("AnswerKeyQuestions1", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property availableMessages_32() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("availableMessages_32", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property BlankTest() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("BlankTest", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property CompleteTest() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("CompleteTest", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property Export() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("Export", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property Feedback() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("Feedback", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property FeedbackNotify() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("FeedbackNotify", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  ''' <summary>
  ''' "FeedbackNotify1" is a separate entry from "FeedbackNotify"; replacing one image leaves the
  ''' other untouched, and each property looks up only its own key.
  ''' </summary>
  Friend ReadOnly Property FeedbackNotify1() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("FeedbackNotify1", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property groupProgress_32() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("groupProgress_32", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property helpButton() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("helpButton", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  ''' <summary>
  ''' helpButton and helpButton_32 are two stored bitmaps; nothing here scales or derives one size
  ''' from the other, so each size must exist as its own entry.
  ''' </summary>
  Friend ReadOnly Property helpButton_32() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("helpButton_32", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property IndividualParts1() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("IndividualParts1", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property individualProgress_32() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("individualProgress_32", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property Information() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("Information", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property inSession_16() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("inSession_16", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property InvalidButtonHover1() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("InvalidButtonHover1", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property InvalidButtonNormal1() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("InvalidButtonNormal1", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property InvalidTest() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("InvalidTest", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property InvBlankTest() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("InvBlankTest", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property LoadAnsKey() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("LoadAnsKey", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property loader() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("loader", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property Messaging() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("Messaging", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property MessagingAlert() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("MessagingAlert", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property MessagingAlert4() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("MessagingAlert4", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property noAvailableMessages_32() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("noAvailableMessages_32", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property Participant() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("Participant", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property PartOpts1() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("PartOpts1", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property PartOpts3() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("PartOpts3", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  ''' <summary>
  ''' PauseTime, PauseTimer and PauseTimer2 differ by a letter or digit in their keys, so a slip
  ''' when editing one of these strings silently selects a neighbouring image or none.
  ''' </summary>
  Friend ReadOnly Property PauseTime() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("PauseTime", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property PauseTimer() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("PauseTimer", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property PauseTimer2() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("PauseTimer2", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  ''' <summary>
  ''' The four _Large pause images are fetched independently; code that swaps among them performs a
  ''' fresh GetObject on every property read, since this module keeps no Bitmap cache.
  ''' </summary>
  Friend ReadOnly Property PauseTimerDisabled_Large() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("PauseTimerDisabled_Large", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property PauseTimerHover_Large() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("PauseTimerHover_Large", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  ''' <summary>
  ''' A caller that reads this in a loop repeats the resource lookup and cast each time, so holding
  ''' the result in a variable avoids the repeated work.
  ''' </summary>
  Friend ReadOnly Property PauseTimerNormal_Large() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("PauseTimerNormal_Large", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property PauseTimerPressed_Large() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("PauseTimerPressed_Large", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  ''' <summary>
  ''' The 24x24 in the key is only part of the name; no code here checks the image's actual
  ''' dimensions.
  ''' </summary>
  Friend ReadOnly Property pc_edit_information_24x24() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("pc_edit_information_24x24", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property pc_insert_question_24x24() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("pc_insert_question_24x24", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property pc_remove_question_24x24() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("pc_remove_question_24x24", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property pc_standards_24x24() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("pc_standards_24x24", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property PlayTime() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("PlayTime", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property ProvisionalTest1() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("ProvisionalTest1", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property RemoveQuestion() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("RemoveQuestion", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property RemoveTime() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("RemoveTime", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property Reports() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("Reports", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property resize_grip() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("resize_grip", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  ''' <summary>
  ''' Save, save_32, save_64 and Save_Large are four distinct keys; the first two differ only in
  ''' case and suffix, and since lookups are case-sensitive by default, "Save" and "save" never
  ''' resolve to each other.
  ''' </summary>
  Friend ReadOnly Property Save() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("Save", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property save_32() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("save_32", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property save_64() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("save_64", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property Save_Large() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("Save_Large", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property sessions() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("sessions", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property sessions_32() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("sessions_32", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  ''' <summary>
  ''' "sessions_321" is its own key, separate from "sessions_32"; removing the trailing 1 here would
  ''' make this property return the other image.
  ''' </summary>
  Friend ReadOnly Property sessions_321() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("sessions_321", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property SetTimer() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("SetTimer", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property SetTimer_Large() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("SetTimer_Large", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property Standards_Page() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("Standards_Page", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  ''' <summary>
  ''' The poll images mix key styles, "startPoll_32" in lower camel case and "StartPollHover" in
  ''' Pascal case, so new properties must copy the exact stored name rather than follow a pattern.
  ''' </summary>
  Friend ReadOnly Property startPoll_32() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("startPoll_32", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property startPoll_64() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("startPoll_64", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property StartPollHover() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("StartPollHover", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property StartPolling() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("StartPolling", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property StartPollNormal() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("StartPollNormal", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property StartPollPressed() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("StartPollPressed", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property stopPoll_32() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("stopPoll_32", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property stopPoll_64() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("stopPoll_64", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property StopPollHover_Large() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("StopPollHover_Large", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  ''' <summary>
  ''' StopPolling and the StopPoll* state images are unrelated lookups; the module ties no state or
  ''' order between them, and any property can be read at any time once the manager exists.
  ''' </summary>
  Friend ReadOnly Property StopPolling() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("StopPolling", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property StopPollNormal_Large() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("StopPollNormal_Large", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property StopPollPressed_Large() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("StopPollPressed_Large", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  ''' <summary>
  ''' Visual Basic identifiers are case-insensitive, so this property named timer already occupies
  ''' the name Timer in the module, even though a resource key "Timer" would be a different entry
  ''' from "timer".
  ''' </summary>
  Friend ReadOnly Property timer() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("timer", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property timer_32() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("timer_32", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  ''' <summary>
  ''' timer_64 follows the same per-size pattern as timer_32 and timer: three keys, three separate
  ''' lookups, no shared image.
  ''' </summary>
  Friend ReadOnly Property timer_64() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("timer_64", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  ''' <summary>
  ''' Like every other property here, a missing TorleVia_128x128 entry returns Nothing rather than
  ''' failing, so a caller that uses the result at once will meet a NullReferenceException at that
  ''' point.
  ''' </summary>
  Friend ReadOnly Property TorleVia_128x128() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("TorleVia_128x128", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property TorleViaText() As System.Drawing.Bitmap
    Get
      ' The TorleViaText entry is read through the same shared manager and culture as every other
      ' property, so setting Culture affects it the same way.
      Dim obj As Object = ResourceManager.GetObject("TorleViaText", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property UserFeedback() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("UserFeedback", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  ''' <summary>
  ''' UserFeedback, UserFeedbackAlert and UserFeedbackNotify are three distinct keys; choosing among
  ''' them is left entirely to the caller.
  ''' </summary>
  Friend ReadOnly Property UserFeedbackAlert() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("UserFeedbackAlert", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  Friend ReadOnly Property UserFeedbackNotify() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("UserFeedbackNotify", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  ''' <summary>
  ''' Underscores in "view_graph_pct" belong to the key itself, so the property name and the string
  ''' match here only because no character needed replacing.
  ''' </summary>
  Friend ReadOnly Property view_graph_pct() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("view_graph_pct", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property

  ''' <summary>
  ''' A new image is exposed by adding a property of this same shape whose string equals the stored
  ''' entry name exactly; no registration elsewhere in this module is needed, because the shared
  ''' manager resolves any key on demand.
  ''' </summary>
  Friend ReadOnly Property WarningHS() As System.Drawing.Bitmap
    Get
      Dim obj As Object = ResourceManager.GetObject("WarningHS", resourceCulture)
      Return CType(obj, System.Drawing.Bitmap)
    End Get
  End Property
End Module
End Namespace
