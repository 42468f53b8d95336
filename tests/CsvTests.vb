Imports System.IO
Imports Frmプリント範囲
Imports SK5010

''' <summary>F8 in the result grid: the CSV file of the store x department table.</summary>
Public Class CsvTests

    ''' <summary>
    ''' 上代 for November 2026: cancel shows message 21, a .txt name message 22, a .csv name writes the title,
    ''' the picked stores, four headings per store and one line per department in Shift_JIS, shows message 27
    ''' and leaves its folder as the last CSV folder of the settings.
    ''' </summary>
    <Fact>
    Public Sub F8WritesTheTableAndReportsCancelAndWrongExtension()
        Db.Seed()
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "sk5010csv")
        Directory.CreateDirectory(strDir)
        Dim strFile As String = Path.Combine(strDir, "out.csv")
        File.Delete(strFile)
        Dim msgs As New List(Of String)
        Dim grid = Function() Driver.Find(Of mFrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比)()
        ' Once the save dialog has closed: note the footer's message, then the next key.
        Dim afterSave = Function(strKey As String) As Func(Of Boolean)
                            Return Function()
                                       If Driver.FindFileDialog() IsNot Nothing Then Return False
                                       msgs.Add(grid().Controls.Find("lblMsg", True)(0).Text)
                                       Driver.Keys(grid(), strKey)
                                       Return True
                                   End Function
                        End Function
        Driver.RunProgram(False,
            Driver.OnForm(Of mFrmプリント範囲)(
                Sub(dlg)
                    dlg.txt年月日２From.Text = "2026/11/30"
                    dlg.txt年月日３From.Text = "2026/11/01"
                    dlg.txt年月日３To.Text = "2026/11/30"
                    Driver.Keys(dlg, "{F12}")
                End Sub),
            Driver.OnForm(Of mFrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比)(Sub(frm) Driver.Keys(frm, "{F8}")),
            Driver.SaveAs(Nothing), afterSave("{F8}"),
            Driver.SaveAs(Path.Combine(strDir, "out.txt")), afterSave("{F8}"),
            Driver.SaveAs(strFile), afterSave("{F1}"),
            Driver.OnForm(Of mFrmプリント範囲)(Sub(dlg) Driver.Keys(dlg, "{F1}")))
        Assert.Equal({"ファイルの書き出しを中止しました。", "ＣＳＶファイル(.csv)を指定してください。", "ＣＳＶファイルの書き出しが完了しました。"}, msgs)
        Dim enc As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")
        Assert.Equal({"店別ｱｲﾃﾑ別売上在庫構成比(SK5010)", "", "店舗:本店 駅前店 郊外店 ",
                      "ｱｲﾃﾑ名称,本店＿売上,本店＿売上＿構成比,本店＿在庫,本店＿在庫＿構成比,駅前店＿売上,駅前店＿売上＿構成比,駅前店＿在庫,駅前店＿在庫＿構成比,郊外店＿売上,郊外店＿売上＿構成比,郊外店＿在庫,郊外店＿在庫＿構成比,",
                      "婦人,1400,43.75,4000,50.00,2000,74.07,4000,76.92,0,0.00,0,0.00,",
                      "紳士,1800,56.25,4000,50.00,0,0.00,0,0.00,800,34.78,2700,56.25,",
                      "子供,0,0.00,0,0.00,700,25.93,1200,23.08,1500,65.22,2100,43.75,", ""},
                     File.ReadAllText(strFile, enc).Split({vbCrLf}, StringSplitOptions.None))
        Assert.Contains("<XmlCSV_WRITE_PATHLast>" & strDir & "</XmlCSV_WRITE_PATHLast>", File.ReadAllText(Driver.SettingsFile, enc))
    End Sub

End Class
