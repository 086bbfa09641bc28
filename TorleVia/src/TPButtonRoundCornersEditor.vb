' A design-time drop-down editor for a Corners flags value on TPButton shows a CheckedListBox with
' one box per corner, pre-checked from the instance's RoundCorners. After the drop-down closes, it
' ORs the checked names back into a Corners value. A value that is not Corners, or a missing
' provider or editor service, is returned unchanged.
Imports System.Windows.Forms.Design
Imports System.Drawing.Design

Public Class TPButtonRoundCornersEditor : Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return UITypeEditorEditStyle.DropDown
    End Function

    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal _
                                        provider As System.IServiceProvider, ByVal value As Object) As Object
        If Not (TypeOf value Is Corners) OrElse provider Is Nothing Then Return value

        Dim editorService As IWindowsFormsEditorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

        If Not (editorService Is Nothing) Then
            ' Starts with no flags, so unchecking every box returns the zero Corners value.
            Dim flags As Corners = Nothing
            Dim editorControl As CheckedListBox = New CheckedListBox
            editorControl.BorderStyle = BorderStyle.None
            editorControl.CheckOnClick = True

            ' context.Instance is cast to TPButton, tying this editor to that control's property.
            editorControl.Items.Add("TopLeft", ((CType(context.Instance, TPButton).RoundCorners And Corners.TopLeft) = Corners.TopLeft))
            editorControl.Items.Add("TopRight", ((CType(context.Instance, TPButton).RoundCorners And Corners.TopRight) = Corners.TopRight))
            editorControl.Items.Add("BottomLeft", ((CType(context.Instance, TPButton).RoundCorners And Corners.BottomLeft) = Corners.BottomLeft))
            editorControl.Items.Add("BottomRight", ((CType(context.Instance, TPButton).RoundCorners And Corners.BottomRight) = Corners.BottomRight))

            editorService.DropDownControl(editorControl)

            For Each item As Object In editorControl.CheckedItems
                ' Item text equals the Corners member names, which lets Enum.Parse map each
                ' checked row back to its flag.
                flags = flags Or CType([System].Enum.Parse(GetType(Corners), item.ToString), Corners)
            Next

            editorControl.Dispose()
            editorService.CloseDropDown()
            Return flags
        End If

        Return value
    End Function
End Class
