' Supplies a drop-down checklist editor for a PillBoxForm corners flags value in a property grid.
' EditValue reads the edited form's current corners, shows one checkbox per corner, waits for the
' drop-down to close, then merges the checked names back into one flags value.
Imports System.Drawing.Design
Public Class RoundCornersEditor
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return UITypeEditorEditStyle.DropDown
    End Function

    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        ' Anything other than a corners value, or a missing provider, is handed back untouched.
        If (Not TypeOf value Is PillBoxForm.PillBoxFormCorners OrElse provider Is Nothing) Then
            Return value
        End If

        Dim editorService As System.Windows.Forms.Design.IWindowsFormsEditorService = DirectCast(provider.GetService(GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)), System.Windows.Forms.Design.IWindowsFormsEditorService)

        ' Without the editor service no drop-down can be shown, so the original value is returned
        ' below.
        If (Not editorService Is Nothing) Then
            Dim editorControl As System.Windows.Forms.CheckedListBox = New System.Windows.Forms.CheckedListBox()

            ' remove the border to blend in with the drop-down editor
            editorControl.BorderStyle = System.Windows.Forms.BorderStyle.None

            ' single click is great for a drop-down
            editorControl.CheckOnClick = True

            ' Fill in the checkboxes in the control and set the flags
            editorControl.Items.Add("TopLeft", ((CType(context.Instance, PillBoxForm).RoundCorners And PillBoxForm.PillBoxFormCorners.TopLeft) = PillBoxForm.PillBoxFormCorners.TopLeft))
            ' Check states come from context.Instance's RoundCorners, not the value argument;
            ' corners of TopLeft Or BottomRight check the first and fourth items.
            editorControl.Items.Add("TopRight", ((CType(context.Instance, PillBoxForm).RoundCorners And PillBoxForm.PillBoxFormCorners.TopRight) = PillBoxForm.PillBoxFormCorners.TopRight))
            editorControl.Items.Add("BottomLeft", ((CType(context.Instance, PillBoxForm).RoundCorners And PillBoxForm.PillBoxFormCorners.BottomLeft) = PillBoxForm.PillBoxFormCorners.BottomLeft))
            editorControl.Items.Add("BottomRight", ((CType(context.Instance, PillBoxForm).RoundCorners And PillBoxForm.PillBoxFormCorners.BottomRight) = PillBoxForm.PillBoxFormCorners.BottomRight))

            ' Show the dropdown
            editorService.DropDownControl(editorControl)

            ' Now we've return, figure out what the new value is
            Dim flag As PillBoxForm.PillBoxFormCorners

            For Each obj As Object In editorControl.CheckedItems
                ' Enum.Parse works because each item's text is an enum member name; flag starts at
                ' its default, so no checked boxes means no corners.
                flag = (flag Or DirectCast([Enum].Parse(GetType(PillBoxForm.PillBoxFormCorners), obj.ToString()), PillBoxForm.PillBoxFormCorners))
            Next

            editorControl.Dispose()
            editorService.CloseDropDown()

            Return flag
        End If

        Return value
    End Function
End Class
