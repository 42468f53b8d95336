Imports System.IO
Imports Frmプリント範囲
Imports Npgsql

''' <summary>The condition dialog as a user meets it from the program's start with the default definition.</summary>
Public Class DialogTests

    ''' <summary>
    ''' The footer's message line, looked up by the name lblMsg that the footer panel gives its
    ''' label.
    ''' </summary>
    Private Shared Function Msg(ByVal dlg As mFrmプリント範囲) As String
        Return dlg.CntFP.Controls("lblMsg").Text
    End Function

    ''' <summary>
    ''' Today by the database server's now(), in the yyyy/MM/dd form that the asserts below compare
    ''' the date boxes with.
    ''' </summary>
    Private Shared Function DbToday() As String
        Using cnn As New NpgsqlConnection(Db.Connection())
            cnn.Open()
            Return CStr(New NpgsqlCommand("SELECT to_char(now(), 'YYYY/MM/DD')", cnn).ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' An impossible date stays as typed and brings guidance when its box is left. F12 then gives
    ''' the input-error message instead of going on, and F3 puts today back and clears mblnERR_On.
    ''' </summary>
    <Fact>
    Public Sub BadDateShowsGuidanceF12RefusesAndF3PutsTodayBack()
        Db.Seed()
        Dim dlg As mFrmプリント範囲 = Nothing
        Dim strToday As String = DbToday()
        Driver.RunProgram(False,
            Driver.OnForm(Of mFrmプリント範囲)(
                Sub(d)
                    dlg = d
                    Assert.True(d.Controls("btn選択1").Visible And d.Controls("btn選択19").Visible)
                    Assert.True(d.txt年月日２From.Visible And Not d.txt年月日２To.Visible)
                    Assert.True(d.txt年月日３From.Visible And d.txt年月日３To.Visible)
                    Assert.Equal({strToday, strToday, strToday}, {d.txt年月日２From.Text, d.txt年月日３From.Text, d.txt年月日３To.Text})
                    Assert.Equal({"上代", "下代", "数量"}, {d.rbn1_1.Text, d.rbn1_2.Text, d.rbn1_3.Text})
                    Assert.True(d.rbn1_1.Visible And d.rbn1_1.Checked And Not d.rbn1_2.Checked And d.chk1_1.Checked)
                    d.txt年月日３From.Focus()
                    ' Month 13, day 45 is not a date; moving the focus to the To box afterwards is
                    ' what leaves the From box.
                    d.txt年月日３From.Text = "2026/13/45"
                    d.txt年月日３To.Focus()
                End Sub),
            Function()
                Assert.Equal("2026/13/45", dlg.txt年月日３From.Text)
                Assert.Equal("売上対象期間を設定してください。", Msg(dlg))
                Driver.Keys(dlg, "{F12}")
                Return True
            End Function,
            Function()
                ' False until the error message has replaced the guidance, so F3 is pressed only
                ' after F12 was turned down.
                If Msg(dlg) <> "入力エラーがあります。内容を確認してください。" Then Return False
                Driver.Keys(dlg, "{F3}")
                Return True
            End Function,
            Function()
                If dlg.txt年月日３From.Text <> strToday Then Return False
                Assert.False(dlg.mblnERR_On)
                dlg.Close()
                Return True
            End Function)
    End Sub

    ''' <summary>
    ''' Unchecking the second store narrows the dialog's name label to the other two, and their
    ''' codes reach the aggregation form.
    ''' </summary>
    <Fact>
    Public Sub UnpickingAStoreChangesLabelAndReachesTheQuery()
        Db.Seed()
        Dim dlg As mFrmプリント範囲 = Nothing
        Driver.RunProgram(False,
            Driver.OnForm(Of mFrmプリント範囲)(
                Sub(d)
                    dlg = d
                    Assert.Equal("本店,駅前店,郊外店", d.lbl店舗NmFrom.Text)
                    Dim btn As Control = d.Controls("btn選択1")
                    ' Posted instead of called, so the click runs only after this step has
                    ' returned.
                    d.BeginInvoke(Sub() CType(btn, Button).PerformClick())
                End Sub),
            Driver.OnForm(Of Frm店舗選択)(
                Sub(frm)
                    ' Index 1 is 駅前店, the second name in the label; OK closes the form, whose
                    ' OnFormClosed copies the picks through subCopy.
                    frm.Controls.OfType(Of CheckedListBox)().First().SetItemChecked(1, False)
                    CType(frm.AcceptButton, Button).PerformClick()
                End Sub),
            Function()
                If dlg.lbl店舗NmFrom.Text <> "本店,郊外店" Then Return False
                dlg.txt年月日２From.Text = "2026/11/30"
                dlg.txt年月日３From.Text = "2026/11/01"
                dlg.txt年月日３To.Text = "2026/11/30"
                Driver.Keys(dlg, "{F12}")
                Return True
            End Function,
            Driver.OnForm(Of SK5010.mFrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比)(
                Sub(frm)
                    ' The aggregation form's store list holds only the codes of the two stores
                    ' left picked.
                    Assert.Equal({1, 3}, SK5010.ModSK5010_Main.gFrm集計明細.mudtTENPO_SET)
                    frm.Close()
                End Sub),
            Function()
                ' The dialog is closed only once the result form is gone.
                If Driver.Find(Of SK5010.mFrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比)() IsNot Nothing Then Return False
                dlg.Close()
                Return True
            End Function)
    End Sub

    ''' <summary>
    ''' Shift+F1 ('+' in SendKeys notation) opens the staff entry form. 42 shows in header slot 8
    ''' padded to five digits, and after F1 the Shift_JIS settings file holds it.
    ''' </summary>
    <Fact>
    Public Sub ShiftF1StaffNumberShowsInHeaderAndIsSavedByF1()
        Dim dlg As mFrmプリント範囲 = Nothing
        Driver.RunProgram(False,
            Driver.OnForm(Of mFrmプリント範囲)(
                Sub(d)
                    dlg = d
                    Driver.Keys(d, "+{F1}")
                End Sub),
            Function()
                ' Found by name among the open forms, the last one if several share it; the step
                ' returns False until it exists and is visible.
                Dim frm As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Name = "frm担当者")
                If frm Is Nothing OrElse Not frm.Visible Then Return False
                frm.Controls.OfType(Of TextBox)().First().Text = "42"
                CType(frm.AcceptButton, Button).PerformClick()
                Return True
            End Function,
            Function()
                If dlg.CntHP.Controls("lblHP8").Text <> "00042" Then Return False
                Driver.Keys(dlg, "{F1}")
                Return True
            End Function)
        Assert.Contains("<Xml担当者>00042</Xml担当者>", File.ReadAllText(Driver.SettingsFile, Text.Encoding.GetEncoding("Shift_JIS")))
    End Sub

End Class
