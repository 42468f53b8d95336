' Shows a grid with one record per department and one column per store, holding sales, stock and
' each value's share, plus TTL totals, and lets the user print it, write a PDF or write a CSV. On
' Shown, the header and function-key panels are set up, the selected stores go into a label, and
' 店別ｱｲﾃﾑ別売上在庫構成比表示処理 walks gdtbMain, which it expects grouped by BUMON, to fill the department
' records. It then re-sorts gdtbMain by store and totals each store into a last TTL record. The
' subﾃﾞｰﾀ設定 helpers write cells and compute shares against gdtbTenpoTotal (per store) or the 9999
' row of gdtbBumonTotal (grand total), reading module fields such as mRow_Main, the department and
' grand sums, and the per-store arrays. Function keys arrive in CntFP_cntFkey_Down; the CSV path
' pads gdtbMain to one row per store and department and writes one line per department. Several
' steps replace the shared gdtbMain with a re-sorted copy, so its row order after this form runs
' differs from the order it arrived in.
Option Strict On

Imports GrapeCity.Win.ElTabelle
Public Class mFrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比
#Region " 定数定義 "
    '     共通ファンクション 
    Const C_F終了 As Integer = 1

    Const C_F中止 As Integer = 3
    Const C_F印刷 As Integer = 5

    Const C_F即印刷 As Integer = 6

    Const C_FＰＤＦ As Integer = 7
    Const C_FＣＳＶ As Integer = 8
    Const C_F実行 As Integer = 12
    Const C_店舗 As Integer = 1

    ''' <summary>
    ''' Column count of the grid template before the columns past the TTL column are removed.
    ''' </summary>
    Const C_MAX_列数 As Integer = 80
    ''' <summary>
    ''' Rows inside one grid record: 0 is the header with store names, then sales, sales share,
    ''' stock and stock share.
    ''' </summary>
    Const C_ﾍｯﾀﾞｰ行 As Integer = 0
    Const C_売上行 As Integer = 1
    Const C_売上_構成比行 As Integer = 2
    Const C_在庫行 As Integer = 3
    Const C_在庫_構成比行 As Integer = 4

    ''' <summary>
    ''' Template column of the first store; store columns follow in gdtbTenpoTotal order and the TTL
    ''' column comes right after the last one.
    ''' </summary>
    Const C_ﾃﾞｰﾀ開始位置 As Integer = 2
#End Region

#Region " 変数定義 "
    ''' <summary>
    ''' Current gdtbTenpoTotal row; subﾃﾞｰﾀ設定＿Tenpo reads its TENPO, so it must point at the right
    ''' store before that call.
    ''' </summary>
    Dim mRow_TenpoTotal As DataRow
    ''' <summary>
    ''' Current gdtbMain row, read by subﾃﾞｰﾀ設定＿Normal for the name, values and store lookup.
    ''' </summary>
    Dim mRow_Main As DataRow
    Dim mRow_Work As DataRow
    ''' <summary>
    ''' Per-store sums, one slot per store in the order met in the TENPO-sorted gdtbMain; slot k
    ''' feeds store column k of the TTL record.
    ''' </summary>
    Dim mdecTenpo_Uriage() As Decimal
    Dim mdecTenpo_Zaiko() As Decimal

    ''' <summary>
    ''' Running sums for the department being filled; written to its TTL column and reset to 0 at
    ''' each department break and at the end.
    ''' </summary>
    Dim mdecBumon_Uriage As Decimal = 0D
    Dim mdecBumon_Zaiko As Decimal = 0D
    ''' <summary>
    ''' Grand sums over all gdtbMain rows, written to the TTL cell of the TTL record; nothing here
    ''' resets them, so they hold a single run of the display routine.
    ''' </summary>
    Dim mdecTtl_Uriage As Decimal = 0D
    Dim mdecTtl_Zaiko As Decimal = 0D
    ''' <summary>
    ''' Break keys; mintBumon_Key detects department changes in the first pass and mintTenpo_Key
    ''' store changes in the store-totals pass.
    ''' </summary>
    Dim mintBumon_Key As Integer = 0
    Dim mintTenpo_Key As Integer = 0
    ''' <summary>
    ''' CSV line being built; fncCSV_Write_Item clears it for each line and subCSVﾃﾞｰﾀ作成 appends
    ''' fields to it.
    ''' </summary>
    Dim mstrData As String

    ''' <summary>
    ''' Current gdtbMain row for the CSV writer, shared with subCSVﾃﾞｰﾀ作成.
    ''' </summary>
    Dim mRow_Csv As DataRow
#End Region

#Region " フォームイベント処理 "

    ''' <summary>
    ''' Turns F1 to F24 into 1 to 24 for CntFP: Keys.F1 is 112, so F5 (116) gives 116 - 111 = 5,
    ''' matching the C_F constants.
    ''' </summary>
    Private Sub mFrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If CInt(e.KeyCode) >= System.Windows.Forms.Keys.F1 And CInt(e.KeyCode) <= System.Windows.Forms.Keys.F24 Then
            Call CntFP.cntFkey_Down_Chk(CInt(e.KeyCode) - (Keys.F1 - 1))
        End If
    End Sub

    ''' <summary>
    ''' Fills the header and function-key panels, then the store label and the grid, once the form
    ''' is first shown.
    ''' </summary>
    Private Sub FrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        ' The first item's memo text becomes the title used on the header, in the CSV and PDF
        ' dialog titles and in both file names.
        gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd

        ' Header panel slots 0 to 8: title, name, version, then label and value pairs for store,
        ' terminal and staff; "####0" prints the numbers without separators.
        CntHP.mcntHP_Init()
        CntHP.mcntHP_NAME(0) = gHeaderTitle
        CntHP.mcntHP_NAME(1) = gstrName
        CntHP.mcntHP_NAME(2) = gstrVER
        CntHP.mcntHP_NAME(3) = "店舗番号:"
        CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
        CntHP.mcntHP_NAME(5) = "端末番号:"
        CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
        CntHP.mcntHP_NAME(7) = "担当者:"
        CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
        CntHP.mcntHP_Disp()

        CntFP.mcntFP_Init()
        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(C_F終了) = True
        CntFP.mcntFPstrL_NAME(C_F終了) = "F" & C_F終了
        CntFP.mcntFPstrB_NAME(C_F終了) = "終了"
        CntFP.mcntFPcolBColor(C_F終了) = Color.LightCoral
        CntFP.mcntFPcolFColor(C_F終了) = Color.Black

        CntFP.mcntFPintF_FUNC(C_F中止) = False
        CntFP.mcntFPstrL_NAME(C_F中止) = "F" & C_F中止
        CntFP.mcntFPstrB_NAME(C_F中止) = "中止"
        CntFP.mcntFPcolBColor(C_F中止) = Color.LightPink
        CntFP.mcntFPcolFColor(C_F中止) = Color.Red

        CntFP.mcntFPintF_FUNC(C_F印刷) = True
        CntFP.mcntFPstrL_NAME(C_F印刷) = "F" & C_F印刷
        CntFP.mcntFPstrB_NAME(C_F印刷) = "印刷"
        CntFP.mcntFPcolBColor(C_F印刷) = gcolB表示
        CntFP.mcntFPcolFColor(C_F印刷) = gcolF表示

        CntFP.mcntFPintF_FUNC(C_F即印刷) = True
        CntFP.mcntFPstrL_NAME(C_F即印刷) = "F" & C_F即印刷
        CntFP.mcntFPstrB_NAME(C_F即印刷) = "即印刷"
        CntFP.mcntFPcolBColor(C_F即印刷) = gcolB即印字
        CntFP.mcntFPcolFColor(C_F即印刷) = gcolF即印字

        CntFP.mcntFPintF_FUNC(C_FＰＤＦ) = True
        CntFP.mcntFPstrL_NAME(C_FＰＤＦ) = "F" & C_FＰＤＦ
        CntFP.mcntFPstrB_NAME(C_FＰＤＦ) = "ＰＤＦ"
        CntFP.mcntFPcolBColor(C_FＰＤＦ) = gcolBＰＤＦ
        CntFP.mcntFPcolFColor(C_FＰＤＦ) = gcolFＰＤＦ

        CntFP.mcntFPintF_FUNC(C_FＣＳＶ) = True
        CntFP.mcntFPstrL_NAME(C_FＣＳＶ) = "F" & C_FＣＳＶ
        CntFP.mcntFPstrB_NAME(C_FＣＳＶ) = "ＣＳＶ"
        CntFP.mcntFPcolBColor(C_FＣＳＶ) = gcolBＣＳＶ
        CntFP.mcntFPcolFColor(C_FＣＳＶ) = gcolFＣＳＶ

        CntFP.cntsubFP_Disp(1)
        ' Store label first, then the grid build, which also fills the module sums and arrays used
        ' by the TTL record.
        Call Me.店舗表示処理()
        Call 店別ｱｲﾃﾑ別売上在庫構成比表示処理()

    End Sub

    ''' <summary>
    ''' Fills lbl店舗NmFrom from the print-range form. With flag 10 or 11, it lists each selected
    ''' store name with a trailing comma, e.g. "A,B,". Otherwise, it shows "from～to" when the
    ''' processing store is 99999 and the range flag is 1, and just the from name in other cases.
    ''' With flag 0 the label is set empty.
    ''' </summary>
    Private Sub 店舗表示処理()

        Dim mintI As Integer
        Dim mstrTenpo As String = ""
        Dim mstrTenpoNm As String = ""

        If gudt項目Data(C_店舗).mintFlag <> 0 Then
            If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then
                For mintI = 0 To gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max - 1
                    If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(mintI).blnTSEL = True Then
                        mstrTenpo = mstrTenpo & Format(gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(mintI).intCd, "####0") & ","
                        mstrTenpoNm = mstrTenpoNm & gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(mintI).strTNM.Trim() & ","
                    End If
                Next
            Else
                If gintIni処理店舗 = 99999 Then
                    If gudt項目Data(C_店舗).mintToTxtFlag = 1 Then
                        mstrTenpoNm = mstrTenpoNm & gFrmプリント範囲.lbl店舗NmFrom.Text & "～" & gFrmプリント範囲.lbl店舗NmTo.Text
                    Else
                        mstrTenpoNm = mstrTenpoNm & gFrmプリント範囲.lbl店舗NmFrom.Text
                    End If
                Else
                    mstrTenpoNm = mstrTenpoNm & gFrmプリント範囲.lbl店舗NmFrom.Text
                End If
            End If
        End If
        lbl店舗NmFrom.Text = mstrTenpoNm

    End Sub

    ''' <summary>
    ''' Builds the grid: a header of store names, one record per department from a pass over
    ''' gdtbMain in its arrival order, then a TTL record from a second pass over gdtbMain sorted by
    ''' store. Each store's column is taken from its INDEX field in gdtbTenpoTotal.
    ''' </summary>
    Private Sub 店別ｱｲﾃﾑ別売上在庫構成比表示処理()
        Dim intI As Integer
        Dim intJ As Integer
        Dim intX As Integer = 0
        Dim intY As Integer = 0
        Dim intk As Integer = 0

        ' Starts with one record; each department break adds one and the TTL record one more. With
        ' 3 departments that is 1 + 2 breaks + 1 = 4 records, indices 0 to 3.
        mrs店別ｱｲﾃﾑ別売上在庫構成比.MaxMRows = 1
        Dim iRow As Integer = 0
        intI = 0
        intJ = 0

        ' Drawing and visibility stay off until the end, so the many cell writes are not painted
        ' one by one.
        mrs店別ｱｲﾃﾑ別売上在庫構成比.Redraw = False
        mrs店別ｱｲﾃﾑ別売上在庫構成比.Visible = False

        Dim Row() As Object '配列を宣言
        Dim objMrstmp As GrapeCity.Win.ElTabelle.Template

        ' The column removal is done on a clone of the template, which is then assigned back to
        ' the grid.
        objMrstmp = CType(mrs店別ｱｲﾃﾑ別売上在庫構成比.Template.Clone(), GrapeCity.Win.ElTabelle.Template)
        ' Drops template columns from just past the TTL column. With 5 stores, the stores fill
        ' columns 2 to 6, TTL is column 7, and removal starts at column 8. The second argument
        ' evaluates to 80 - (5 + 2 + 1) = 72.
        objMrstmp.Cells.RemoveColumn(gdtbTenpoTotal.Rows.Count + C_ﾃﾞｰﾀ開始位置 + 1, C_MAX_列数 - (gdtbTenpoTotal.Rows.Count + C_ﾃﾞｰﾀ開始位置 + 1), False)
        mrs店別ｱｲﾃﾑ別売上在庫構成比.Template = objMrstmp

        ReDim Me.mdecTenpo_Uriage(0)
        ReDim Me.mdecTenpo_Zaiko(0)

        ' Header row of record 0 gets one store name per column in gdtbTenpoTotal row order; intX
        ' walks that table while intI walks the columns.
        For intI = C_ﾃﾞｰﾀ開始位置 To C_ﾃﾞｰﾀ開始位置 + gdtbTenpoTotal.Rows.Count - 1
            'ﾍｯﾀﾞｰ部の設定
            If intI > 78 Then
                'なぜか79列は作成不可なのでここで切り捨て
                Exit For
            End If
            mRow_TenpoTotal = gdtbTenpoTotal.Rows(intX)
            mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(iRow)(intI, C_ﾍｯﾀﾞｰ行).Text = gFnc店舗名称取得(CInt(mRow_TenpoTotal("TENPO")))
            intX = intX + 1

        Next
        ' After the loop intI is one past the last store column, so TTL lands right after it; with
        ' 5 stores that is column 7. If the loop stopped at column 79, TTL is written there.
        mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(iRow)(intI, C_ﾍｯﾀﾞｰ行).Text = "TTL"

        iRow = 0
        intI = 0
        intX = 0
        intY = 0
        ' One-element key reused for each Rows.Find on gdtbTenpoTotal, so that table's primary key
        ' must be TENPO alone.
        Row = New Object(0) {} '配列を初期化

        ' Fills the department records; each gdtbMain row is consumed once, and intY makes the
        ' first pass load the first row and its break keys.
        Do Until intX = gdtbMain.Rows.Count
            'ブレイクキー　初期値設定
            If intY = 0 Then
                mRow_Main = gdtbMain.Rows(intX)
                mintBumon_Key = CInt(mRow_Main("BUMON"))
                mintTenpo_Key = CInt(mRow_Main("TENPO"))
                intY = 1
            End If
            ' Each pass consumes one gdtbMain row of the current department; the counter is not
            ' used to place cells.
            For intI = C_ﾃﾞｰﾀ開始位置 To C_ﾃﾞｰﾀ開始位置 + gdtbTenpoTotal.Rows.Count + 1
                ' Only record 0 keeps its header row visible; later records hide it by giving it
                ' height 0.
                If iRow > 0 Then
                    mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(iRow).SetRowHeight(C_ﾍｯﾀﾞｰ行, 0)
                End If
                Row(0) = mRow_Main("TENPO")
                Dim objDataRow As DataRow
                ' The store's INDEX field, not intI, chooses the column. A store missing from
                ' gdtbTenpoTotal gets no cell but still adds to the department and grand sums
                ' below.
                objDataRow = ModSK5010_Main.gdtbTenpoTotal.Rows.Find(Row)
                If objDataRow Is Nothing Then
                Else
                    'ﾃﾞｰﾀ行の設定
                    Call subﾃﾞｰﾀ設定＿Normal(iRow, CInt(objDataRow("INDEX")))
                End If

                '部門単位にﾒﾓﾘ
                mdecBumon_Uriage = mdecBumon_Uriage + CDec(mRow_Main("URIAGE"))
                mdecBumon_Zaiko = mdecBumon_Zaiko + CDec(mRow_Main("ZAIKO"))

                '総合計にﾒﾓﾘ

                mdecTtl_Uriage += CDec(mRow_Main("URIAGE"))
                mdecTtl_Zaiko += CDec(mRow_Main("ZAIKO"))

                intX = intX + 1

                ' On the last row the final department's TTL cell is written, and Exit Do skips
                ' iRow += 1, so iRow stays on that record until the TTL record step.
                If intX = gdtbMain.Rows.Count Then

                    Call subﾃﾞｰﾀ設定＿Bumon(iRow, C_ﾃﾞｰﾀ開始位置 + gdtbTenpoTotal.Rows.Count)
                    mdecBumon_Uriage = 0D
                    mdecBumon_Zaiko = 0D
                    Exit Do
                End If
                mRow_Main = gdtbMain.Rows(intX)

                '          ブレ－ク判定
                If mintBumon_Key <> CInt(mRow_Main("BUMON")) Then
                    ' The department total must be written before its sums are reset for the next
                    ' department.
                    Call subﾃﾞｰﾀ設定＿Bumon(iRow, C_ﾃﾞｰﾀ開始位置 + gdtbTenpoTotal.Rows.Count)
                    mdecBumon_Uriage = 0D
                    mdecBumon_Zaiko = 0D
                    mintBumon_Key = CInt(mRow_Main("BUMON"))
                    ' Adds a record for the next department; Exit For then lets iRow move on to
                    ' it.
                    mrs店別ｱｲﾃﾑ別売上在庫構成比.MaxMRows += 1
                    Exit For

                End If
            Next

            ' Reached after a department break; moves to the record just added.
            iRow += 1

        Loop

        ' Re-sorts gdtbMain by TENPO, then BUMON, so each store's rows sit together for the
        ' per-store sums. Sorted rows are copied into a clone with the same schema, the old table
        ' is cleared, and the shared gdtbMain reference is replaced.
        Dim strSort As String
        'ソート対象とするデータビューを宣言する
        Dim dvSort As DataView
        'コピー先となる変数
        Dim dt As DataTable
        'ソートの値を設定
        strSort = "TENPO , BUMON "
        '宣言したデータビューにソート対象の値を入れる
        dvSort = gdtbMain.DefaultView
        dt = gdtbMain.Clone()
        'ここでSortを設定する
        dvSort.Sort = strSort
        'コピー先のテーブルにソートした値を入れる
        For Each rowview As DataRowView In dvSort
            'ソートされたデータを追加する
            dt.ImportRow(rowview.Row)
        Next
        'ソートされたデータを元のメモリに入れる
        gdtbMain.Clear()
        gdtbMain = dt

        'ﾃﾞｰﾀ行
        intX = 0
        intY = 0
        intk = 0

        ' Sums each store's rows into the two arrays and opens a new slot when TENPO changes.
        ' Sorted sales rows (store 1, 100), (store 1, 50), (store 3, 70) give sales slots [150,
        ' 70].
        Do Until intX > gdtbMain.Rows.Count - 1
            If intY = 0 Then
                '取得(最初の１レコード目)
                mRow_Main = gdtbMain.Rows(intX)
                'マスターから前レコードとのキー比較用にデータ保存
                mintTenpo_Key = CInt(mRow_Main("TENPO"))
                intY = 1
            End If

            If mintTenpo_Key = CInt(mRow_Main("TENPO")) Then
                mdecTenpo_Uriage(intk) += CDec(mRow_Main("URIAGE"))
                mdecTenpo_Zaiko(intk) += CDec(mRow_Main("ZAIKO"))
            Else
                ' ReDim Preserve grows both arrays by one and keeps earlier slots; the new slot is
                ' set from the row, not added to.
                mintTenpo_Key = CInt(mRow_Main("TENPO"))
                intk += 1
                ReDim Preserve Me.mdecTenpo_Uriage(intk)
                ReDim Preserve Me.mdecTenpo_Zaiko(intk)
                Me.mdecTenpo_Uriage(intk) = CDec(mRow_Main("URIAGE"))
                Me.mdecTenpo_Zaiko(intk) = CDec(mRow_Main("ZAIKO"))

            End If
            'ﾚｺｰﾄﾞを１件見る
            intX = intX + 1
            '全ﾚｺｰﾄﾞを見終わった
            If intX > gdtbMain.Rows.Count - 1 Then
                Exit Do
            End If

            '１レコード分のデータ保存
            mRow_Main = gdtbMain.Rows(intX)

        Loop

        ' Adds the TTL record and fills it column by column. intJ goes from 0 up to the store
        ' count and stops there, so store column k gets slot k, and the TTL column receives intJ =
        ' count, which the TTL branch ignores. Slot k belongs to column k only when stores come in
        ' the same order in gdtbTenpoTotal and in the TENPO-sorted gdtbMain, each with at least
        ' one row.
        intJ = 0
        '行のインデックスを更新
        iRow += 1
        mrs店別ｱｲﾃﾑ別売上在庫構成比.MaxMRows += 1
        For intI = C_ﾃﾞｰﾀ開始位置 To C_ﾃﾞｰﾀ開始位置 + gdtbTenpoTotal.Rows.Count
            If intJ < gdtbTenpoTotal.Rows.Count Then
                mRow_TenpoTotal = gdtbTenpoTotal.Rows(intJ)
            End If
            '3列目から合計のデータを表示するための処理
            Call subﾃﾞｰﾀ設定＿Tenpo(iRow, intI, intJ)
            If intJ < gdtbTenpoTotal.Rows.Count Then
                intJ = intJ + 1
            End If

        Next
        ' The TTL record hides its header row like the other records after the first.
        mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(iRow).SetRowHeight(C_ﾍｯﾀﾞｰ行, 0)
        mrs店別ｱｲﾃﾑ別売上在庫構成比.Redraw = True
        mrs店別ｱｲﾃﾑ別売上在庫構成比.Visible = True

    End Sub

    ''' <summary>
    ''' Runs the action for a function key number raised by CntFP. F1 closes the form at once. Any
    ''' other number first shows message 37. The print keys then capture the screen and open
    ''' mFrmRptPrint with gintPrintType 1 (preview), 2 (print at once) or 3 (PDF), and F8 goes to
    ''' the CSV routine. Numbers without a case only show the message.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        Dim FrmPrint As mFrmRptPrint
        Dim intPDF_END As Integer

        Select Case e
            Case C_F終了
                Me.Close()
                Exit Sub
        End Select

        FrmPrint = New mFrmRptPrint
        With gobjCommDB
            If .FncGET_MSG(37, 37) Then
                CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        ' This message is shown on every key but F1 before the action runs.
        CntFP.cntsubFP_Disp(5)

        Select Case e
            Case C_F印刷   'プレヴュー印刷
                ' Captured before ShowDialog, so Alt+PrintScreen takes this form and not the print
                ' dialog.
                Call subScreenImage_Get()
                gintPrintType = 1
                Call FrmPrint.ShowDialog()
                FrmPrint.Dispose()
                FrmPrint = Nothing

            Case C_F即印刷
                Call subScreenImage_Get()
                gintPrintType = 2
                Call FrmPrint.ShowDialog()
                FrmPrint.Dispose()
                FrmPrint = Nothing

            Case C_FＰＤＦ
                Call subScreenImage_Get()

                With gobjCommDB
                    If .FncGET_MSG(28, 28) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)

                ' The print form opens only when the file choice returned status 0; subPDFFile_Out
                ' has already reported the other statuses.
                intPDF_END = subPDFFile_Out()
                If intPDF_END = 0 Then
                    gintPrintType = 3
                    Call FrmPrint.ShowDialog()
                    FrmPrint.Dispose()
                    FrmPrint = Nothing
                End If

            Case C_FＣＳＶ
                'ＣＳＶ書出し用の処理
                Call subＣＳＶ書出処理()

        End Select

    End Sub
#End Region

#Region " 印刷処理 "
    ''' <summary>
    ''' Sends Alt+PrintScreen so the active window is copied to the clipboard, reads it back as a
    ''' bitmap, and saves ScreenImage.bmp. The file goes to the working directory when gintSYS_TYPE
    ''' is 0, otherwise to LOCALUSER\&lt;user id&gt;\ relative to it. With no bitmap on the
    ''' clipboard nothing is saved, and any earlier file at that path stays as it was.
    ''' </summary>
    Private Sub subScreenImage_Get()
        Dim Image As System.Drawing.Bitmap
        System.Windows.Forms.SendKeys.SendWait("%{PRTSC}") 'アクティブウィンドウの画像をクリップボードにコピー
        'ｸﾘｯﾌﾟﾎﾞｰﾄﾞのデータをｵﾌﾞｼﾞｪｸﾄに格納
        Dim objData As System.Windows.Forms.IDataObject = System.Windows.Forms.Clipboard.GetDataObject()

        'クリップボードにビットマップ形式のデータが入っているか確認
        If objData IsNot Nothing AndAlso objData.GetDataPresent(System.Windows.Forms.DataFormats.Bitmap) Then
            'コピーされた画像を取得 
            Image = CType(objData.GetData(System.Windows.Forms.DataFormats.Bitmap), System.Drawing.Bitmap)
            If gobjCommDB.gintSYS_TYPE = 0 Then
                Image.Save("ScreenImage.bmp", System.Drawing.Imaging.ImageFormat.Bmp)
            Else
                '画像をLOCALUSER\<ﾕｰｻﾞID>に保存
                Image.Save("LOCALUSER\" & gobjCommDB.gstrUSER_ID & "\ScreenImage.bmp", System.Drawing.Imaging.ImageFormat.Bmp)
            End If
            Image.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Sets up the shared writer in gobjCommDB and lets pfcCSV_Write_Main choose a target file,
    ''' then acts on its status. Only status 0 writes: the header lines, then the data lines, then
    ''' message 27, and the chosen path is kept in gstrIniCSV_WRITE_PATHLast. Statuses 1, 2 and
    ''' others only show messages 21, 22 and 20.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        Dim intCSV_END As Integer

        With gobjCommDB
            If .FncGET_MSG(26, 26) Then
                CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        CntFP.cntsubFP_Disp(5)

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"

        ' With the "last" flag at 1 the dialog starts at the last path used; otherwise it starts
        ' at the configured CSV path.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If

        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"


        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        gobjCommDB.pfcCSV_Write_Main()


        intCSV_END = gobjCommDB.mintCSV_Write_Status
        Select Case intCSV_END

            Case 0
                ' A failed write stops here without message 27; the failing function has already
                ' shown message 20.
                If fncCSV_Write_Head() = False Then
                    Exit Sub
                End If
                If fncCSV_Write_Item() = False Then
                    Exit Sub
                End If
                With gobjCommDB
                    If .FncGET_MSG(27, 27) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
                gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path


            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)

            Case 2
                With gobjCommDB
                    If .FncGET_MSG(22, 22) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)

            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)

        End Select

    End Sub

    ''' <summary>
    ''' Writes the three header lines in order: title with program id, store list, column titles.
    ''' The first write passes False as the second argument of pfcCSV_Write_Item, and later writes
    ''' pass True. The title line carries its own CrLf. At the first failure it returns False and
    ''' the later lines are not written.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        Dim strDATA As String = ""

        '画面名('SPNM)
        strDATA = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & ControlChars.CrLf
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strDATA) = True Then

            If fncCSV_Write_Title_Tenpo() = True Then
                If fncCSV_Write_Title() = True Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If

        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If

    End Function

    ''' <summary>
    ''' Store line: "店舗:" followed by each selected store name from the print-range form plus a
    ''' space, e.g. "店舗:A B ". It reads the selection flags directly, whatever store flag 店舗表示処理
    ''' acted on.
    ''' </summary>
    Private Function fncCSV_Write_Title_Tenpo() As Boolean

        Dim mstrTenpo As String = ""
        Dim mintI As Integer
        Dim strData As String
        Dim mstrTenpoNm As String = ""

        For mintI = 0 To gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max - 1
            If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(mintI).blnTSEL = True Then
                mstrTenpo = mstrTenpo & Format(gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(mintI).intCd, "####0") & ","
                mstrTenpoNm = mstrTenpoNm & gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(mintI).strTNM.Trim() & " "
            End If
        Next

        strData = "店舗:" & mstrTenpoNm
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
            Return True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If


    End Function

    ''' <summary>
    ''' Column title line: "ｱｲﾃﾑ名称," then four titles per store in gdtbTenpoTotal row order (sales,
    ''' sales share, stock, stock share), each ending in a comma, so 2 stores give 9 fields and a
    ''' trailing comma. Data fields follow the TENPO order of the padded table, so the two orders
    ''' must agree for the columns to line up.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean

        '見出し出力


        Dim mintI As Integer = 0

        Dim mrow As DataRow = Nothing
        Dim strData As String = "ｱｲﾃﾑ名称,"

        For mintI = 0 To gdtbTenpoTotal.Rows.Count - 1
            mrow = gdtbTenpoTotal.Rows(mintI)
            strData = strData & gFnc店舗名称取得(CInt(mrow("TENPO"))) & "＿売上,"
            strData = strData & gFnc店舗名称取得(CInt(mrow("TENPO"))) & "＿売上＿構成比,"
            strData = strData & gFnc店舗名称取得(CInt(mrow("TENPO"))) & "＿在庫,"
            strData = strData & gFnc店舗名称取得(CInt(mrow("TENPO"))) & "＿在庫＿構成比,"

        Next

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
            Return True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If


    End Function

    ''' <summary>
    ''' Writes one line per department: its name, then sales, share, stock and share for each of its
    ''' store rows. gdtbMain is sorted, then rebuilt by subCSV出力用ﾃﾞｰﾀ作成 into one row per store and
    ''' department in BUMON, TENPO order, so each department line gets a field group for each store.
    ''' Returns False after the first failed write and stops output.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        Dim intMeisai As Integer = 0
        Dim intI As Integer = 0
        Dim intY As Integer = 0
        Dim mintBumon_Key As Integer = 0
        Dim intX As Integer = 0
        Dim dvSort As DataView
        Dim dt As DataTable

        ' Progress bar on the print-range form: its maximum is the row count before padding, and
        ' its value counts the lines written.
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intMeisai

        fncCSV_Write_Item = True

        Dim strSort As String
        strSort = "TENPO , BUMON "
        '宣言したデータビューにソート対象の値を入れる
        dvSort = gdtbMain.DefaultView
        dt = gdtbMain.Clone()
        'ここでSortを設定する
        dvSort.Sort = strSort
        'コピー先のテーブルにソートした値を入れる
        For Each rowview As DataRowView In dvSort
            dt.ImportRow(rowview.Row)
        Next
        gdtbMain.Clear()
        gdtbMain = dt

        'データ設定
        Call subCSV出力用ﾃﾞｰﾀ作成()

        ' Each pass builds and writes one line from the rebuilt gdtbMain; an empty table writes no
        ' data lines.
        Do Until intX = gdtbMain.Rows.Count
            intMeisai += 1

            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intMeisai

            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            mstrData = ""

            'ブレイクキー　初期値設定
            If intY = 0 Then

                '取得(最初の１レコード目)
                mRow_Csv = gdtbMain.Rows(intX)
                'マスターから前レコードとのキー比較用にデータ保存
                mintBumon_Key = CInt(mRow_Csv("BUMON"))

                intY = 1
            End If
            mstrData = mstrData & gFnc部門名称取得(CInt(mRow_Csv("BUMON"))) & ","

            ' Up to 78 rows (2 to 79) go on one line; a department with more continues on a new
            ' line headed by the same name, because its break key is unchanged.
            For intI = 2 To 79
                'Write項目設定
                Call subCSVﾃﾞｰﾀ作成()
                'ﾚｺｰﾄﾞを１件見る
                intX = intX + 1
                '全ﾚｺｰﾄﾞを見終わった
                If intX = gdtbMain.Rows.Count Then
                    Exit For
                End If
                '１レコード分のデータ保存
                mRow_Csv = gdtbMain.Rows(intX)
                '          ブレ－ク判定
                If mintBumon_Key <> CInt(mRow_Csv("BUMON")) Then
                    'ブレイクキー設定
                    mintBumon_Key = CInt(mRow_Csv("BUMON"))
                    Exit For

                End If
            Next

            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, mstrData) = True Then
            Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                fncCSV_Write_Item = False
                Exit Do
            End If
        Loop
    End Function

    ''' <summary>
    ''' Appends four fields for mRow_Csv: raw sales, sales share, raw stock, stock share. A share is
    ''' the row value over its store's gdtbTenpoTotal value times 100, formatted ###0.00, so 250 of
    ''' 1000 gives "25.00". A missing store row or a zero on either side gives "0.00".
    ''' </summary>
    Sub subCSVﾃﾞｰﾀ作成()
        Dim objRow(0) As Object
        Dim objRowKey As DataRow

        '売上
        mstrData = mstrData & mRow_Csv("URIAGE").ToString & ","
        '売上構成比を求める
        objRow(0) = mRow_Csv("TENPO")
        objRowKey = gdtbTenpoTotal.Rows.Find(objRow)
        If objRowKey Is Nothing Then
            mstrData = mstrData & Format(0, "###0.00") & ","
        Else
            If CDec(mRow_Csv("URIAGE")) = 0 Or CDec(objRowKey("URIAGE")) = 0 Then
                mstrData = mstrData & Format(0, "###0.00") & ","
            Else
                mstrData = mstrData & Format((CDec(mRow_Csv("URIAGE")) / CDec(objRowKey("URIAGE"))) * 100, "###0.00") & ","
            End If

        End If

        '在庫
        mstrData = mstrData & mRow_Csv("ZAIKO").ToString & ","
        '在庫構成比を求める
        objRow(0) = mRow_Csv("TENPO")
        objRowKey = gdtbTenpoTotal.Rows.Find(objRow)
        If objRowKey Is Nothing Then
            mstrData = mstrData & Format(0, "###0.00") & ","
        Else
            If CDec(mRow_Csv("ZAIKO")) = 0 Or CDec(objRowKey("ZAIKO")) = 0 Then
                mstrData = mstrData & Format(0, "###0.00") & ","
            Else
                mstrData = mstrData & Format((CDec(mRow_Csv("ZAIKO")) / CDec(objRowKey("ZAIKO"))) * 100, "###0.00") & ","
            End If

        End If


    End Sub

    ''' <summary>
    ''' Rebuilds gdtbMain so it holds one row for each store in gdtbTenpoTotal and each department
    ''' in gdtbBumonTotal except 9999, taking sales and stock from the matching gdtbMain row or 0.
    ''' With 2 stores and 3 departments the result has 6 rows even if gdtbMain had 4, and rows whose
    ''' pair falls outside that grid are dropped. The result is sorted BUMON, TENPO for the line
    ''' writer.
    ''' </summary>
    Private Sub subCSV出力用ﾃﾞｰﾀ作成()
        Dim intX As Integer = 0
        Dim intY As Integer = 0
        Dim dt As DataTable
        Dim odt As DataTable
        Dim strSort As String
        Dim dvSort As DataView
        Dim objRow() As Object
        Dim mRowC As DataRow = Nothing
        Dim mRowTtl As DataRow = Nothing
        Dim objDataRow As DataRow
        Dim objDataRow2 As DataRow
        Dim tbl As DataTable
        Dim drow As DataRow

        '自項目の退避用ワーク
        Dim dtbWork As DataTable
        Dim drowWork As DataRow

        ' The clones keep gdtbMain's schema and primary key, which the two-value Rows.Find calls
        ' need as (TENPO, BUMON).
        tbl = gdtbMain.Clone()
        dtbWork = gdtbMain.Clone()
        ReDim objRow(1)
        '項目用のワークをクリアした状態で前に持つ
        drowWork = dtbWork.NewRow

        '総計ﾚｺｰﾄﾞのがない部門レコードを追加する ----　ここから　‐------------

        For intX = 0 To gdtbTenpoTotal.Rows.Count - 1
            mRowC = gdtbTenpoTotal.Rows(intX)

            For intY = 0 To gdtbBumonTotal.Rows.Count - 1
                mRowTtl = gdtbBumonTotal.Rows(intY)
                If CInt(mRowTtl("BUMON")) <> 9999 Then
                    objRow(0) = mRowC("TENPO")
                    objRow(1) = mRowTtl("BUMON")
                    ' tbl starts empty, so Find only skips a pair already added, as when
                    ' gdtbBumonTotal lists a department twice.
                    objDataRow2 = tbl.Rows.Find(objRow)
                    If objDataRow2 Is Nothing Then
                        drow = tbl.NewRow
                        drow("TENPO") = mRowC("TENPO")
                        drow("BUMON") = mRowTtl("BUMON")
                        drow("URIAGE") = 0
                        drow("ZAIKO") = 0
                        tbl.Rows.Add(drow)
                    End If
                End If
            Next
        Next

        ' Sorted by TENPO, BUMON so the work table below is built in that order.
        strSort = "TENPO , BUMON "
        dvSort = tbl.DefaultView
        odt = tbl.Clone()
        dvSort.Sort = strSort
        For Each rowviewsort As DataRowView In dvSort
            'ソートされたデータを追加する
            odt.ImportRow(rowviewsort.Row)
        Next
        tbl.Clear()
        'ソートされたデータを元のメモリに入れる
        tbl = odt

        '総計ﾚｺｰﾄﾞのがない部門レコードを追加する ----　ここまで　‐------------

        '部門別のグループテーブル作成 ----　ここから　‐------------
        drowWork = dtbWork.NewRow
        For intX = 0 To tbl.Rows.Count - 1
            '取得
            mRowC = tbl.Rows(intX)
            objRow(0) = mRowC("TENPO")
            objRow(1) = mRowC("BUMON")
            ' Looks up the pair in gdtbMain; an absent pair gets zero sales and stock.
            objDataRow = gdtbMain.Rows.Find(objRow)
            If objDataRow Is Nothing Then
                drowWork = dtbWork.NewRow
                drowWork("TENPO") = mRowC("TENPO")
                drowWork("BUMON") = mRowC("BUMON")
                drowWork("URIAGE") = 0
                drowWork("ZAIKO") = 0
                dtbWork.Rows.Add(drowWork)
            Else
                drowWork = dtbWork.NewRow
                drowWork("TENPO") = mRowC("TENPO")
                drowWork("BUMON") = mRowC("BUMON")
                drowWork("URIAGE") = objDataRow("URIAGE")
                drowWork("ZAIKO") = objDataRow("ZAIKO")
                dtbWork.Rows.Add(drowWork)
            End If
        Next
        ' The shared gdtbMain now points at the padded table; the table it pointed at before is
        ' not changed here.
        gdtbMain = dtbWork

        '部門別のグループテーブル作成 ----　ここまで　‐------------

        'ソート対象とするデータビューを宣言する
        '根拠のGridを作り直す‐----　ここから　‐------------
        'ソートの値を設定
        strSort = "BUMON , TENPO "
        '宣言したデータビューにソート対象の値を入れる
        dvSort = gdtbMain.DefaultView
        'この部分が一番大事なポイント！！！！
        '           コピー先の定義は根拠ﾃｰﾌﾞﾙのスキーマーを使用
        dt = gdtbMain.Clone()
        'ここでSortを設定する
        dvSort.Sort = strSort
        'コピー先のテーブルにソートした値を入れる
        For Each rowview2 As DataRowView In dvSort
            'ソートされたデータを追加する
            dt.ImportRow(rowview2.Row)
        Next
        'ソートされたデータを元のメモリに入れる
        gdtbMain.Clear()
        ' Now ordered by department, then store, which the CSV line writer needs for its
        ' department break.
        gdtbMain = dt

        '根拠のGridを作り直す‐----　ここまで　‐------------


    End Sub

    ''' <summary>
    ''' Chooses a .PDF target under gstrIniPDF_PATH through the same gobjCommDB writer fields the
    ''' CSV path uses. Shows message 29, 21, 23 or 20 for status 0, 1, 2 or any other, and returns
    ''' the status to the caller.
    ''' </summary>
    Private Function subPDFFile_Out() As Integer
        Dim intPDF_END As Integer

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"

        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH

        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"

        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        gobjCommDB.pfcCSV_Write_Main()


        intPDF_END = gobjCommDB.mintCSV_Write_Status
        Select Case intPDF_END

            Case 0
                With gobjCommDB
                    If .FncGET_MSG(29, 29) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)

            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)

            Case 2
                With gobjCommDB
                    If .FncGET_MSG(23, 23) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)

            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)


        End Select
        Return intPDF_END

    End Function

    ''' <summary>
    ''' Writes the department sums into the TTL column of row intI. The share is the department sum
    ''' over the 9999 row of gdtbBumonTotal, times 100, unrounded: 300 against 1200 gives 25.
    ''' A missing key or a zero on either side shows 0.
    ''' </summary>
    Private Sub subﾃﾞｰﾀ設定＿Bumon(ByVal intI As Integer, ByVal intJ As Integer)
        Dim objRow(0) As Object
        Dim objRowKey As DataRow

        '売上
        mrs店別ｱｲﾃﾑ別売上在庫構成比.GetMRow(intI)(intJ, C_売上行).Value = mdecBumon_Uriage
        '売上構成比を求める
        objRow(0) = 9999
        objRowKey = gdtbBumonTotal.Rows.Find(objRow)
        If objRowKey Is Nothing Then
            mrs店別ｱｲﾃﾑ別売上在庫構成比.GetMRow(intI)(intJ, C_売上_構成比行).Value = 0
        Else
            '総計に対して自己の売上割合
            If mdecBumon_Uriage = 0 Or CDec(objRowKey("URIAGE")) = 0 Then
                mrs店別ｱｲﾃﾑ別売上在庫構成比.GetMRow(intI)(intJ, C_売上_構成比行).Value = 0
            Else
                mrs店別ｱｲﾃﾑ別売上在庫構成比.GetMRow(intI)(intJ, C_売上_構成比行).Value = (mdecBumon_Uriage / CDec(objRowKey("URIAGE"))) * 100
            End If

        End If

        '在庫
        mrs店別ｱｲﾃﾑ別売上在庫構成比.GetMRow(intI)(intJ, C_在庫行).Value = mdecBumon_Zaiko
        '在庫構成比を求める
        objRow(0) = 9999
        objRowKey = gdtbBumonTotal.Rows.Find(objRow)
        If objRowKey Is Nothing Then
            mrs店別ｱｲﾃﾑ別売上在庫構成比.GetMRow(intI)(intJ, C_在庫_構成比行).Value = 0
        Else
            '総計に対して自己の在庫割合
            If mdecBumon_Zaiko = 0 Or CDec(objRowKey("ZAIKO")) = 0 Then
                mrs店別ｱｲﾃﾑ別売上在庫構成比.GetMRow(intI)(intJ, C_在庫_構成比行).Value = 0
            Else
                mrs店別ｱｲﾃﾑ別売上在庫構成比.GetMRow(intI)(intJ, C_在庫_構成比行).Value = (mdecBumon_Zaiko / CDec(objRowKey("ZAIKO"))) * 100
            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills the store cell group at column intJ of record intI from mRow_Main, and the record's
    ''' name cell with the department name. Each share is the row value over the store's
    ''' gdtbTenpoTotal value times 100, left unrounded, so 250 of 1000 gives 25. A missing store row
    ''' or a zero on either side gives 0.
    ''' </summary>
    Private Sub subﾃﾞｰﾀ設定＿Normal(ByVal intI As Integer, ByVal intJ As Integer)
        Dim objRow(0) As Object
        Dim objRowKey As DataRow

        mrs店別ｱｲﾃﾑ別売上在庫構成比(intI, "名称").Text = gFnc部門名称取得(CInt(mRow_Main("BUMON")))

        '売上
        mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_売上行).Value = mRow_Main("URIAGE")
        '売上構成比を求める
        objRow(0) = mRow_Main("TENPO")
        objRowKey = gdtbTenpoTotal.Rows.Find(objRow)
        If objRowKey Is Nothing Then
            mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_売上_構成比行).Value = 0
        Else
            '店舗計に対して自己の売上割合
            If CDec(mRow_Main("URIAGE")) = 0 Or CDec(objRowKey("URIAGE")) = 0 Then
                mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_売上_構成比行).Value = 0
            Else
                mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_売上_構成比行).Value = (CDec(mRow_Main("URIAGE")) / CDec(objRowKey("URIAGE"))) * 100
            End If

        End If

        '在庫
        mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_在庫行).Value = mRow_Main("ZAIKO")
        '在庫構成比を求める
        objRow(0) = mRow_Main("TENPO")
        objRowKey = gdtbTenpoTotal.Rows.Find(objRow)
        If objRowKey Is Nothing Then
            mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_在庫_構成比行).Value = 0
        Else
            '店舗計に対して自己の在庫割合
            If CDec(mRow_Main("ZAIKO")) = 0 Or CDec(objRowKey("ZAIKO")) = 0 Then
                mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_在庫_構成比行).Value = 0
            Else
                mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_在庫_構成比行).Value = (CDec(mRow_Main("ZAIKO")) / CDec(objRowKey("ZAIKO"))) * 100
            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills column intJ of the TTL record intI. The TTL column gets the grand sums and their share
    ''' of the 9999 row in gdtbBumonTotal. A store column gets slot intK of the per-store arrays and
    ''' its share of the store total found through mRow_TenpoTotal. A zero or missing total gives 0.
    ''' </summary>
    Private Sub subﾃﾞｰﾀ設定＿Tenpo(ByVal intI As Integer, ByVal intJ As Integer, ByVal intK As Integer)
        Dim objRow(0) As Object
        Dim objRow2(0) As Object
        Dim objRowKey As DataRow


        mrs店別ｱｲﾃﾑ別売上在庫構成比(intI, "名称").Text = "TTL"

        ' The TTL column is the one just past the last store column.
        If intJ = C_ﾃﾞｰﾀ開始位置 + gdtbTenpoTotal.Rows.Count Then

            '売上
            mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_売上行).Value = mdecTtl_Uriage
            '売上構成比を求める
            objRow(0) = 9999
            objRowKey = gdtbBumonTotal.Rows.Find(objRow)
            If objRowKey Is Nothing Then
                mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_売上_構成比行).Value = 0
            Else
                '総計に対して自己の売上割合
                If mdecTtl_Uriage = 0 Or CDec(objRowKey("URIAGE")) = 0 Then
                    mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_売上_構成比行).Value = 0
                Else
                    mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_売上_構成比行).Value = (mdecTtl_Uriage / CDec(objRowKey("URIAGE"))) * 100
                End If

            End If

            '在庫
            mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_在庫行).Value = mdecTtl_Zaiko
            '在庫構成比を求める
            objRow(0) = 9999
            objRowKey = gdtbBumonTotal.Rows.Find(objRow)
            If objRowKey Is Nothing Then
                mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_在庫_構成比行).Value = 0
            Else
                '総計に対して自己の在庫割合
                If mdecTtl_Zaiko = 0 Or CDec(objRowKey("ZAIKO")) = 0 Then
                    mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_在庫_構成比行).Value = 0
                Else
                    mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_在庫_構成比行).Value = (mdecTtl_Zaiko / CDec(objRowKey("ZAIKO"))) * 100
                End If

            End If

        Else
            '売上
            mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_売上行).Value = mdecTenpo_Uriage(intK)
            '売上構成比を求める
            objRow2(0) = mRow_TenpoTotal("TENPO")
            objRowKey = gdtbTenpoTotal.Rows.Find(objRow2)
            If objRowKey Is Nothing Then
                mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_売上_構成比行).Value = 0
            Else
                '店舗計に対して自己の売上割合
                If mdecTenpo_Uriage(intK) = 0 Or CDec(objRowKey("URIAGE")) = 0 Then
                    mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_売上_構成比行).Value = 0
                Else
                    mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_売上_構成比行).Value = (mdecTenpo_Uriage(intK) / CDec(objRowKey("URIAGE"))) * 100
                End If

            End If

            '在庫
            mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_在庫行).Value = mdecTenpo_Zaiko(intK)
            '在庫構成比を求める
            objRow2(0) = mRow_TenpoTotal("TENPO")
            objRowKey = gdtbTenpoTotal.Rows.Find(objRow2)
            If objRowKey Is Nothing Then
                mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_在庫_構成比行).Value = 0
            Else
                '店舗計に対して自己の在庫割合
                If mdecTenpo_Zaiko(intK) = 0 Or CDec(objRowKey("ZAIKO")) = 0 Then
                    mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_在庫_構成比行).Value = 0
                Else
                    mrs店別ｱｲﾃﾑ別売上在庫構成比.MRows(intI)(intJ, C_在庫_構成比行).Value = (mdecTenpo_Zaiko(intK) / CDec(objRowKey("ZAIKO"))) * 100
                End If

            End If
        End If

    End Sub

#End Region

End Class
