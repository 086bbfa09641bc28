Imports Xunit

''' <summary>
''' The message box, the input box and the custom question dialog, answered as a user would.
''' </summary>
Public Class DialogTests

    <Fact>
    Public Sub DradaVan_ShowForm_AnswersWithTheButtonPressed()
        RunSta(Sub()
                   Using main As New Form
                       main.Show()
                       WhenShown(Of DradaVan)(Sub(f) Click(f, "No"))
                       Assert.Equal(DialogResult.No, DradaVan.ShowForm("Save the session?", MsgBoxStyle.YesNo, "DraleZa", main))
                       ' The window behind the message box is usable again.
                       Assert.True(main.Enabled)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub DradaVan_ClosedWithoutAChoice_AnswersWhatTheStyleImplies()
        RunSta(Sub()
                   WhenShown(Of DradaVan)(Sub(f) f.Close())
                   Assert.Equal(DialogResult.Cancel, DradaVan.ShowForm("Continue?", MsgBoxStyle.YesNoCancel))
                   WhenShown(Of DradaVan)(Sub(f) f.Close())
                   Assert.Equal(DialogResult.No, DradaVan.ShowForm("Continue?", MsgBoxStyle.YesNo))
                   ' An empty prompt shows nothing.
                   Assert.Equal(DialogResult.Cancel, DradaVan.ShowForm(""))
               End Sub)
    End Sub

    <Fact>
    Public Sub DradaVan_ShowFormWithSuppression_ReportsTheCheckBox()
        RunSta(Sub()
                   Dim suppress As Boolean = False
                   WhenShown(Of DradaVan)(Sub(f)
                                              Find(Of CheckBox)(f, "chkSupress").Checked = True
                                              Click(f, "btnOK")
                                          End Sub)
                   Assert.Equal(DialogResult.OK, DradaVan.ShowFormWithSuppression(suppress, "Polling has started."))
                   Assert.True(suppress)
               End Sub)
    End Sub

    <Fact>
    Public Sub TTInputBox_ReturnsTheTypedText_AndNothingOnCancel()
        RunSta(Sub()
                   WhenShown(Of TTInputBox)(Sub(f)
                                                Find(Of TextBox)(f, "txtInput").Text = "Fractions"
                                                Click(f, "btnOK")
                                            End Sub)
                   Assert.Equal("Fractions", TTInputBox.ShowForm("Standards", "Enter a name:"))

                   WhenShown(Of TTInputBox)(Sub(f)
                                                Find(Of TextBox)(f, "txtInput").Text = "Decimals"
                                                Click(f, "btnCancel")
                                            End Sub)
                   Dim answer As String = TTInputBox.ShowForm("Standards", "Enter a name:", "Old name")
                   Assert.True(answer = Nothing)
               End Sub)
    End Sub

    <Fact>
    Public Sub TTInputBox_RefusesInvalidCharacters_UntilTheTextIsMended()
        RunSta(Sub()
                   WhenShown(Of TTInputBox)(Sub(f)
                                                Find(Of TextBox)(f, "txtInput").Text = "a/b"
                                                WhenShown(Of DradaVan)(Sub(box)
                                                                           Click(box, "btnOK")
                                                                           ' Once the message is gone, the box is still open.
                                                                           WhenShown(Of TTInputBox)(Sub(f2)
                                                                                                        Find(Of TextBox)(f2, "txtInput").Text = "ab"
                                                                                                        Click(f2, "btnOK")
                                                                                                    End Sub)
                                                                       End Sub)
                                                Click(f, "btnOK")
                                            End Sub)
                   Assert.Equal("ab", TTInputBox.ShowForm("Standards", "Enter a name:", "", False, Nothing, {"/"c}))
               End Sub)
    End Sub

    <Fact>
    Public Sub FrmCustomQuestion_ReturnsTitleAndNonBlankAnswerLines()
        RunSta(Sub()
                   Using dialog As New frmCustomQuestion
                       WhenShown(Of frmCustomQuestion)(Sub(f)
                                                           Find(Of TextBox)(f, "txtTitle").Text = "Capital of France?"
                                                           Find(Of TextBox)(f, "txtBody").Text = "Paris" & vbCrLf & vbCrLf & "Rome" & vbCrLf
                                                           Click(f, "btnStartPolling")
                                                       End Sub)
                       Assert.Equal(DialogResult.OK, dialog.ShowDialog())
                       Assert.Equal("Capital of France?", dialog.Title)
                       Assert.Equal({"Paris", "Rome"}, Split(dialog.Body, vbCrLf))
                   End Using

                   Using dialog As New frmCustomQuestion
                       WhenShown(Of frmCustomQuestion)(Sub(f)
                                                           Find(Of TextBox)(f, "txtTitle").Text = "Ignored"
                                                           Click(f, "btnCancel")
                                                       End Sub)
                       Assert.Equal(DialogResult.Cancel, dialog.ShowDialog())
                       Assert.Equal("", dialog.Title)
                   End Using
               End Sub)
    End Sub

End Class
