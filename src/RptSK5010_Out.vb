' Fills the header of an ActiveReports report before its data is read. It prints the print-range
' conditions entered on gFrmプリント範囲 and the choices of up to two radio groups. In DataInitialize,
' sub検索条件設定処理 runs first. Sub検索条件格納 adds one row per active condition item to a temporary table
' and counts the rows in intJ. The table is then reordered by each item's POSY, and Sub検索条件設定
' writes the rows by position into the label sets lbl1 to lbl10. The handler then sets the unbound
' header fields from globals and sets the first progress bar maximum to the detail row count.
Imports System.Math
Public Class RptSK5010_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Each constant is both an item number and the index into gFrmプリント範囲.gudt項目Data.
    ''' </summary>
    Const C_店舗 As Integer = 1
    Const C_年月 As Integer = 2
    Const C_日付 As Integer = 3
    Const C_大分 As Integer = 4
    Const C_分類 As Integer = 5
    Const C_部門 As Integer = 6
    Const C_仕入先 As Integer = 7
    Const C_メーカー As Integer = 8
    Const C_商品 As Integer = 9
    Const C_得意先 As Integer = 10
    Const C_担当者 As Integer = 11
    Const C_担当者変更 As Integer = 91
    Const C_クラス As Integer = 12
    Const C_委託 As Integer = 13
    Const C_レポート As Integer = 14
    Const C_レジ As Integer = 15
    Const C_品番 As Integer = 16
    Const C_カラー As Integer = 17
    Const C_サイズ As Integer = 18
    Const C_季節 As Integer = 19
    Const C_年月日 As Integer = 20
    Const C_年月日２ As Integer = 21
    Const C_年月日３ As Integer = 22
    Const C_年月日４ As Integer = 23
    ''' <summary>
    ''' Page and row counters for the report. DataInitialize resets i, mintPage and mintGyo, so
    ''' their declared starting values are replaced before any data is read.
    ''' </summary>
    Dim mintI As Integer = 0    'Wk
    Dim i As Integer = 1     'データ用　明細行用カウンター
    Dim mintGyo As Integer      'ページごとに加算
    Dim mintDataMax As Integer  'データ件数(変動)
    ''' <summary>
    ''' The field initializer reads gdtbMain.Rows.Count once, when the instance is constructed. Rows
    ''' added to or removed from gdtbMain afterwards do not change this count.
    ''' </summary>
    Dim mintDitailMax As Integer = gdtbMain.Rows.Count  'データ件数　保存用
    Dim mintMaxPage As Integer  '頁数　　　（Counter for Page)
    Dim mintPage As Integer     'ページ
    Dim mbln1LinePrint As Boolean
    Dim mRow_Main As DataRow

    ''' <summary>
    ''' In VB, field initializers such as the mintDitailMax snapshot run right after MyBase.New()
    ''' returns and before InitializeReport is called. gdtbMain must therefore already hold its rows
    ''' when the report is created.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '     帳票が使用したページの総数が取得できるのはページの書式設定が完了してからです。
        '     ページの総数を取得するには、ActiveReportsのイベントを使用してください。
        '     (例：PageEventsのReportEndイベントでPageCountを取得することができます。) 

        InitializeReport()
    End Sub

    ''' <summary>
    ''' ActiveReports raises DataInitialize before any data is fetched. The condition labels are
    ''' therefore set here, before any section is formatted, and the header fields are added here
    ''' before any section can read them.
    ''' </summary>
    Private Sub RptSK5010_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize
        '検索ボタン押した時　条件設定

        Call sub検索条件設定処理()

        'フィルタデータセット
        Me.ReportFooter.Visible = False
        '各ページの頭初期設定
        'データ項目をセット
        Fields.Add("PGMID")     'PGMID
        Fields.Add("VER")      'VER
        Fields.Add("SEQ")       'SEQ
        Fields.Add("DATE")      '日付
        Fields.Add("TITLE")     '表題
        ' Resets the counters and the one-line print flag each time data initialization runs. The
        ' field initializers run only once per instance.
        i = 0
        mintPage = 0
        mintGyo = 0
        mbln1LinePrint = True
        'ヘッダタイトルを設定
        Fields("PGMID").Value = gstrPGMID
        Fields("VER").Value = gstrVER
        ' The format "#######0" prints the sequence number as plain digits with no grouping
        ' separator and at least one digit. For example, 0 prints as "0" and 1234 prints as
        ' "1234".
        Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        '日付をセット
        Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")
        'タイトル設置
        Fields("TITLE").Value = gHeaderTitle
        ' Sets the first progress bar maximum to the detail row count captured at construction,
        ' not a count read now.
        gcntFP.mcntFPintPbar(0) = mintDitailMax

    End Sub

    ''' <summary>
    ''' Builds, sorts and places the print-range condition lines, then sets the two radio-group
    ''' lines. The placing step depends on intJ, which is the index of the last row added. For
    ''' example, if three items are active, intJ goes from -1 to 2 and exactly three label sets are
    ''' filled.
    ''' </summary>
    Private Sub sub検索条件設定処理()
        '印刷SCVに検索条件設定

        Dim dtbTitle As New DataTable
        Dim intJ As Integer
        Dim sortFields As String
        Dim cnt As Integer
        ' DataView sort expressions ignore the surrounding spaces. POSY is an Int32 column, so
        ' rows are ordered by ascending numeric position, not as text.
        sortFields = " POSY "
        '検索条件格納
        Call subdtbTitle_New_Set(dtbTitle)
        ' Starting at -1 means that after n rows are stored, intJ equals n - 1. Sub検索条件設定 uses it
        ' as the last row index, so zero active items gives -1 and the placing loop does not run.
        intJ = -1
        Call Sub検索条件格納(dtbTitle, intJ)
        ' Rows(i) follows insertion order, not the view's sort order. The sorted view is therefore
        ' copied row by row into a Clone, which has the same columns and no rows. In the copy,
        ' position 0 is the smallest POSY. For example, items stored with POSY 30, 10 and 20 end
        ' up in lbl1, lbl2 and lbl3 in the order 10, 20, 30.
        Dim dv As DataView = dtbTitle.DefaultView
        Dim dt As DataTable = dtbTitle.Clone
        dv.Sort = sortFields
        Dim dr1 As DataRowView
        For Each dr1 In dv
            dt.ImportRow(dr1.Row)
        Next
        ' The clear runs before dtbTitle is pointed at the sorted copy. The sorted copy holds its
        ' own imported rows, so it is unaffected.
        dtbTitle.Clear()
        dtbTitle = dt
        ' intJ is passed by value here, so the placing step cannot change the count.
        Call Sub検索条件設定(dtbTitle, intJ)
        dtbTitle = Nothing

        ' The loop visits entry 1 and then entry 2 of gudtラジオボックス項目Data. Each entry drives its own
        ' label, lbl11 or lbl12.
        For cnt = 1 To 2
            Select Case cnt
                Case 1
                    With gudtラジオボックス項目Data(cnt)
                        ' The radio line prints only when entry 1 has mintFlag 1.
                        ' The text is the group name, two spaces, then the option name chosen by
                        ' gintRbnFlag1. A gintRbnFlag1 outside 1 to 4 makes the label visible but
                        ' leaves its text as laid out.
                        If .mintFlag = 1 Then
                            Me.lbl11.Visible = True
                            If gintRbnFlag1 = 1 Then
                                Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm1
                            ElseIf gintRbnFlag1 = 2 Then
                                Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm2
                            ElseIf gintRbnFlag1 = 3 Then
                                Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm3
                            ElseIf gintRbnFlag1 = 4 Then
                                Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm4
                            End If
                        End If
                    End With
                ' Same rule as entry 1, but the second group allows six options. A gintRbnFlag2
                ' outside 1 to 6 makes lbl12 visible but leaves its text as laid out.
                Case 2
                    With gudtラジオボックス項目Data(cnt)
                        If .mintFlag = 1 Then
                            Me.lbl12.Visible = True
                            If gintRbnFlag2 = 1 Then
                                Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm1
                            ElseIf gintRbnFlag2 = 2 Then
                                Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm2
                            ElseIf gintRbnFlag2 = 3 Then
                                Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm3
                            ElseIf gintRbnFlag2 = 4 Then
                                Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm4
                            ElseIf gintRbnFlag2 = 5 Then
                                Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm5
                            ElseIf gintRbnFlag2 = 6 Then
                                Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm6
                            End If
                        End If
                    End With
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Defines the five columns of the condition table: the printed name, the vertical order key,
    ''' the From text, the To text, and the flag that decides whether the To part prints.
    ''' </summary>
    Private Sub subdtbTitle_New_Set(ByRef dtbtitle As DataTable)
        '担当設定ようの検索条件
        dtbtitle.Clear()

        ' NAME, FROM and To are strings. POSY and TOFLAG are Int32, so the later CInt reads and
        ' the numeric sort work on typed values.
        dtbtitle.Columns.Add("NAME", GetType(System.String))
        dtbtitle.Columns.Add("POSY", GetType(System.Int32))
        dtbtitle.Columns.Add("FROM", GetType(System.String))
        dtbtitle.Columns.Add("To", GetType(System.String))
        dtbtitle.Columns.Add("TOFLAG", GetType(System.Int32))

        ' With these defaults, a row made by NewRow reads "" or 0 instead of DBNull for any column
        ' left unset. CStr and CInt in Sub検索条件設定 would throw on DBNull.
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Walks every condition item from C_店舗 to C_年月日４. For each active one it adds a row to
    ''' dtbTitle and increments the caller's intJ, so the two stay in step. Items are added in
    ''' constant order, and the final order comes only from the POSY sort done by the caller.
    ''' </summary>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)
        '印刷条件格納
        Dim drow As DataRow

        Dim cnt As Integer
        ' The loop visits the values 1 to 23 in order. Each Case reads the item at the same index
        ' in gudt項目Data, matching the constant's meaning.
        For cnt = C_店舗 To C_年月日４
            Select Case cnt
                Case C_店舗
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        ' Flag 1 means a range condition. From and To are read from the form's
                        ' text boxes at the moment the report initializes, so later edits on the
                        ' form are not picked up.
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            ' Every asterisk is removed from the item name before printing. For
                            ' example, a name written "A*B" prints as "AB".
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txt店舗From.Text
                            ' DataColumnCollection looks up names without regard to case when no
                            ' exact match exists, so "TO" here writes to the column created as
                            ' "To".
                            drow("TO") = gFrmプリント範囲.txt店舗To.Text
                            ' TOFLAG comes from the item's own setting. Only a value of 1 later
                            ' shows the separator label and the To text.
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If

                        ' When the item flag is 10 or 11, a list, the line prints the
                        ' fixed text 自由選択 with an empty To and TOFLAG 0, so no range is shown.
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = "自由選択"
                            drow("TO") = ""
                            drow("TOFLAG") = 0
                            dtbTitle.Rows.Add(drow)
                        End If

                    End With
                ' Each range item from here on follows the 店舗 pattern for flag 1 and reads its own
                ' pair of From and To text boxes.
                Case C_年月
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txt年月From.Text
                            drow("TO") = gFrmプリント範囲.txt年月To.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With
                Case C_日付
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txt日付From.Text
                            drow("TO") = gFrmプリント範囲.txt日付To.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With
                Case C_大分
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txt大分類From.Text
                            drow("TO") = gFrmプリント範囲.txt大分類To.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With
                Case C_分類
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txt分類From.Text
                            drow("TO") = gFrmプリント範囲.txt分類To.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With
                Case C_部門
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txt部門From.Text
                            drow("TO") = gFrmプリント範囲.txt部門To.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If

                        ' 部門 has the same list branch as 店舗. The flag cannot be both 1 and 10 or
                        ' 11, so at most one row is added for the item. Only 店舗, 部門, 仕入先, メーカー and
                        ' 季節 have this list branch.
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = "自由選択"
                            drow("TO") = ""
                            drow("TOFLAG") = 0
                            dtbTitle.Rows.Add(drow)
                        End If

                    End With
                Case C_仕入先
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            drow("TO") = gFrmプリント範囲.txt仕入先To.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If

                        ' The list branch for 仕入先 prints the same fixed text as the one for 店舗.
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = "自由選択"
                            drow("TO") = ""
                            drow("TOFLAG") = 0
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With
                Case C_メーカー
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            drow("TO") = gFrmプリント範囲.txtメーカーTo.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If

                        ' The list branch for メーカー prints the same fixed text as the one for 店舗.
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = "自由選択"
                            drow("TO") = ""
                            drow("TOFLAG") = 0
                            dtbTitle.Rows.Add(drow)
                        End If

                    End With
                ' 商品 checks only flag 1. A flag of 10 or 11 on this item adds no row, and intJ
                ' does not grow.
                Case C_商品
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txt商品From.Text
                            drow("TO") = gFrmプリント範囲.txt商品To.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With
                ' 得意先, 担当者, クラス, 委託, レポート and レジ below are range-only items like 商品. Each copies
                ' its own From and To text box pair.
                Case C_得意先
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txt得意先From.Text
                            drow("TO") = gFrmプリント範囲.txt得意先To.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With
                Case C_担当者
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txt担当者From.Text
                            drow("TO") = gFrmプリント範囲.txt担当者To.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With
                Case C_クラス
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            drow("TO") = gFrmプリント範囲.txtクラスTo.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With
                Case C_委託
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txt委託From.Text
                            drow("TO") = gFrmプリント範囲.txt委託To.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With
                Case C_レポート
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            drow("TO") = gFrmプリント範囲.txtレポートTo.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With
                Case C_レジ
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            drow("TO") = gFrmプリント範囲.txtレジTo.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With
                ' Range-only item. Its To text box is read the same way as the others, since VB
                ' names ignore case.
                Case C_品番
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txt品番From.Text
                            drow("TO") = gFrmプリント範囲.txt品番to.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With
                Case C_カラー
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            drow("TO") = gFrmプリント範囲.txtカラーTo.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With
                Case C_サイズ
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            drow("TO") = gFrmプリント範囲.txtサイズTo.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With
                Case C_季節
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txt季節From.Text
                            drow("TO") = gFrmプリント範囲.txt季節To.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If

                        ' 季節 is the last item with a list branch. From here on, only flag 1 adds a
                        ' row.
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = "自由選択"
                            drow("TO") = ""
                            drow("TOFLAG") = 0
                            dtbTitle.Rows.Add(drow)
                        End If

                    End With


                ' The four date items 年月日 to 年月日４ each read their own From and To text box pair.
                ' Each gets its own label set when active.
                Case C_年月日
                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txt年月日From.Text
                            drow("TO") = gFrmプリント範囲.txt年月日To.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With

                Case C_年月日２

                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txt年月日２From.Text
                            drow("TO") = gFrmプリント範囲.txt年月日２To.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With

                Case C_年月日３

                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txt年月日３From.Text
                            drow("TO") = gFrmプリント範囲.txt年月日３To.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With


                Case C_年月日４

                    With gFrmプリント範囲.gudt項目Data(cnt)
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            drow = dtbTitle.NewRow
                            drow("POSY") = .mintPosY
                            drow("NAME") = Replace(.mstrName, "*", "")
                            drow("FROM") = gFrmプリント範囲.txt年月日４From.Text
                            drow("TO") = gFrmプリント範囲.txt年月日４To.Text
                            drow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(drow)
                        End If
                    End With

            End Select
        Next

    End Sub

    ''' <summary>
    ''' Places the sorted rows into fixed label sets by position. Row 0 goes to lbl1 and its From,
    ''' Kara and To labels, row 1 to lbl2, and so on up to row 9 in lbl10. This method only sets
    ''' labels to visible. Any slot that is not filled keeps the visibility and text it has in the
    ''' layout.
    ''' </summary>
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)
        '印刷条件設定処理

        Dim row As DataRow
        ' This local i shadows the class field i, so placing conditions does not disturb the
        ' counter reset in DataInitialize.
        Dim i As Integer
        ' With intmax -1 the loop does not run. With more than ten rows, the extra rows are read
        ' but match no Case, so they do not print. For example, twelve active items give intmax
        ' 11, and the rows at 10 and 11 are dropped.
        For i = 0 To intmax
            row = dtbTitle.Rows(i)
            Select Case i
                Case 0
                    ' Only TOFLAG 1 shows the separator and the To text. List rows always carry
                    ' TOFLAG 0, so they print as the name followed by the From text only.
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl1Kara.Visible = True
                        Me.lbl1To.Visible = True
                        Me.lbl1To.Text = CStr(row("TO"))
                    End If
                    ' The name and From labels are shown for every placed row, whatever TOFLAG is.
                    Me.lbl1.Visible = True
                    Me.lbl1From.Visible = True
                    Me.lbl1.Text = CStr(row("NAME"))
                    Me.lbl1From.Text = CStr(row("FROM"))
                ' Slots 2 to 9 repeat the slot 1 logic, each on its own numbered labels.
                Case 1
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl2Kara.Visible = True
                        Me.lbl2To.Visible = True
                        Me.lbl2To.Text = CStr(row("TO"))
                    End If
                    Me.lbl2.Visible = True
                    Me.lbl2From.Visible = True
                    Me.lbl2.Text = CStr(row("NAME"))
                    Me.lbl2From.Text = CStr(row("FROM"))
                Case 2
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl3Kara.Visible = True
                        Me.lbl3To.Visible = True
                        Me.lbl3To.Text = CStr(row("TO"))
                    End If
                    Me.lbl3.Visible = True
                    Me.lbl3From.Visible = True
                    Me.lbl3.Text = CStr(row("NAME"))
                    Me.lbl3From.Text = CStr(row("FROM"))
                Case 3
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl4Kara.Visible = True
                        Me.lbl4To.Visible = True
                        Me.lbl4To.Text = CStr(row("TO"))
                    End If
                    Me.lbl4.Visible = True
                    Me.lbl4From.Visible = True
                    Me.lbl4.Text = CStr(row("NAME"))
                    Me.lbl4From.Text = CStr(row("FROM"))
                Case 4
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl5Kara.Visible = True
                        Me.lbl5To.Visible = True
                        Me.lbl5To.Text = CStr(row("TO"))
                    End If
                    Me.lbl5.Visible = True
                    Me.lbl5From.Visible = True
                    Me.lbl5.Text = CStr(row("NAME"))
                    Me.lbl5From.Text = CStr(row("FROM"))
                Case 5
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl6Kara.Visible = True
                        Me.lbl6To.Visible = True
                        Me.lbl6To.Text = CStr(row("TO"))
                    End If
                    Me.lbl6.Visible = True
                    Me.lbl6From.Visible = True
                    Me.lbl6.Text = CStr(row("NAME"))
                    Me.lbl6From.Text = CStr(row("FROM"))
                Case 6
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl7Kara.Visible = True
                        Me.lbl7To.Visible = True
                        Me.lbl7To.Text = CStr(row("TO"))
                    End If
                    Me.lbl7.Visible = True
                    Me.lbl7From.Visible = True
                    Me.lbl7.Text = CStr(row("NAME"))
                    Me.lbl7From.Text = CStr(row("FROM"))
                Case 7
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl8Kara.Visible = True
                        Me.lbl8To.Visible = True
                        Me.lbl8To.Text = CStr(row("TO"))
                    End If
                    Me.lbl8.Visible = True
                    Me.lbl8From.Visible = True
                    Me.lbl8.Text = CStr(row("NAME"))
                    Me.lbl8From.Text = CStr(row("FROM"))
                Case 8
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl9Kara.Visible = True
                        Me.lbl9To.Visible = True
                        Me.lbl9To.Text = CStr(row("TO"))
                    End If
                    Me.lbl9.Visible = True
                    Me.lbl9From.Visible = True
                    Me.lbl9.Text = CStr(row("NAME"))
                    Me.lbl9From.Text = CStr(row("FROM"))
                ' The tenth slot is the last one the layout provides. It is filled only when at
                ' least ten conditions are active.
                Case 9
                    If CInt(row("TOFLAG")) = 1 Then
                        Me.lbl10Kara.Visible = True
                        Me.lbl10To.Visible = True
                        Me.lbl10To.Text = CStr(row("TO"))
                    End If
                    Me.lbl10.Visible = True
                    Me.lbl10From.Visible = True
                    Me.lbl10.Text = CStr(row("NAME"))
                    Me.lbl10From.Text = CStr(row("FROM"))
            End Select
        Next

    End Sub

End Class
