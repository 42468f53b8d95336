Imports Frmプリント範囲
Imports SK5010

''' <summary>F12 in the condition dialog: the queries over the shared seed and the result grid.</summary>
Public Class GridTests

    ''' <summary>A step that types the stock base date and the sales period, picks the measure and presses F12.</summary>
    Private Shared Function RunWith(ByVal strBase As String, ByVal strFrom As String, ByVal strTo As String,
                                    ByVal rbn As Func(Of mFrmプリント範囲, RadioButton)) As Func(Of Boolean)
        Return Driver.OnForm(Of mFrmプリント範囲)(
            Sub(dlg)
                dlg.txt年月日２From.Text = strBase
                dlg.txt年月日３From.Text = strFrom
                dlg.txt年月日３To.Text = strTo
                rbn(dlg).Checked = True
                Press(dlg, 12)
            End Sub)
    End Function

    ''' <summary>Posts a click on footer key n, the same as Fn (Mono's SendKeys turns F-keys into other keys).</summary>
    Private Shared Sub Press(ByVal frm As Form, ByVal n As Integer)
        Dim btn As Button = CType(frm.Controls.Find("btnF" & n, True)(0), Button)
        frm.BeginInvoke(New MethodInvoker(AddressOf btn.PerformClick))
    End Sub

    ''' <summary>A step that clicks the dialog's 選択 button of item n, which opens that item's selection form.</summary>
    Private Shared Function OpenSelection(ByVal n As Integer) As Func(Of Boolean)
        Return Driver.OnForm(Of mFrmプリント範囲)(Sub(dlg) dlg.BeginInvoke(New MethodInvoker(AddressOf CType(dlg.Controls.Find("btn選択" & n, True)(0), Button).PerformClick)))
    End Function

    ''' <summary>A step that unpicks entry i of the selection form T and closes it.</summary>
    Private Shared Function Unpick(Of T As Form)(ByVal i As Integer) As Func(Of Boolean)
        Return Driver.OnForm(Of T)(
            Sub(frm)
                frm.Controls.OfType(Of CheckedListBox)().First().SetItemChecked(i, False)
                frm.Close()
            End Sub)
    End Function

    ''' <summary>The grid's visible rows as the user sees them, cells joined by "|".</summary>
    Private Shared Function GridLines(ByVal frm As Form) As String()
        Dim dgv As DataGridView = frm.Controls.Find("dgv", True).OfType(Of DataGridView)().First()
        Return dgv.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Visible).
            Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)))).ToArray()
    End Function

    ''' <summary>
    ''' 上代: sales are URKEI of November 2026 (the October and December lines left out), stock is UKEI up to
    ''' 2026/11/30 with KBN 1 added and KBN 11 taken off (the December receipt and the KBN 41 line left out).
    ''' Shares are of the store's column; in the TTL column of the grand total. F1 goes back to the dialog.
    ''' </summary>
    <Fact>
    Public Sub F12ShowsSalesStockAndSharesPerStoreAndDepartmentAndF1ClosesTheGrid()
        Db.Seed()
        Dim strLines() As String = Nothing
        Driver.RunProgram(False,
            RunWith("2026/11/30", "2026/11/01", "2026/11/30", Function(d) d.rbn1_1),
            Driver.OnForm(Of mFrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比)(
                Sub(frm)
                    strLines = GridLines(frm)
                    Press(frm, 1)
                End Sub),
            Function() Driver.Find(Of mFrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比)() Is Nothing,
            Driver.OnForm(Of mFrmプリント範囲)(Sub(dlg) Press(dlg, 1)))
        Assert.Equal({
            "ｱｲﾃﾑ||本店|駅前店|郊外店|TTL",
            "婦人|売上|1,400|2,000|0|3,400", "|構成比|43.75|74.07|0.00|41.46",
            "|在庫|4,000|4,000|0|8,000", "|構成比|50.00|76.92|0.00|44.44",
            "紳士|売上|1,800|0|800|2,600", "|構成比|56.25|0.00|34.78|31.71",
            "|在庫|4,000|0|2,700|6,700", "|構成比|50.00|0.00|56.25|37.22",
            "子供|売上|0|700|1,500|2,200", "|構成比|0.00|25.93|65.22|26.83",
            "|在庫|0|1,200|2,100|3,300", "|構成比|0.00|23.08|43.75|18.33",
            "TTL|売上|3,200|2,700|2,300|8,200", "|構成比|100.00|100.00|100.00|100.00",
            "|在庫|8,000|5,200|4,800|18,000", "|構成比|100.00|100.00|100.00|100.00"}, strLines)
    End Sub

    ''' <summary>A period and base date before every seeded line read no rows: message 15 and no grid.</summary>
    <Fact>
    Public Sub EmptyPeriodShowsMessage15AndNoGrid()
        Db.Seed()
        Dim strMsg As String = Nothing
        Dim blnGrid As Boolean = True
        Driver.RunProgram(False,
            RunWith("2026/09/30", "2026/09/01", "2026/09/30", Function(d) d.rbn1_1),
            Function()
                Dim box As Form = Driver.FindMessageBox()
                If box Is Nothing Then Return False
                strMsg = Driver.MessageText(box)
                blnGrid = Driver.Find(Of mFrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比)() IsNot Nothing
                box.Close()
                Return True
            End Function,
            Driver.OnForm(Of mFrmプリント範囲)(Sub(dlg) Press(dlg, 1)))
        Assert.Equal("該当するデータがありません。", strMsg)
        Assert.False(blnGrid)
    End Sub

    ''' <summary>
    ''' 数量 with only season 2 (夏) picked: the sales and stock lines of season 1 drop out, the stores stay.
    ''' </summary>
    <Fact>
    Public Sub PickedSeasonNarrowsTheQuantities()
        Db.Seed()
        Dim strLines() As String = Nothing
        Driver.RunProgram(False,
            OpenSelection(19), Unpick(Of Frm季節選択)(0),
            RunWith("2026/11/30", "2026/11/01", "2026/11/30", Function(d) d.rbn1_3),
            Driver.OnForm(Of mFrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比)(
                Sub(frm)
                    strLines = GridLines(frm)
                    frm.Close()
                End Sub),
            Driver.OnForm(Of mFrmプリント範囲)(Sub(dlg) Press(dlg, 1)))
        Assert.Equal({"婦人|売上|1|0|0|1", "|在庫|0|8|0|8", "紳士|売上|0|0|1|1", "|在庫|0|0|3|3",
                      "子供|売上|0|2|0|2", "|在庫|0|3|0|3", "TTL|売上|1|2|1|4", "|在庫|0|11|3|14"},
                     strLines.Where(Function(s) Not s.Contains("構成比")).Skip(1).ToArray())
        Assert.Equal("|構成比|0.00|72.73|0.00|57.14", strLines(4))
    End Sub

    ''' <summary>
    ''' 数量 with the supplier and maker items set to lists (flag 10) and supplier 200 (駅前店's lines) and
    ''' maker 6 (郊外店's lines) unpicked: only 本店's sales and stock are counted, and only its column shows.
    ''' </summary>
    <Fact>
    Public Sub PickedSuppliersAndMakersNarrowTheQuantities()
        Db.Seed()
        Db.Exec("INSERT INTO SNAME VALUES (1,7,100,'甲商事'),(1,7,200,'乙商事'),(1,8,5,'甲'),(1,8,6,'乙');
UPDATE URTZM SET SIIRE = CASE TENPO WHEN 2 THEN 200 ELSE 100 END, MAKER = CASE TENPO WHEN 3 THEN 6 ELSE 5 END;
UPDATE ZAIKO_RIREKI SET SIIRE = CASE TENPO WHEN 2 THEN 200 ELSE 100 END, MAKER = CASE TENPO WHEN 3 THEN 6 ELSE 5 END")
        Driver.RunProgram(False, Driver.OnForm(Of mFrmプリント範囲)(Sub(dlg) Press(dlg, 1)))
        Driver.Edit(Driver.DefinitionFile, "(<Xml仕入先>[^,]*,[^,]*,)0000", "${1}0010")
        Driver.Edit(Driver.DefinitionFile, "(<Xmlメーカー>[^,]*,[^,]*,)0000", "${1}0010")
        Dim strLines() As String = Nothing
        Driver.ContinueProgram(OpenSelection(7), Unpick(Of Frm仕入選択)(1), OpenSelection(8), Unpick(Of Frmメーカー選択)(1),
            RunWith("2026/11/30", "2026/11/01", "2026/11/30", Function(d) d.rbn1_3),
            Driver.OnForm(Of mFrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比)(
                Sub(frm)
                    strLines = GridLines(frm)
                    frm.Close()
                End Sub),
            Driver.OnForm(Of mFrmプリント範囲)(Sub(dlg) Press(dlg, 1)))
        Assert.Equal({"ｱｲﾃﾑ||本店|TTL", "TTL|売上|6|6", "|在庫|14|14"}, {strLines(0), strLines(strLines.Length - 4), strLines(strLines.Length - 2)})
    End Sub

End Class
