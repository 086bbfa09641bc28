' Shared by the test projects whose programs ask for a file (DraleZa.Tests, FendeTec.Tests, LorvoniaSoldeTec.Tests, SyraTix.Tests, TorleVia.Tests).
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows.Forms

Friend Module FileDialogs

    ''' <summary>A file dialog (Mono's own form): the file name typed in, then its accept button.</summary>
    Friend Sub ChooseFile(ByVal oDialog As Form, ByVal sFile As String)
        AllControls(oDialog).OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = sFile
        AllControls(oDialog).OfType(Of Button).First(Function(b) {"Open", "Save"}.Contains(b.Text.Replace("&", ""))).PerformClick()
    End Sub

    Private Iterator Function AllControls(ByVal oParent As Control) As IEnumerable(Of Control)
        For Each oControl As Control In oParent.Controls
            Yield oControl
            For Each oChild As Control In AllControls(oControl)
                Yield oChild
            Next
        Next
    End Function
End Module
