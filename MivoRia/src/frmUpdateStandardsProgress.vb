''' <summary>
''' Shown while frmStandardsSelection.UpdateStandards downloads the newer standards sets; the caller moves the bar.
''' </summary>
Public Class frmUpdateStandardsProgress
End Class
