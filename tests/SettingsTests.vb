Imports System.IO

Public Class SettingsTests

    <Fact>
    Public Sub ShiftF5SavesPrinterIntoDefinitionAndNextStartShowsIt()
        ' Looks the dialog up on each call instead of holding one reference.
        Dim dlgFind = Function() Driver.Find(Of Frmプリント範囲.mFrmプリント範囲)()
        Driver.RunProgram(False,
            Driver.OnForm(Of Frmプリント範囲.mFrmプリント範囲)(Sub(dlg) Driver.Keys(dlg, "+{F5}")),
            Driver.OnForm(Of SK5010.FrmSK5010_設定)(
                Sub(frm)
                    Dim cmb As ComboBox = frm.Controls.OfType(Of ComboBox)().First()
                    ' With no definition file, the printer list starts with nothing selected.
                    Assert.Equal("", cmb.SelectedItem)
                    cmb.SelectedItem = "PDF"
                    frm.AcceptButton.PerformClick()
                End Sub),
            Function()
                ' The step stays pending until the settings form has closed, and only then checks
                ' the dialog header.
                If Driver.Find(Of SK5010.FrmSK5010_設定)() IsNot Nothing Then Return False
                Assert.Equal("PDF", dlgFind().Controls.Find("lblHP11", True)(0).Text)
                Driver.Keys(dlgFind(), "{F1}")
                Return True
            End Function)
        Assert.Contains("<Xmlプリンター>PDF</Xmlプリンター>", File.ReadAllText(Driver.DefinitionFile, Text.Encoding.GetEncoding("Shift_JIS")))
        ' ContinueProgram keeps both files, so the second start can only show PDF if it reads the
        ' saved definition.
        Driver.ContinueProgram(
            Driver.OnForm(Of Frmプリント範囲.mFrmプリント範囲)(
                Sub(dlg)
                    Assert.Equal("PDF", dlg.Controls.Find("lblHP11", True)(0).Text)
                    Driver.Keys(dlg, "{F1}")
                End Sub))
    End Sub

End Class
