Imports System.Drawing.Design
Imports System.Windows.Forms.Design
''' <summary>
''' Drop-down editor for PillBoxForm.RoundCorners: one checkbox per corner.
''' </summary>
Public Class RoundCornersEditor
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.DropDown
    End Function

    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        ' Values of any other type, or a missing provider, are returned unchanged, so the editor
        ' never alters what it cannot show.
        If Not TypeOf value Is PillBoxForm.PillBoxFormCorners OrElse provider Is Nothing Then Return value

        Dim oEditService As IWindowsFormsEditorService = DirectCast(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        If oEditService Is Nothing Then Return value

        Dim oCorners As PillBoxForm.PillBoxFormCorners = CType(value, PillBoxForm.PillBoxFormCorners)
        Dim oClb As New CheckedListBox
        oClb.BorderStyle = BorderStyle.None
        oClb.CheckOnClick = True
        ' Each name must be a member of PillBoxFormCorners, and a box starts checked only when
        ' every bit of that flag is set in the current value.
        For Each sName As String In New String() {"TopLeft", "TopRight", "BottomLeft", "BottomRight"}
            Dim oFlag As PillBoxForm.PillBoxFormCorners = CType([Enum].Parse(GetType(PillBoxForm.PillBoxFormCorners), sName), PillBoxForm.PillBoxFormCorners)
            oClb.Items.Add(sName, (oCorners And oFlag) = oFlag)
        Next
        ' DropDownControl blocks until the drop-down closes, so the checked items read below are
        ' the user's final choice.
        oEditService.DropDownControl(oClb)

        ' The result is rebuilt from None by OR-ing each checked name. Checking nothing gives
        ' None, and bits outside the four listed corners are dropped.
        Dim oNewValue As PillBoxForm.PillBoxFormCorners = PillBoxForm.PillBoxFormCorners.None
        For Each oItem As Object In oClb.CheckedItems
            oNewValue = oNewValue Or CType([Enum].Parse(GetType(PillBoxForm.PillBoxFormCorners), oItem.ToString), PillBoxForm.PillBoxFormCorners)
        Next
        oClb.Dispose()
        oEditService.CloseDropDown()
        Return oNewValue
    End Function

End Class
