' Collects sales and stock figures for a store-by-department composition report and prepares them
' for a result form. Load opens the shared database connection or reuses an open one, and hands it
' to the master objects and forms. It then turns a Shift_JIS XML screen definition into the global
' item, check-box, radio and header tables; when the file is missing it writes the built-in
' defaults first. Shown configures gFrmプリント範囲 and opens it modally, so all later work happens in
' handlers that this dialog raises. On F12 the code builds query parameters on gFrm集計明細 and runs a
' sales query and then a stock query. Each result row is folded, through the shared scratch record
' gItemData, into three keyed tables (store×department, store, department), which are then sorted
' before a result form opens.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.IO
Imports NnsTextBox.NnsTextBox
Imports System.Data.OracleClient


''' <summary>
''' Works almost entirely through globals shared with other modules: gobjCommDB, gFrmプリント範囲,
''' gFrm集計明細, gudt項目Data and the gdtb tables. Load must run before Shown, because Shown copies to
''' the dialog arrays that Load fills from the definition file.
''' </summary>
Public Class mFrmSK5010

    ''' <summary>
    ''' True only when Load opened the connection itself. FormClosed closes the connection only in
    ''' that case, so a connection that was already open when Load ran is left to whoever opened it.
    ''' </summary>
    Private mblnDBOpen As Boolean
    'データベースOPEN

    Public mtrnOracle As System.Data.OracleClient.OracleTransaction
    'Oracle トランザクション

#Region "メンバー定数"
    ''' <summary>
    ''' Relative path that subXml_画面定義_Read appends to gstrAPL_PATH. Shown passes the same value to
    ''' gFrmプリント範囲, so both forms refer to one definition file.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\SK5010_店別ｱｲﾃﾑ別売上在庫構成比.xml" 'XML画面定義ファイル(ローカル)
    Private mstrXml画面定義_File As String
    ''' <summary>
    ''' Used both to read and to write the definition file, so a default file written by
    ''' subXML_NoFile reads back unchanged on the next start.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Filled either by deserialisation or by subXML_NoFile. Each field holds one comma-separated
    ''' record, which subXml_to_項目Data splits and parses by position.
    ''' </summary>
    Public mXml画面定義 As XmlData = New XmlData
    ''' <summary>
    ''' Function-key numbers compared with the value that Frmプリント範囲_Out passes in. gFrmプリント範囲_Out
    ''' acts only on C_F終了, C_F実行 and C_F設定; any other key value falls through its Select Case and
    ''' does nothing.
    ''' </summary>
    Private Const C_F終了 As Integer = 1
    Private Const C_F中止 As Integer = 3
    Private Const C_F印刷 As Integer = 5
    Private Const C_F即印刷 As Integer = 6
    Private Const C_FＰＤＦ As Integer = 7
    Private Const C_FＣＳＶ As Integer = 8
    Private Const C_F実行 As Integer = 12
    Private Const C_F担当 As Integer = 13
    Private Const C_F設定 As Integer = 17

    ''' <summary>
    ''' Row indexes into gudt項目Data. Each names the row that sub各項目定義変換処理 fills from the XML record
    ''' of the same name, and the rest of the class reads mintFlag and the other settings through
    ''' them.
    ''' </summary>
    Private Const C_店舗 As Integer = 1
    Private Const C_年月 As Integer = 2
    Private Const C_日付 As Integer = 3
    Private Const C_大分 As Integer = 4
    Private Const C_分類 As Integer = 5
    Private Const C_部門 As Integer = 6
    Private Const C_仕入先 As Integer = 7
    Private Const C_メーカー As Integer = 8
    Private Const C_商品 As Integer = 9
    Private Const C_得意先 As Integer = 10
    Private Const C_担当者 As Integer = 11
    Private Const C_担当者変更 As Integer = 91
    Private Const C_クラス As Integer = 12
    Private Const C_委託 As Integer = 13
    Private Const C_レポート As Integer = 14
    Private Const C_レジ As Integer = 15
    Private Const C_品番 As Integer = 16
    Private Const C_カラー As Integer = 17
    Private Const C_サイズ As Integer = 18
    Private Const C_季節 As Integer = 19
    Private Const C_年月日 As Integer = 20
    Private Const C_年月日２ As Integer = 21
    Private Const C_年月日３ As Integer = 22
    Private Const C_年月日４ As Integer = 23

    ''' <summary>
    ''' Item n keeps its From value in field 2n-1 and its To value in field 2n. For example, C_店舗 1
    ''' gives 1 and 2, and C_年月日４ 23 gives 45 and 46.
    ''' </summary>
    Private Const C_店舗F As Integer = 1
    Private Const C_年月F As Integer = 3
    Private Const C_日付F As Integer = 5
    Private Const C_大分F As Integer = 7
    Private Const C_分類F As Integer = 9
    Private Const C_部門F As Integer = 11
    Private Const C_仕入先F As Integer = 13
    Private Const C_メーカーF As Integer = 15
    Private Const C_商品F As Integer = 17
    Private Const C_得意先F As Integer = 19
    Private Const C_担当者F As Integer = 21
    Private Const C_クラスF As Integer = 23
    Private Const C_委託F As Integer = 25
    Private Const C_レポートF As Integer = 27
    Private Const C_レジF As Integer = 29
    Private Const C_品番F As Integer = 31
    Private Const C_カラーF As Integer = 33
    Private Const C_サイズF As Integer = 35
    Private Const C_季節F As Integer = 37
    Private Const C_年月日F As Integer = 39
    Private Const C_年月日２F As Integer = 41
    Private Const C_年月日３F As Integer = 43
    Private Const C_年月日４F As Integer = 45
    Private Const C_店舗T As Integer = 2
    Private Const C_年月T As Integer = 4
    Private Const C_日付T As Integer = 6
    Private Const C_大分T As Integer = 8
    Private Const C_分類T As Integer = 10
    Private Const C_部門T As Integer = 12
    Private Const C_仕入先T As Integer = 14
    Private Const C_メーカーT As Integer = 16
    Private Const C_商品T As Integer = 18
    Private Const C_得意先T As Integer = 20
    Private Const C_担当者T As Integer = 22
    Private Const C_クラスT As Integer = 24
    Private Const C_委託T As Integer = 26
    Private Const C_レポートT As Integer = 28
    Private Const C_レジT As Integer = 30
    Private Const C_品番T As Integer = 32
    Private Const C_カラーT As Integer = 34
    Private Const C_サイズT As Integer = 36
    Private Const C_季節T As Integer = 38
    Private Const C_年月日T As Integer = 40
    Private Const C_年月日２T As Integer = 42
    Private Const C_年月日３T As Integer = 44
    Private Const C_年月日４T As Integer = 46
    ''' <summary>
    ''' Row indexes into gudtチェックボックス項目Data. Slot 0 is never filled by this class.
    ''' </summary>
    Private Const C_チェック1 As Integer = 1
    Private Const C_チェック2 As Integer = 2
    ''' <summary>
    ''' Row indexes into gudtラジオボックス項目Data. Slot 2 is the one subCommand_処理 changes from the command
    ''' line.
    ''' </summary>
    Private Const C_ラジオ1 As Integer = 1
    Private Const C_ラジオ2 As Integer = 2
    ''' <summary>
    ''' Row indexes into gudt帳票ヘッダー項目Data, one per header record A to D.
    ''' </summary>
    Private Const C_ヘッダー1 As Integer = 1
    Private Const C_ヘッダー2 As Integer = 2
    Private Const C_ヘッダー3 As Integer = 3
    Private Const C_ヘッダー4 As Integer = 4
    ''' <summary>
    ''' Row of the title record. Its Memo1 becomes the dialog heading in Shown, and its Flag decides
    ''' whether subプリント実行処理 pre-fills the main table.
    ''' </summary>
    Private Const C_基本 As Integer = 0
    Private Const C_バラ As Integer = 1
    ''' <summary>
    ''' First INDEX value given to the sorted store totals in subプリント実行処理.
    ''' </summary>
    Private Const C_ﾃﾞｰﾀ開始位置 As Integer = 2

#End Region

#Region "メンバー変数"

    ''' <summary>
    ''' Serialises XmlData, so each public field of the structure becomes one element of the
    ''' definition file.
    ''' </summary>
    Private serializer As XmlSerializer = New XmlSerializer(GetType(XmlData))

#End Region

#Region "構造体定義"

    ''' <summary>
    ''' Has only public string fields, so XmlSerializer can round-trip it without extra attributes.
    ''' The condition fields follow the field order named in Xml名称. The check-box, radio and header
    ''' fields use the positional layouts that their parsers read.
    ''' </summary>
    Public Structure XmlData
        ''' <summary>
        ''' Column legend for the item records. subXml_to_項目Data never splits it, so editing it in
        ''' the file has no effect on the screen.
        ''' </summary>
        Public Xml名称 As String

        '//抽出条件

        Public Xmlタイトル As String

        Public Xml店舗 As String
        Public Xml年月 As String
        Public Xml日付 As String
        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String
        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xml年月日 As String
        Public Xml年月日２ As String
        Public Xml年月日３ As String
        Public Xml年月日４ As String

        '//チェックボックス
        Public Xmlチェック1 As String
        Public Xmlチェック2 As String

        '//ラジオボックス
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String

        '//帳票ヘッダー
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String

        '//プリンター
        Public Xmlプリンター As String

    End Structure


#End Region

#Region "宣言"

    ''' <summary>
    ''' Total number of rows returned by the sales and stock queries together. It is reset to 0 at
    ''' the start of each run, and gFrmプリント範囲_Out opens the result form only when it ends above 0.
    ''' </summary>
    Private mdecRec_Cnt As Decimal = 0 '---

    '各TOTAL項目を抽出件数をカウント
    Private mdecRec_Cnt_M As Decimal = 0 '---
    Private mdecRec_Cnt_T As Decimal = 0 '---

    Private mTxtBox As NnsTextBox.NnsTextBox '---一時的なTextBoxコントロール変数

    Private mintTag As Integer '---TagID
    ''' <summary>
    ''' Raw argument string from Command(). It must be captured before subXml_画面定義_Read runs,
    ''' because subXml_to_項目Data splits it as its last step.
    ''' </summary>
    Private mstrCommand As String 'Command処理関連 Xxx.vb Command_Get時点使用

#End Region

    ''' <summary>
    ''' Writes the staff number, staff level and last CSV write path back into the settings object
    ''' before psb共通終了 runs, so that call sees the current values. It then closes the connection
    ''' only if Load opened it, and releases the global masters and forms.
    ''' </summary>
    Private Sub mFrmSK5010_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' Formats as a fixed five-digit string; for example, staff number 42 is stored as "00042"
        ' and level 3 as "3".
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        '//共通処理クラス開放
        gobjCommDB.psb共通終了()

        'OPEN ならば
        If mblnDBOpen Then
            ' Closes the connection here only when mblnDBOpen is True, because only then did Load
            ' open it.
            gobjCommDB.mcnnMate.Close()
        End If

        'オブジェクト
        gobjCommDB = Nothing
        '// マスター
        gobjTenpo = Nothing
        gobjDbnri = Nothing '//---
        gobjBunri = Nothing '//---
        gobjBumon = Nothing '//---
        gobjTanto = Nothing '//---
        gobjSiire = Nothing '//---
        gobjMaker = Nothing '//---
        gobjRegmf = Nothing '//---
        gobjSystm = Nothing '//---
        gobjClass = Nothing '//---
        gobjSname = Nothing '//---
        gobjTanakan = Nothing '//---
        'FORM
        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing

    End Sub


    ''' <summary>
    ''' The steps depend on each other and must keep this order: common start, connection, wiring
    ''' the connection and gobjCommDB into every master and form, system date, settings copy,
    ''' command capture, definition read, system master read, then table schemas. Failure of the
    ''' common start or of opening the connection stops the program with End.
    ''' </summary>
    Private Sub mFrmSK5010_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        gstrVER = "Ver " & Me.ProductVersion    '//10/02/13 バージョン

        'アプリケーション場所取得
        gstrAPL_PATH = Application.StartupPath  '//---
        gobjCommDB.mstrPATH = gstrAPL_PATH      '//---

        'アプリケーション初期処理
        If gobjCommDB.pfc共通開始() = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        'データベースに接続
        If mcnnMate.State = ConnectionState.Closed Then
            If gobjCommDB.pfcDBOpen = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            'コネクション設定....
            gobjCommDB.mcnnMate = mcnnMate  '//07/07/16
            mblnDBOpen = False
        End If

        '// 共通処理クラス
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate    '//06/10/31
        '// マスタークラス
        gobjDbnri.mcnnMate = gobjCommDB.mcnnMate
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjKmf.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjTanakan.mcnnMate = gobjCommDB.mcnnMate
        gobjRegmf.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate

        '画面のコネクション生成
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        '// 共通処理クラス
        gobjTenpo.mobjcommDB = gobjCommDB   '//06/10/31
        '// マスタークラス
        gobjDbnri.mobjcommDB = gobjCommDB   '//---
        gobjBunri.mobjcommDB = gobjCommDB   '//---
        gobjBumon.mobjcommDB = gobjCommDB   '//---
        gobjTanto.mobjcommDB = gobjCommDB   '//---
        gobjSiire.mobjcommDB = gobjCommDB   '//---
        gobjMaker.mobjcommDB = gobjCommDB   '//---
        gobjRegmf.mobjcommDB = gobjCommDB   '//---
        gobjSystm.mobjcommDB = gobjCommDB   '//---
        gobjSyohn.mobjcommDB = gobjCommDB   '//09/11/19
        gobjKmf.mobjcommDB = gobjCommDB     '//10/06/18
        gobjClass.mobjcommDB = gobjCommDB   '//---
        gobjSname.mobjcommDB = gobjCommDB   '//---
        gobjTanakan.mobjcommDB = gobjCommDB '//---
        gFrmプリント範囲.gobjCommDB = gobjCommDB '//09/11/20

        '// システム日付取得
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        '// 初期設定データ取得 2007/07/18
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター  '// 10/04/30
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日

        '--- コマンド取得
        mstrCommand = Command()

        '//08/06/26
        'Xmlファイル有無ﾁｪｯｸ
        'Xmlファイル読込
        'Xmlファイル無
        'Xmlファイル作成---デフォルト
        'Frm起動---条件設定
        '詳細は関数内
        Call subXml_画面定義_Read()

        'システム情報取得
        Call gobjSystm.subシステム_Clear_All()
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()

        'システム情報抽出結果格納
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME    '//---期首月
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME      '//---締日

        'subデータテーブルの設定
        subMainDataTable_Set()
        subTenpoTotalDataTable_Set()
        subBumonTotalDataTable_Set()


        'subSnameデータテーブル生成
        subGetSnameNM()

    End Sub

    ''' <summary>
    ''' Attaches the dialog's events, shares the definition tables with it, and sets its heading and
    ''' footer. It then sets the default selections, applies the command argument and blocks in
    ''' ShowDialog. When the dialog closes, this form closes as well.
    ''' </summary>
    Private Sub FrmSK5010_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        'プリント範囲画面のメンバー変数にセット
        With gFrmプリント範囲

            ' Each AddHandler routes one dialog event to a handler in this class. They are
            ' attached before ShowDialog, so events raised while the dialog is open already reach
            ' these handlers.
            AddHandler .Frmプリント範囲_ShownGo, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_ShownGoEventHandler(AddressOf gFrmプリント範囲_ShownGo) '//イベント処理を生成    2007/07/02
            AddHandler .Frmプリント範囲_Out, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_OutEventHandler(AddressOf gFrmプリント範囲_Out) '//イベント処理を生成    2007/10/19
            AddHandler .Frmプリント範囲_TxtIn, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_TxtInEventHandler(AddressOf gFrmプリント範囲_TxtIn) '//イベント処理を生成
            AddHandler .Frmプリント範囲_Lost, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_LostEventHandler(AddressOf gFrmプリント範囲_Lost) '//イベント処理を生成

            AddHandler .Frmプリント範囲_Txtchg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_TxtchgEventHandler(AddressOf gFrmプリント範囲_TxtChg) '//イベント処理を生成
            AddHandler .Frmプリント範囲_Rbn1Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Rbn1ChgEventHandler(AddressOf gFrmプリント範囲_Rbn1Chg) '//イベント処理を生成
            AddHandler .Frmプリント範囲_Rbn2Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Rbn2ChgEventHandler(AddressOf gFrmプリント範囲_Rbn2Chg) '//イベント処理を生成
            AddHandler .Frmプリント範囲_Rbn3Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Rbn3ChgEventHandler(AddressOf gFrmプリント範囲_Rbn3Chg) '//イベント処理を生成
            AddHandler .Frmプリント範囲_Chk1Chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Chk1ChgEventHandler(AddressOf gFrmプリント範囲_Chk1Chg) '//イベント処理を生成
            AddHandler .Frmプリント範囲_Chk2chg, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Chk2chgEventHandler(AddressOf gFrmプリント範囲_Chk2Chg) '//イベント処理を生成
            AddHandler .Frmプリント範囲_Disp_New_Go, New Frmプリント範囲.mFrmプリント範囲.Frmプリント範囲_Disp_New_GoEventHandler(AddressOf gFrmプリント範囲_Disp_New_Go) '//イベント処理を生成

            ' Gives the dialog the same relative path to the definition file.
            .mstr画面定義_File = mstr画面定義_File  '//08/06/26

            '//コマンド関連 2010/04/13
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData

            '//チェックボックス、ラジオボックス 2010/03/11
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data

            '//項目Data 2010/04/13
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data


            'プリント範囲画面のヘッダー名の設定 2010/04/14 Start ---------->>>>
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd()
            ' Removes both full-width and half-width spaces, so the title appears without gaps
            ' directly after the program ID.
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "") 'プログラムＩＤ（２行削除）
            'プリント範囲画面のヘッダー名の設定 2010/04/14 End <<<<----------

            With .CntHP

                ' Fills slots 0 to 8 with the title, name, version and labelled store, terminal
                ' and staff numbers. Format ####0 shows 42 as "42", with no padding.
                .mcntHP_Init()
                .mcntHP_NAME(0) = gHeaderTitle
                .mcntHP_NAME(1) = gstrName
                .mcntHP_NAME(2) = gstrVER

                .mcntHP_NAME(3) = "店舗番号:"

                .mcntHP_NAME(4) = Format(gintIni店舗, "####0")
                .mcntHP_NAME(5) = "端末番号:"
                .mcntHP_NAME(6) = Format(gintIni端末, "####0")
                .mcntHP_NAME(7) = "担当者:"
                .mcntHP_NAME(8) = Format(glngIni担当者, "####0")

                ' Only a non-blank printer name from the definition file reaches slot 11. The
                ' default record leaves the name blank, so slot 11 then keeps whatever mcntHP_Init
                ' gave it.
                If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                    .mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
                End If


                .mcntHP_Disp()

            End With

            '画面下ファンクション制御
            With .CntFP
                ' The index is the function-key number. F1 sets both slots 0 and 1. Slots 13 and
                ' 17 carry a second pair of labels for F1 and F5 that start hidden.
                .mcntFP_Init()
                ''終了
                .mcntFPintF_FUNC(0) = True : .mcntFPintF_FUNC(1) = True   '//F1表示可 選択可
                .mcntFPstrL_NAME(1) = "F1"
                .mcntFPstrB_NAME(1) = "終了"
                .mcntFPcolBColor(1) = Color.LightCoral
                .mcntFPcolFColor(1) = Color.Black
                ''中止
                .mcntFPintF_FUNC(3) = False              '//F3表示不可 選択不可
                .mcntFPstrL_NAME(3) = "F3"
                .mcntFPstrB_NAME(3) = "中止"
                .mcntFPcolBColor(3) = Color.LightPink
                .mcntFPcolFColor(3) = Color.Red
                ''実行
                .mcntFPintF_FUNC(12) = True             '//F12 表示可 選択可
                .mcntFPstrL_NAME(12) = "F12"
                .mcntFPstrB_NAME(12) = "実行"
                .mcntFPcolBColor(12) = Color.WhiteSmoke
                .mcntFPcolFColor(12) = Color.DarkGreen
                ''表示
                .mcntFPintF_FUNC(5) = True             '//F5 表示可 選択可
                .mcntFPstrL_NAME(5) = "F5"
                .mcntFPstrB_NAME(5) = "表示"
                .mcntFPcolBColor(5) = gcolB表示
                .mcntFPcolFColor(5) = gcolF表示
                ''即印字
                .mcntFPintF_FUNC(6) = True             '//F6 表示可 選択可
                .mcntFPstrL_NAME(6) = "F6"
                .mcntFPstrB_NAME(6) = "即印字"
                .mcntFPcolBColor(6) = gcolB即印字
                .mcntFPcolFColor(6) = gcolF即印字
                ''ＰＤＦ
                .mcntFPintF_FUNC(7) = True             '//F7 表示可 選択可
                .mcntFPstrL_NAME(7) = "F7"
                .mcntFPstrB_NAME(7) = "ＰＤＦ"
                .mcntFPcolBColor(7) = gcolBＰＤＦ
                .mcntFPcolFColor(7) = gcolFＰＤＦ
                ''ＣＳＶ
                .mcntFPintF_FUNC(8) = True             '//F8 表示可 選択可
                .mcntFPstrL_NAME(8) = "F8"
                .mcntFPstrB_NAME(8) = "ＣＳＶ"
                .mcntFPcolBColor(8) = gcolBＣＳＶ
                .mcntFPcolFColor(8) = gcolFＣＳＶ

                ''担当者（システム用）F1
                .mcntFPintF_FUNC(13) = False              'F1表示不可 選択不可
                .mcntFPstrL_NAME(13) = "F1 "
                .mcntFPstrB_NAME(13) = "担当者"
                .mcntFPcolBColor(13) = Color.LightGray
                .mcntFPcolFColor(13) = Color.Black

                ''担当者（F5）設定
                .mcntFPintF_FUNC(17) = False              'F5表示不可 選択不可
                .mcntFPstrL_NAME(17) = "F5 "
                .mcntFPstrB_NAME(17) = "設定"
                .mcntFPcolBColor(17) = Color.LightGray
                .mcntFPcolFColor(17) = Color.Black

                Dim i As Integer
                ' Fkey(1) to Fkey(24) receive the footer's display flags. The assignments after
                ' mblnChk_Cancel then override keys 1, 3, 5 to 8, 12, 13 and 17.
                For i = 1 To 24
                    gFrmプリント範囲.Fkey(i) = .mcntFPintF_FUNC(i)
                Next
                ' Redraws the footer from the settings above. Elsewhere in this class, Disp(5)
                ' follows a change to mcntFPstrMsg and Disp(6) follows a change to mcntFPintPbar.
                .cntsubFP_Disp(1)

            End With

            .mblnChk_Cancel = False

            '機能はすべてＯＮにして、フォーカス移動で制御する
            '担当者
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            'ファンクションキー
            .Fkey(1) = True                '終了
            .Fkey(3) = True                '中止 '2007/12/20
            .Fkey(5) = False               '詳細
            .Fkey(6) = False               '即印字
            .Fkey(7) = False               'PDF
            .Fkey(8) = False               'CSV
            .Fkey(12) = True               '実行
            .Fkey(13) = True               '担当
            .Fkey(17) = True               '設定
            .subFkey_Function()

            ''''''''''''''''''''''''''''''''''''''''
            'キー制御
            .gudtチェックボックス項目Data(C_チェック1).mblnchkNm1_Chk = True
            .gudtラジオボックス項目Data(C_ラジオ1).mblnchkNm1_Chk = True
            'コマンドの処理
            Call subCommand_処理()
            'FrmPrompt 表示
            .ShowDialog()

            'フォーム終了
            Me.Close()

        End With

    End Sub

#Region " commad "


    'コマンドの処理
    Private Sub subCommand_処理()

        ' Applies the first command argument to radio group 2, and only when that group's Flag is
        ' 1; the default record sets that Flag to 0, so by default nothing changes. Arguments 1 to
        ' 6 tick the matching button. An empty, non-numeric, zero or other value ticks button 6.
        ' For example, "3" ticks button 3 and "abc" ticks button 6.
        With gFrmプリント範囲

            '商品リストから呼ばれた場合の処理
            With .gudtラジオボックス項目Data(2)
                If .mintFlag = 1 Then
                    ' With no arguments this field holds an empty string, which VB treats as equal
                    ' to Nothing in a string comparison, so button 6 is ticked.
                    If gudtCommandData(1).mstrConnand = Nothing Then
                        .mblnchkNm6_Chk = True
                    ElseIf IsNumeric(gudtCommandData(1).mstrConnand) = False Then
                        .mblnchkNm6_Chk = True
                    ElseIf CInt(gudtCommandData(1).mstrConnand) = 0 Then
                        .mblnchkNm6_Chk = True
                    Else
                        Select Case CInt(gudtCommandData(1).mstrConnand)
                            Case 1 : .mblnchkNm1_Chk = True
                            Case 2 : .mblnchkNm2_Chk = True
                            Case 3 : .mblnchkNm3_Chk = True
                            Case 4 : .mblnchkNm4_Chk = True
                            Case 5 : .mblnchkNm5_Chk = True
                            Case 6 : .mblnchkNm6_Chk = True
                            Case Else : .mblnchkNm6_Chk = True
                        End Select
                    End If
                End If
            End With

        End With

    End Sub

#End Region

    ''' <summary>
    ''' Builds the full path from the startup folder. An existing file is deserialised and then
    ''' parsed. A missing file is replaced by the built-in defaults, which are written to disk and
    ''' parsed the same way.
    ''' </summary>
    Private Sub subXml_画面定義_Read()

        '//08/06/26

        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        'Xmlファイル有無ﾁｪｯｸ
        If File.Exists(mstrXml画面定義_File) = True Then
            'Xmlファイル読込
            Dim sr As New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                mXml画面定義 = CType(serializer.Deserialize(sr), XmlData)
                sr.Close()
                'Xmlデータ項目データ
                subXml_to_項目Data()
            Catch ex As Exception

                ' Any exception, whether from deserialising or from parsing a record with too few
                ' or non-numeric fields, shows message 90 and closes this form. The stream is
                ' closed here as well, because the Close in the Try block may not have been
                ' reached.
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                sr.Close()
                Me.Close()
            End Try

        Else
            'Xmlファイル作成---デフォルト
            Call subXML_NoFile()

            'Xmlデータ項目データ
            Call subXml_to_項目Data()

        End If


    End Sub

    Private Sub subXML_NoFile()

        ' Serves only as a legend for the item records; it is never parsed. Field 0 is a
        ' placeholder, field 2 is the Flag, fields 13 and 14 are the initial From and To values,
        ' and field 17 is the note text.
        mXml画面定義.Xml名称 = "Dummy,Name              ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"

        '//抽出条件
        mXml画面定義.Xmlタイトル = "Dummy,              ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,店別ｱｲﾃﾑ別売上在庫構成比                                     ,                  ,"

        ' Flag 0010 parses to 10, so stores come from the list dialog rather than the From/To
        ' boxes. Because the Flag is not 1, the parser sets ToTxtFlag to 0 whatever field 12
        ' holds.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:      ,0010,003,0220,0124,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:        ,0000,000,0220,0280,0000,0001,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,売上対象期間*:    ,0000,001,0220,0332,0000,0001,0900,00000,0002,日付                  ,000000001,0000000000000,0000099999999,0000000007,00000000,売上対象期間を設定してください。                                   ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:        ,0000,004,0220,0234,0000,0001,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:            ,0000,005,0220,0286,0000,0001,0006,00000,0000,分類                  ,000000000,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        ' Flag 0000 parses to 0, so 部門 adds no WHERE condition in sub集計明細_共通項目作成 and no B.CD
        ' condition in subMainTable_New_Set.
        mXml画面定義.Xml部門 = "Dummy,部門*:            ,0000,006,0220,0336,0000,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:        ,0000,007,0220,0386,0000,0001,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,ブランド*:    ,0000,008,0220,0386,0000,0001,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:            ,0000,010,0220,0498,0000,0001,0101,00001,0000,商品　　              ,000000001,0000000000000,0999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,得意先*:        ,0000,012,0220,0554,0000,0001,0022,00001,0000,得意先　              ,000000001,0000000000000,0999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:      　,0000,011,0220,0234,0000,0001,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:      　,0000,009,0220,0498,0000,0001,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,委託:        　   ,0000,019,0220,0554,0000,0001,0999,00001,0000,委託　　　            ,000000001,0000000000000,0000000000009,0000000001,00000001,委託を設定してください。　０－９  　　               　　　,                  ,"
        mXml画面定義.Xmlレポート = "Dummy,順位:         ,0000,015,0220,0286,0000,0001,0999,00001,0000,レポート　            ,000000000,0000000000000,0000000000999,0000000003,00000001,順位を設定してください。　                      　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号:         ,0000,020,0220,0430,0000,0001,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
        ' Fields 13 and 14 are text here. sub各項目定義変換処理 stores them trimmed as string bounds,
        ' because the string of z characters cannot be converted to a Long.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　   　　　,0000,021,0220,0436,0000,0001,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,カラー*:      　,0000,021,0220,0286,0000,0001,0999,00001,0000,カラー　　            ,000000000,0000000000000,0000000000999,0000000003,00000001,カラーを設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*:    　　,0000,021,0220,0486,0000,0001,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        ' Flag 0010 makes the season filter use the list dialog, through sub季節_範囲_To_集計.
        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　　   ,0010,021,0220,0176,0002,0001,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000000009,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        mXml画面定義.Xml年月日 = "Dummy,仕入対象期間*:  ,0000,001,0220,0228,0003,0001,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000010,00000000,仕入対象期間を設定してください。                                 ,                  ,"
        ' Flag 0001 parses to 1. The From box of this item supplies the single date that the stock
        ' query uses.
        mXml画面定義.Xml年月日２ = "Dummy,在庫基準日*:  ,0001,001,0220,0228,0004,0001,0900,00000,0002,年月日                ,000000000,0000000000000,0000099999999,0000000010,00000000,在庫基準日を設定してください。                                 ,                  ,"
        ' The From and To boxes of this item give the date range that the sales query uses.
        mXml画面定義.Xml年月日３ = "Dummy,売上対象期間*:,0001,001,0220,0280,0005,0001,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000010,00000000,売上対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*:    ,0000,001,0220,0536,0000,0001,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"


        '//チェックボックス
        '01.プリント店舗
        mXml画面定義.Xmlチェック1 = "Dummy,0,プリント店舗,270,420,590,062,1,152,024,個別店舗,1,304,024,事業部合計,1,456,024,店舗合計,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
        '02.プリント店舗
        mXml画面定義.Xmlチェック2 = "Dummy,0,プリント店舗,222,400,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"

        '//ラジオボックス
        '01.表示選択
        mXml画面定義.Xmlラジオ1 = "　Dummy,1,表示選択    ,220,420,620,062,1,152,024,上代    ,1,304,024,下代    ,1,456,024,数量    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
        '02.期間指定
        mXml画面定義.Xmlラジオ2 = "　Dummy,0,期間指定    ,030,114,220,300,1,060,040,日 次   ,1,060,080,週      ,1,060,120,月　次  ,1,060,160,４半期  ,1,060,200,年　次  ,1,060,240,期間指定,"


        '//帳票ヘッダー
        '01.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,ｱｲﾃﾑ区分,仕入予算,仕入（上代）,仕予算比,仕構成比,在庫（上代）,在構成比,売上予算（上代）,実売,売予算比,売構成比,ﾛｽ,ﾛｽ率,粗利率,前年比,,,,,,,,,,,,,,,,,"
        '02.
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,    ,        ,         ,        ,        ,      ,      ,        ,        ,      ,      ,        ,        ,      ,      ,,,,,,,,,,,,,,,,,"
        '03.
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,部門,部門名称,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,,,,,,,,,,,,,,,,,,"
        '04.
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        'プリンター
        mXml画面定義.Xmlプリンター = ""

        'Xmlファイル作成---デフォルト
        Dim sw As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(sw, mXml画面定義)
        sw.Close()

    End Sub

    ''' <summary>
    ''' Splits each record on commas and passes it to the parser for its slot. Fields are
    ''' positional, so a comma inside a caption shifts every later field of that record. The last
    ''' step parses the command string, so it must be captured before this runs.
    ''' </summary>
    Private Sub subXml_to_項目Data()

        'Xmlの設定情報を読込んで、項目Dataに設定する
        'Flagが1以外の時は、もともとの初期設定のデータを使用する
        gudt項目Data(0).mintHome = 14 '//11桁　2010/03/22

        Dim strTmp_Array() As String

        strTmp_Array = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_基本)

        strTmp_Array = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_店舗)

        strTmp_Array = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_年月)

        strTmp_Array = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_日付)

        strTmp_Array = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_大分)

        strTmp_Array = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_分類)

        strTmp_Array = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_部門)

        strTmp_Array = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_仕入先)

        strTmp_Array = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_メーカー)

        strTmp_Array = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_商品)

        strTmp_Array = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_得意先)

        strTmp_Array = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_担当者)

        strTmp_Array = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_クラス)

        strTmp_Array = Split(mXml画面定義.Xml委託, ",") ' 2010/02/05 委託を先頭に移動
        Call sub各項目定義変換処理(strTmp_Array, C_委託)

        strTmp_Array = Split(mXml画面定義.Xmlレポート, ",") ' 2010/02/05 レポート追加
        Call sub各項目定義変換処理(strTmp_Array, C_レポート)

        strTmp_Array = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_レジ)

        strTmp_Array = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_品番)

        strTmp_Array = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_カラー)

        strTmp_Array = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_サイズ)

        strTmp_Array = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_季節)

        strTmp_Array = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_年月日)


        strTmp_Array = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_年月日２)

        strTmp_Array = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_年月日３)

        strTmp_Array = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(strTmp_Array, C_年月日４)

        'チェックボックス項目
        strTmp_Array = Split(mXml画面定義.Xmlチェック1, ",")
        Call subチェックボックス定義変換処理(strTmp_Array, C_チェック1)
        strTmp_Array = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strTmp_Array, C_チェック2)

        'ラジオボックス項目
        strTmp_Array = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(strTmp_Array, C_ラジオ1)
        strTmp_Array = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strTmp_Array, C_ラジオ2)


        '帳票ヘッダー項目
        strTmp_Array = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(strTmp_Array, C_ヘッダー1)
        strTmp_Array = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strTmp_Array, C_ヘッダー2)
        strTmp_Array = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strTmp_Array, C_ヘッダー3)
        strTmp_Array = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strTmp_Array, C_ヘッダー4)

        'プリンター項目
        gstrPrinterNm = mXml画面定義.Xmlプリンター


        'Command項目 2010/04/13
        strTmp_Array = Split(mstrCommand, ",")
        Call subＣｏｍｍａｎｄ項目定義変換処理(strTmp_Array)


    End Sub

    ''' <summary>
    ''' Copies up to five comma-separated arguments into gudtCommandData(1) to gudtCommandData(5).
    ''' Extra arguments are ignored, and slots with no matching argument keep their previous value.
    ''' For example, "2,x" sets slot 1 to "2" and slot 2 to "x".
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

        Dim i As Integer
        For i = 0 To strData.GetUpperBound(0)
            Select Case i
                Case 0 : gudtCommandData(1).mstrConnand = strData(0)
                Case 1 : gudtCommandData(2).mstrConnand = strData(1)
                Case 2 : gudtCommandData(3).mstrConnand = strData(2)
                Case 3 : gudtCommandData(4).mstrConnand = strData(3)
                Case 4 : gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Copies fields 1 to 30 of one header record into row i; field 0 is never read.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, _
                                        ByVal i As Integer)

        gudt帳票ヘッダー項目Data(i).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm23 = strData(23)
        ' Each header string needs at least 31 comma-separated fields, or this throws
        ' IndexOutOfRangeException.
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm30 = strData(30)

    End Sub

    ''' <summary>
    ''' Under Option Strict Off the numeric fields convert implicitly; for example, "062" becomes
    ''' 62. CBool turns "1" into True and "0" into False. A blank or non-numeric value in any of
    ''' these fields throws, which lands in the Catch of subXml_画面定義_Read.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, _
                                ByVal i As Integer)
        gudtチェックボックス項目Data(i).mintFlag = strData(1)
        gudtチェックボックス項目Data(i).mstrGbxNm = strData(2)
        gudtチェックボックス項目Data(i).mintLocationX = strData(3)
        gudtチェックボックス項目Data(i).mintLocationY = strData(4)
        gudtチェックボックス項目Data(i).mintSizeWidth = strData(5)
        gudtチェックボックス項目Data(i).mintSizeHeight = strData(6)
        gudtチェックボックス項目Data(i).mblnchkNm1Flag = CBool(strData(7))
        gudtチェックボックス項目Data(i).mintchkNm1_X = strData(8)
        gudtチェックボックス項目Data(i).mintchkNm1_Y = strData(9)
        gudtチェックボックス項目Data(i).mstrchkNm1 = strData(10)
        gudtチェックボックス項目Data(i).mblnchkNm2Flag = CBool(strData(11))
        gudtチェックボックス項目Data(i).mintchkNm2_X = strData(12)
        gudtチェックボックス項目Data(i).mintchkNm2_Y = strData(13)
        gudtチェックボックス項目Data(i).mstrchkNm2 = strData(14)
        gudtチェックボックス項目Data(i).mblnchkNm3Flag = CBool(strData(15))
        gudtチェックボックス項目Data(i).mintchkNm3_X = strData(16)
        gudtチェックボックス項目Data(i).mintchkNm3_Y = strData(17)
        gudtチェックボックス項目Data(i).mstrchkNm3 = strData(18)
        gudtチェックボックス項目Data(i).mblnchkNm4Flag = CBool(strData(19))
        gudtチェックボックス項目Data(i).mintchkNm4_X = strData(20)
        gudtチェックボックス項目Data(i).mintchkNm4_Y = strData(21)
        gudtチェックボックス項目Data(i).mstrchkNm4 = strData(22)
        gudtチェックボックス項目Data(i).mblnchkNm5Flag = CBool(strData(23))
        ' Fields 24 to 30 give the X, Y and caption of box 5, then the flag, X, Y and caption of
        ' box 6. The string needs at least 31 fields; the default strings end with a comma, which
        ' gives 32.
        gudtチェックボックス項目Data(i).mintchkNm5_X = strData(24)
        gudtチェックボックス項目Data(i).mintchkNm5_Y = strData(25)
        gudtチェックボックス項目Data(i).mstrchkNm5 = strData(26)
        gudtチェックボックス項目Data(i).mblnchkNm6Flag = CBool(strData(27))
        gudtチェックボックス項目Data(i).mintchkNm6_X = strData(28)
        gudtチェックボックス項目Data(i).mintchkNm6_Y = strData(29)
        gudtチェックボックス項目Data(i).mstrchkNm6 = strData(30)

    End Sub

    ''' <summary>
    ''' Fills radio row i, converting numeric and flag fields exactly as the check-box parser does,
    ''' so a blank numeric field throws in the same way.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, _
                                ByVal i As Integer)
        gudtラジオボックス項目Data(i).mintFlag = strData(1)
        gudtラジオボックス項目Data(i).mstrGbxNm = strData(2)
        gudtラジオボックス項目Data(i).mintLocationX = strData(3)
        gudtラジオボックス項目Data(i).mintLocationY = strData(4)
        gudtラジオボックス項目Data(i).mintSizeWidth = strData(5)
        gudtラジオボックス項目Data(i).mintSizeHeight = strData(6)
        gudtラジオボックス項目Data(i).mblnchkNm1Flag = CBool(strData(7))
        gudtラジオボックス項目Data(i).mintchkNm1_X = strData(8)
        gudtラジオボックス項目Data(i).mintchkNm1_Y = strData(9)
        gudtラジオボックス項目Data(i).mstrchkNm1 = strData(10)
        gudtラジオボックス項目Data(i).mblnchkNm2Flag = CBool(strData(11))
        gudtラジオボックス項目Data(i).mintchkNm2_X = strData(12)
        gudtラジオボックス項目Data(i).mintchkNm2_Y = strData(13)
        gudtラジオボックス項目Data(i).mstrchkNm2 = strData(14)
        gudtラジオボックス項目Data(i).mblnchkNm3Flag = CBool(strData(15))
        gudtラジオボックス項目Data(i).mintchkNm3_X = strData(16)
        gudtラジオボックス項目Data(i).mintchkNm3_Y = strData(17)
        gudtラジオボックス項目Data(i).mstrchkNm3 = strData(18)
        gudtラジオボックス項目Data(i).mblnchkNm4Flag = CBool(strData(19))
        gudtラジオボックス項目Data(i).mintchkNm4_X = strData(20)
        gudtラジオボックス項目Data(i).mintchkNm4_Y = strData(21)
        gudtラジオボックス項目Data(i).mstrchkNm4 = strData(22)
        gudtラジオボックス項目Data(i).mblnchkNm5Flag = CBool(strData(23))
        ' This uses the same field layout as the check-box parser. The leading full-width space in
        ' the default radio strings only touches field 0, which is never read.
        gudtラジオボックス項目Data(i).mintchkNm5_X = strData(24)
        gudtラジオボックス項目Data(i).mintchkNm5_Y = strData(25)
        gudtラジオボックス項目Data(i).mstrchkNm5 = strData(26)
        gudtラジオボックス項目Data(i).mblnchkNm6Flag = CBool(strData(27))
        gudtラジオボックス項目Data(i).mintchkNm6_X = strData(28)
        gudtラジオボックス項目Data(i).mintchkNm6_Y = strData(29)
        gudtラジオボックス項目Data(i).mstrchkNm6 = strData(30)

    End Sub

    ''' <summary>
    ''' Fields convert implicitly; for example, "0124" becomes 124 in mintPosY and "000000001"
    ''' becomes 1. A record needs at least 19 fields, because field 18 is read at the end.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, _
                                ByVal i As Integer)

        gudt項目Data(i).mstrName = strData(1)
        gudt項目Data(i).mintFlag = strData(2)

        gudt項目Data(i).mintKey = strData(3)
        gudt項目Data(i).mintPosX = strData(4)
        gudt項目Data(i).mintPosY = strData(5)
        gudt項目Data(i).mintIndex = strData(6)
        gudt項目Data(i).mintTabStop = strData(7)
        gudt項目Data(i).mintHome = strData(8)
        gudt項目Data(i).mintOrder = strData(9)
        gudt項目Data(i).mintNoteFlag = strData(10)
        gudt項目Data(i).mstrNoteContents = strData(11)

        ' ToTxtFlag survives only for items whose Flag is exactly 1; Flag 0, 10 or 11 always
        ' yields 0.
        If gudt項目Data(i).mintFlag = 1 Then
            gudt項目Data(i).mintToTxtFlag = strData(12)
        Else
            gudt項目Data(i).mintToTxtFlag = 0
        End If

        ' Only 品番 uses text bounds. With the defaults, From trims to an empty string and To is
        ' fifteen z characters, the pair that sub集計明細_共通項目作成 treats as the whole range.
        If i = C_品番 Then
            gudt項目Data(i).mstrInitFrom = strData(13).Trim
            gudt項目Data(i).mstrInitTo = strData(14).Trim
        Else
            gudt項目Data(i).mlngInitFrom = strData(13)
            gudt項目Data(i).mlngInitTo = strData(14)
        End If

        gudt項目Data(i).mintNnsMaxByte = strData(15)
        gudt項目Data(i).mintCopyFlag = strData(16)
        gudt項目Data(i).mstrMemo1 = strData(17)
        gudt項目Data(i).mstrMemo2 = strData(18)

    End Sub

    Private Sub subGetSnameNM()

        ' The composite key MAIN+SUB lets later lookups call Rows.Find with two values. The table
        ' must have no columns yet, or the Add calls fail on duplicate names.
        Dim dc(1) As DataColumn

        'ＳＮＡＭＥ統一名称型データテーブル生成
        dc(0) = gdtbSname.Columns.Add("MAIN", GetType(Integer))
        dc(1) = gdtbSname.Columns.Add("SUB", GetType(Long))
        gdtbSname.PrimaryKey = dc
        gdtbSname.Columns.Add("NM", GetType(String))

        With gobjSname

            '統一名称型マスター取得
            .mintKaisya = gintIni会社
            Call .fncSQL_DataTable_Index_Get(gdtbSname)

        End With

    End Sub

#Region " コントロールイベント処理 "

    '一旦テスト用に作成
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)

    End Sub

    '2007/07/02 '2007/11/20
    Public Sub gFrmプリント範囲_ShownGo()

        ' Limits both date boxes to 1 to 22222222 and fills them from gintSTART_Date in the
        ' 0000/00/00 form. Only the From box of 年月日２ gets text, because the stock query reads only
        ' that box.
        With gFrmプリント範囲
            ''//2008/02/02テキストの初期化（
            .txt年月日２From.NnsMaxValue = 22222222
            .txt年月日２From.NnsMinValue = 1
            .txt年月日２To.NnsMaxValue = 22222222
            .txt年月日２To.NnsMinValue = 1
            .txt年月日２From.Text = Format(gintSTART_Date, "0000/00/00")

            ''//2008/02/02テキストの初期化（
            .txt年月日３From.NnsMaxValue = 22222222
            .txt年月日３From.NnsMinValue = 1
            .txt年月日３To.NnsMaxValue = 22222222
            .txt年月日３To.NnsMinValue = 1
            .txt年月日３From.Text = Format(gintSTART_Date, "0000/00/00")
            .txt年月日３To.Text = Format(gintSTART_Date, "0000/00/00")

        End With


        ' 99999 as the processing store means all stores, the same way sub集計明細_共通項目作成 treats it.
        ' In that case focus moves only when stores come from the list (Flag 10 or 11); with any
        ' other store setting it always moves to txt年月日From.
        If gintIni処理店舗 = 99999 Then


            If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then
                'フォーカスセット処理
                gFrmプリント範囲.txt年月日From.Focus()
                gFrmプリント範囲.txt年月日From.SelectAll()
            End If

        Else
            'フォーカスセット処理
            gFrmプリント範囲.txt年月日From.Focus()
            gFrmプリント範囲.txt年月日From.SelectAll()

        End If

    End Sub

    '// 一部保留 2007/02/19
    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)

    End Sub

    '// 未使用
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)

        ' Returns at once after gFrmプリント範囲 has been released, as FormClosed does. Otherwise the
        ' only effect is to reset mblnChk_Cancel to False.
        If gFrmプリント範囲 Is Nothing Then Exit Sub

        With gFrmプリント範囲
            If .mblnChk_Cancel = False Then
            End If
            .mblnChk_Cancel = False
        End With

    End Sub

    ''' <summary>
    ''' Must exist because Shown attaches it with AddHandler. Every branch is empty, so the radio
    ''' selection is read only when a function key arrives in gFrmプリント範囲_Out.
    ''' </summary>
    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub

    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub

    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub

    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub

    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub

    'プリント範囲呼出時に実行されるイベント
    Public Sub gFrmプリント範囲_Disp_New_Go()

        '******************************************
        '**start--data入力欄のフォーカス制御
        '******************************************
        If gintIni処理店舗 = 99999 Then

            ' Repeats the date setup of ShownGo inside the focus branches. Under all-store
            ' processing with a store Flag other than 10 or 11, neither focus nor the date boxes
            ' are touched on this call.
            If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then

                'フォーカスセット処理
                gFrmプリント範囲.txt年月日From.Focus()
                gFrmプリント範囲.txt年月日From.SelectAll()
                gFrmプリント範囲.txt年月日２From.NnsMaxValue = 22222222
                gFrmプリント範囲.txt年月日２From.NnsMinValue = 1
                gFrmプリント範囲.txt年月日２To.NnsMaxValue = 22222222
                gFrmプリント範囲.txt年月日２To.NnsMinValue = 1
                gFrmプリント範囲.txt年月日３From.NnsMaxValue = 22222222
                gFrmプリント範囲.txt年月日３From.NnsMinValue = 1
                gFrmプリント範囲.txt年月日３To.NnsMaxValue = 22222222
                gFrmプリント範囲.txt年月日３To.NnsMinValue = 1
                gFrmプリント範囲.txt年月日２From.Text = Format(gintSTART_Date, "0000/00/00")
                gFrmプリント範囲.txt年月日３From.Text = Format(gintSTART_Date, "0000/00/00")
                gFrmプリント範囲.txt年月日３To.Text = Format(gintSTART_Date, "0000/00/00")

            End If

        Else
            'フォーカスセット処理
            gFrmプリント範囲.txt年月日From.Focus()
            gFrmプリント範囲.txt年月日From.SelectAll()
            gFrmプリント範囲.txt年月日２From.NnsMaxValue = 22222222
            gFrmプリント範囲.txt年月日２From.NnsMinValue = 1
            gFrmプリント範囲.txt年月日２To.NnsMaxValue = 22222222
            gFrmプリント範囲.txt年月日２To.NnsMinValue = 1
            gFrmプリント範囲.txt年月日３From.NnsMaxValue = 22222222
            gFrmプリント範囲.txt年月日３From.NnsMinValue = 1
            gFrmプリント範囲.txt年月日３To.NnsMaxValue = 22222222
            gFrmプリント範囲.txt年月日３To.NnsMinValue = 1
            gFrmプリント範囲.txt年月日２From.Text = Format(gintSTART_Date, "0000/00/00")
            gFrmプリント範囲.txt年月日３From.Text = Format(gintSTART_Date, "0000/00/00")
            gFrmプリント範囲.txt年月日３To.Text = Format(gintSTART_Date, "0000/00/00")

        End If


        '******************************************
        '**end--data入力欄のフォーカス制御
        '******************************************

    End Sub


#End Region

#Region " SQL "
    ''' <summary>
    ''' Holds one row per department, plus the 9999 total row that subRowData_Syori_BumonTotal
    ''' always maintains. URIAGE and ZAIKO default to 0, so a row created for sales already has a
    ''' stock value to add to.
    ''' </summary>
    Private Sub subBumonTotalDataTable_Set()

        ' Clear removes only rows. The columns are added fresh, so this must not run on a table
        ' that already has them.
        gdtbBumonTotal.Clear()

        Dim dc(0) As DataColumn
        dc(0) = gdtbBumonTotal.Columns.Add("BUMON", GetType(Integer))
        gdtbBumonTotal.Columns("BUMON").DefaultValue = 0
        gdtbBumonTotal.PrimaryKey = dc
        gdtbBumonTotal.Columns.Add("URIAGE", GetType(Decimal)) '//売上
        gdtbBumonTotal.Columns("URIAGE").DefaultValue = 0
        gdtbBumonTotal.Columns.Add("ZAIKO", GetType(Decimal)) '//在庫
        gdtbBumonTotal.Columns("ZAIKO").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Keyed by store and department, so Rows.Find with both values merges sales and stock for the
    ''' same pair into one row. subMainTable_New_Set may pre-fill it before the queries run.
    ''' </summary>
    Private Sub subMainDataTable_Set()

        gdtbMain.Clear()

        Dim dc(1) As DataColumn
        dc(0) = gdtbMain.Columns.Add("TENPO", GetType(Integer))
        dc(1) = gdtbMain.Columns.Add("BUMON", GetType(Integer))
        gdtbMain.Columns("TENPO").DefaultValue = 0
        gdtbMain.Columns("BUMON").DefaultValue = 0
        gdtbMain.PrimaryKey = dc
        gdtbMain.Columns.Add("URIAGE", GetType(Decimal)) '//売上
        gdtbMain.Columns("URIAGE").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIKO", GetType(Decimal)) '//在庫
        gdtbMain.Columns("ZAIKO").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Holds one row per store. INDEX stays 0 until subプリント実行処理 numbers the sorted rows.
    ''' </summary>
    Private Sub subTenpoTotalDataTable_Set()

        gdtbTenpoTotal.Clear()

        Dim dc(0) As DataColumn
        dc(0) = gdtbTenpoTotal.Columns.Add("TENPO", GetType(Integer))
        gdtbTenpoTotal.Columns("TENPO").DefaultValue = 0
        gdtbTenpoTotal.PrimaryKey = dc
        gdtbTenpoTotal.Columns.Add("URIAGE", GetType(Decimal)) '//売上
        gdtbTenpoTotal.Columns("URIAGE").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("ZAIKO", GetType(Decimal)) '//在庫
        gdtbTenpoTotal.Columns("ZAIKO").DefaultValue = 0
        gdtbTenpoTotal.Columns.Add("INDEX", GetType(Integer))
        gdtbTenpoTotal.Columns("INDEX").DefaultValue = 0

    End Sub
#End Region

#Region " 関数 "
    ''' <summary>
    ''' Type 1 folds the last query result into sales and type 2 into stock. The data must still be
    ''' in gudtOutTable_1 of gFrm集計明細, so this runs right after that form's ShowDialog and before
    ''' the next query replaces the result. An empty result adds nothing.
    ''' </summary>
    Private Sub subdtbData_To_dtbBumonTotal_Syori(ByVal Type As Integer)
        '******************************************************************
        'MainTableへ　REC　セット
        '******************************************************************
        Dim i As Integer
        With gFrm集計明細

            '```````````````````````````````````````````
            'レコード数取得
            '```````````````````````````````````````````
            Select Case Type
                Case 1
                    For i = 0 To .gudtOutTable_1.Rows.Count - 1
                        Call subRowData_Syori_BumonTotal(1, .gudtOutTable_1.Rows(i))
                    Next
                Case 2
                    For i = 0 To .gudtOutTable_1.Rows.Count - 1
                        Call subRowData_Syori_BumonTotal(2, .gudtOutTable_1.Rows(i))
                    Next
            End Select

        End With

    End Sub

    ''' <summary>
    ''' Loads the department and, chosen by gintRbnFlag1, the retail, cost or quantity column into
    ''' gItemData. Per-department rows are kept only when per-store output is ticked, but the 9999
    ''' row always collects the amount. For example, sales of 500 for department 10 and 300 for
    ''' department 20 give rows 10:500, 20:300 and 9999:800.
    ''' </summary>
    Private Sub subRowData_Syori_BumonTotal(ByVal intTYpe As Integer, ByVal dROW As DataRow)

        Dim col(0) As Object                '//2007/07/02
        Dim rowFind As DataRow = Nothing    '//2007/07/02

        ' Converts implicitly, so a DBNull in GBUMON throws here, as does a DBNull in any of the
        ' columns passed to CDec below.
        gItemData.intBumon = dROW.Item("GBUMON")

        If intTYpe = 1 Then
            Select Case gintRbnFlag1
                Case 1
                    gItemData.decUriage = CDec(dROW.Item("URIALL_URKEI"))
                Case 2
                    gItemData.decUriage = CDec(dROW.Item("URIALL_DKEI"))
                Case 3
                    gItemData.decUriage = CDec(dROW.Item("URIALL_KOSU"))
            End Select
        ElseIf intTYpe = 2 Then
            Select Case gintRbnFlag1
                Case 1
                    gItemData.decZaiko = CDec(dROW.Item("TOT1_UKEI"))
                Case 2
                    gItemData.decZaiko = CDec(dROW.Item("TOT1_DKEI"))
                Case 3
                    gItemData.decZaiko = CDec(dROW.Item("TOT1_KOSU"))
            End Select
        End If

        'MainTableへ　REC　SEARCH
        If gblnItemTenpo = True Then
            '*****************************************
            'In Else In #2
            '*****************************************
            col(0) = gItemData.intBumon   '//---2007/07/02
            rowFind = gdtbBumonTotal.Rows.Find(col)
            If rowFind Is Nothing Then
                Call subBumonTotal_Insert(intTYpe)
            Else
                Call subBumonTotal_Update(intTYpe, rowFind)
            End If
        End If

        'MainTableへ　REC　SEARCH  差分項目作成
        '``````````````````````````````````````````````````````
        '合計用（9999）をセット
        '``````````````````````````````````````````````````````
        gItemData.intBumon = 9999
        col(0) = gItemData.intBumon   '//---2007/07/02
        rowFind = gdtbBumonTotal.Rows.Find(col)
        If rowFind Is Nothing Then
            Call subBumonTotal_Insert(intTYpe)
        Else
            Call subBumonTotal_Update(intTYpe, rowFind)
        End If


    End Sub

    ''' <summary>
    ''' Takes the key from gItemData, zeroes both amounts, and lets subBumonTotal_Update add the
    ''' current amount before Rows.Add, so a new row enters the table already holding its first
    ''' value. The caller's Find has already made sure the key is not present.
    ''' </summary>
    Private Sub subBumonTotal_Insert(ByVal intType As Integer)

        'Row生成
        Dim rowIns As DataRow = gdtbBumonTotal.NewRow()

        '//主キー
        rowIns.Item("BUMON") = gItemData.intBumon
        rowIns.Item("URIAGE") = 0
        rowIns.Item("ZAIKO") = 0

        'データ値の設定
        subBumonTotal_Update(intType, rowIns)

        'データテーブルに行追加
        gdtbBumonTotal.Rows.Add(rowIns)

    End Sub


    ''' <summary>
    ''' Adds rather than assigns, so all source rows with the same key add up. Type 1 changes only
    ''' URIAGE and type 2 only ZAIKO; any other type changes nothing.
    ''' </summary>
    Private Sub subBumonTotal_Update(ByVal intType As Integer, ByVal rowFind As DataRow)

        Select Case intType

            Case 1 '//売上
                rowFind.Item("URIAGE") = CDec(rowFind.Item("URIAGE")) + gItemData.decUriage
            Case 2 '//在庫
                rowFind.Item("ZAIKO") = CDec(rowFind.Item("ZAIKO")) + gItemData.decZaiko

        End Select

    End Sub

    ''' <summary>
    ''' Same loop as the department version, feeding subRowData_Syori for the store×department
    ''' table.
    ''' </summary>
    Private Sub subdtbData_To_dtbMain_Syori(ByVal Type As Integer)
        '******************************************************************
        'MainTableへ　REC　セット
        '******************************************************************
        Dim i As Integer
        With gFrm集計明細

            '```````````````````````````````````````````
            'レコード数取得
            '```````````````````````````````````````````
            Select Case Type
                Case 1
                    For i = 0 To .gudtOutTable_1.Rows.Count - 1
                        Call subRowData_Syori(1, .gudtOutTable_1.Rows(i))
                    Next
                Case 2
                    For i = 0 To .gudtOutTable_1.Rows.Count - 1
                        Call subRowData_Syori(2, .gudtOutTable_1.Rows(i))
                    Next
            End Select

        End With
    End Sub

    ''' <summary>
    ''' With gintRbnFlag1 1, a sales row for store 1, department 10 with URIALL_URKEI 1000 creates
    ''' row (1,10) with URIAGE 1000. A stock row for the same pair with TOT1_UKEI 400 then finds
    ''' that row and sets ZAIKO to 400. When per-store output is not ticked, nothing is written.
    ''' </summary>
    Private Sub subRowData_Syori(ByVal intTYpe As Integer, ByVal dROW As DataRow)

        Dim col(1) As Object                '//2007/07/02
        Dim rowFind As DataRow = Nothing    '//2007/07/02

        '```````````````````````````````````````````
        'セットするデータのコピー
        '```````````````````````````````````````````
        gItemData.intTENPO = dROW.Item("GTENPO")
        gItemData.intBumon = dROW.Item("GBUMON")

        If intTYpe = 1 Then
            Select Case gintRbnFlag1
                Case 1
                    gItemData.decUriage = CDec(dROW.Item("URIALL_URKEI"))
                Case 2
                    gItemData.decUriage = CDec(dROW.Item("URIALL_DKEI"))
                Case 3
                    gItemData.decUriage = CDec(dROW.Item("URIALL_KOSU"))
            End Select
        ElseIf intTYpe = 2 Then

            Select Case gintRbnFlag1
                Case 1
                    gItemData.decZaiko = CDec(dROW.Item("TOT1_UKEI"))
                Case 2
                    gItemData.decZaiko = CDec(dROW.Item("TOT1_DKEI"))
                Case 3
                    gItemData.decZaiko = CDec(dROW.Item("TOT1_KOSU"))
            End Select

        End If

        'MainTableへ　REC　SEARCH
        If gblnItemTenpo = True Then
            '*****************************************
            'In Else In #2
            '*****************************************
            col(0) = gItemData.intTENPO
            col(1) = gItemData.intBumon
            rowFind = gdtbMain.Rows.Find(col)
            If rowFind Is Nothing Then
                Call subMain_Insert(intTYpe)
            Else
                Call subMain_Update(intTYpe, rowFind)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Works like subBumonTotal_Insert, with the store and department together as the key.
    ''' </summary>
    Private Sub subMain_Insert(ByVal intType As Integer)

        'Row生成
        Dim rowIns As DataRow = gdtbMain.NewRow()

        '//主キー
        rowIns.Item("TENPO") = gItemData.intTENPO
        rowIns.Item("BUMON") = gItemData.intBumon
        rowIns.Item("URIAGE") = 0
        rowIns.Item("ZAIKO") = 0

        'データ値の設定
        subMain_Update(intType, rowIns)

        'データテーブルに行追加
        gdtbMain.Rows.Add(rowIns)

    End Sub


    Private Sub subMain_Update(ByVal intType As Integer, ByVal rowFind As DataRow)

        Select Case intType

            Case 1 '//売上
                rowFind.Item("URIAGE") = CDec(rowFind.Item("URIAGE")) + gItemData.decUriage

            Case 2 '//在庫
                rowFind.Item("ZAIKO") = CDec(rowFind.Item("ZAIKO")) + gItemData.decZaiko

        End Select

    End Sub

    ''' <summary>
    ''' Same loop again, feeding subRowData_Syori_TenpoTotal for the per-store table.
    ''' </summary>
    Private Sub subdtbData_To_dtbTenpoTotal_Syori(ByVal Type As Integer)
        '******************************************************************
        'MainTableへ　REC　セット
        '******************************************************************
        Dim i As Integer
        With gFrm集計明細

            '```````````````````````````````````````````
            'レコード数取得
            '```````````````````````````````````````````
            Select Case Type
                Case 1
                    For i = 0 To .gudtOutTable_1.Rows.Count - 1
                        Call subRowData_Syori_TenpoTotal(1, .gudtOutTable_1.Rows(i))
                    Next
                Case 2
                    For i = 0 To .gudtOutTable_1.Rows.Count - 1
                        Call subRowData_Syori_TenpoTotal(2, .gudtOutTable_1.Rows(i))
                    Next
            End Select

        End With

    End Sub


    ''' <summary>
    ''' Works like subRowData_Syori with the store alone as the key, so all departments of a store
    ''' add into one row. Nothing is written when per-store output is not ticked.
    ''' </summary>
    Private Sub subRowData_Syori_TenpoTotal(ByVal intTYpe As Integer, ByVal dROW As DataRow)

        Dim col(0) As Object                '//2007/07/02
        Dim rowFind As DataRow = Nothing    '//2007/07/02

        '```````````````````````````````````````````
        'セットするデータのコピー
        '```````````````````````````````````````````
        gItemData.intTENPO = dROW.Item("GTENPO")

        If intTYpe = 1 Then
            Select Case gintRbnFlag1
                Case 1
                    gItemData.decUriage = CDec(dROW.Item("URIALL_URKEI"))
                Case 2
                    gItemData.decUriage = CDec(dROW.Item("URIALL_DKEI"))
                Case 3
                    gItemData.decUriage = CDec(dROW.Item("URIALL_KOSU"))
            End Select
        ElseIf intTYpe = 2 Then
            Select Case gintRbnFlag1
                Case 1
                    gItemData.decZaiko = CDec(dROW.Item("TOT1_UKEI"))
                Case 2
                    gItemData.decZaiko = CDec(dROW.Item("TOT1_DKEI"))
                Case 3
                    gItemData.decZaiko = CDec(dROW.Item("TOT1_KOSU"))
            End Select
        End If

        'MainTableへ　REC　SEARCH
        If gblnItemTenpo = True Then
            '*****************************************
            'In Else In #2
            '*****************************************
            col(0) = gItemData.intTENPO
            rowFind = gdtbTenpoTotal.Rows.Find(col)
            If rowFind Is Nothing Then
                Call subTenpoTotal_Insert(intTYpe)
            Else
                Call subTenpoTotal_Update(intTYpe, rowFind)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates a store row with both amounts at 0, adds the current amount through
    ''' subTenpoTotal_Update, and only then adds the row to the table.
    ''' </summary>
    Private Sub subTenpoTotal_Insert(ByVal intType As Integer)

        'Row生成
        Dim rowIns As DataRow = gdtbTenpoTotal.NewRow()

        '//主キー
        rowIns.Item("TENPO") = gItemData.intTENPO
        rowIns.Item("URIAGE") = 0
        rowIns.Item("ZAIKO") = 0

        'データ値の設定
        subTenpoTotal_Update(intType, rowIns)

        'データテーブルに行追加
        gdtbTenpoTotal.Rows.Add(rowIns)

    End Sub


    Private Sub subTenpoTotal_Update(ByVal intType As Integer, ByVal rowFind As DataRow)

        Select Case intType
            Case 1 '//売上
                rowFind.Item("URIAGE") = CDec(rowFind.Item("URIAGE")) + gItemData.decUriage
            Case 2 '//在庫
                rowFind.Item("ZAIKO") = CDec(rowFind.Item("ZAIKO")) + gItemData.decZaiko
        End Select

    End Sub


#Region "担当者変更 2010/02/27"
    ''' <summary>
    ''' Handles function keys from the dialog. It clears the progress bar and message, and reads the
    ''' display choice into gintRbnFlag1: 1 retail, 2 cost, 3 quantity, or 0 when no button is
    ''' ticked. It then acts on F17, F1 or F12; other keys stop after the reset.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)

        ' A new result form is created on every call, but it is shown and disposed only after a
        ' run that returned rows.
        Dim FrmSK5010 As New mFrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比
        Dim FrmSK5010_S As FrmSK5010_設定

        Dim frmプリント範囲 As Frmプリント範囲.mFrmプリント範囲

        frmプリント範囲 = gFrmプリント範囲

        With frmプリント範囲
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)
            '表示選択
            gintRbnFlag1 = 0
            If gFrmプリント範囲.rbn1_1.Checked = True Then
                gintRbnFlag1 = 1   '上代
            ElseIf gFrmプリント範囲.rbn1_2.Checked = True Then

                gintRbnFlag1 = 2   '下代
            ElseIf gFrmプリント範囲.rbn1_3.Checked = True Then
                gintRbnFlag1 = 3   '数量
            End If


            'ファンクションキー関連
            Select Case e
                Case C_F設定
                    FrmSK5010_S = New FrmSK5010_設定
                    FrmSK5010_S.ShowDialog()
                    FrmSK5010_S = Nothing
                    .CntFP.cntsubFP_Disp(1)
                Case C_F終了
                    ' Takes the staff number that the dialog may have changed, so FormClosed
                    ' writes the new value back, then closes the dialog and this form.
                    glngIni担当者 = .glngIni担当者
                    .Close() '印刷情報画面終了
                    Me.Close() '項目選択画面終了

                Case C_F実行
                    ' Stops before any query runs when the dialog reports an input error.
                    If fnc実行条件チェック() = True Then
                        Call subプリント実行処理()
                        ' Counts rows from both queries. When it is zero, subプリント実行処理 has already
                        ' shown the no-data message, so no result form opens.
                        If mdecRec_Cnt > 0 Then
                            '画面の初期化
                            FrmSK5010.ShowDialog()
                            FrmSK5010.Dispose()
                            FrmSK5010 = Nothing
                        End If
                    End If

            End Select


        End With

        frmプリント範囲 = Nothing

    End Sub

    '正常に実行できるかどうかのチェック
    Private Function fnc実行条件チェック() As Boolean

        ' Starts as True and switches to False only when the dialog's mblnERR_On is set; in that
        ' case message 17 appears in the footer.
        Dim bln_rtn As Boolean = True
        Dim frmプリント範囲 As Frmプリント範囲.mFrmプリント範囲

        frmプリント範囲 = gFrmプリント範囲

        If frmプリント範囲.mblnERR_On = True Then '//エラーがある場合='True
            With gobjCommDB
                If .FncGET_MSG(17, 17) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            frmプリント範囲.CntFP.cntsubFP_Disp(5)
            bln_rtn = False
            Return bln_rtn
        End If

        frmプリント範囲 = Nothing

        Return bln_rtn

    End Function
#End Region

#Region " 売上関連ﾃﾞｰﾀ取得 "
    Public Sub sub在庫関連ﾃﾞｰﾀ取得()

        ' Second query of a run. Common parameters are rebuilt first; the date WHERE flag that
        ' this step turns on is switched off again and slot 41 is switched on instead. From and To
        ' both come from txt年月日２From, so the query covers one date: 1234/56/78 in that box gives
        ' 12345678 for both bounds.
        Dim frmプリント範囲 As Frmプリント範囲.mFrmプリント範囲
        frmプリント範囲 = gFrmプリント範囲

        sub集計明細_共通項目作成()

        'プログレスバー＆ステータス
        frmプリント範囲.CntFP.mcntFPintPbar(1) = 4
        frmプリント範囲.CntFP.cntsubFP_Disp(6)

        With gFrm集計明細

            '```````````````````````````````````````````````
            '在庫関連データ
            '```````````````````````````````````````````````

            'ヒント句指定
            .gPara基本(1).blnWhereFlag = False
            ' Oracle optimizer hints passed as SQL text. Oracle ignores a hint it cannot apply, so
            ' a wrong index name changes the plan but not the result.
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_3) */ "
            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_3) */ "
            .gParaヒント(8).strHinto = " /*+ INDEX(idotz idotz_idx_3) */ "
            '```````````````````````````````````````````````
            .gPara取得(C_年月日２F).blnGetFlag = True
            .gPara取得(1).blnGetFlag = True
            ' Each enabled slot gets a sign in intTotal41, and slot 11 is the only one set to -1.
            .gPara取得(1).intTotal41 = 1
            .gPara取得(7).blnGetFlag = True
            .gPara取得(7).intTotal41 = 1
            .gPara取得(8).blnGetFlag = True
            .gPara取得(8).intTotal41 = 1
            .gPara取得(9).blnGetFlag = True
            .gPara取得(9).intTotal41 = 1
            .gPara取得(10).blnGetFlag = True
            .gPara取得(10).intTotal41 = 1
            .gPara取得(11).blnGetFlag = True
            .gPara取得(11).intTotal41 = -1
            .gPara取得(12).blnGetFlag = True
            .gPara取得(12).intTotal41 = 1 '//委託

            '5.検索日付
            .gPara基本(1).lngFrom = CLng(Replace(gFrmプリント範囲.txt年月日２From.Text, "/", ""))
            .gPara基本(1).lngTo = CLng(Replace(gFrmプリント範囲.txt年月日２From.Text, "/", ""))


            '2007/06/27
            .ShowDialog()

            ' Adds this query's rows to the rows the sales query counted earlier in the same run.
            mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count

        End With

        '========================================
        'main,小計　table 処理
        '========================================
        Call subdtbData_To_dtbMain_Syori(2)
        ' The three folds can run in any order, because each table has its own keys and all three
        ' read the same gudtOutTable_1.
        Call subdtbData_To_dtbTenpoTotal_Syori(2)
        Call subdtbData_To_dtbBumonTotal_Syori(2)
        'プログレスバー＆ステータス
        frmプリント範囲.CntFP.mcntFPintPbar(1) = 5
        frmプリント範囲.CntFP.cntsubFP_Disp(6)

        frmプリント範囲 = Nothing

    End Sub

    Public Sub sub売上関連ﾃﾞｰﾀ取得()

        ' First query of a run: index hint idx_1, date WHERE on and slot 51 enabled. The range
        ' runs from txt年月日３From to txt年月日３To; for example, 1234/56/01 to 1234/56/30 gives 12345601
        ' to 12345630. Results fold in as type 1, into URIAGE.
        Dim frmプリント範囲 As Frmプリント範囲.mFrmプリント範囲
        frmプリント範囲 = gFrmプリント範囲

        sub集計明細_共通項目作成()

        'プログレスバー＆ステータス
        frmプリント範囲.CntFP.mcntFPintPbar(1) = 2
        frmプリント範囲.CntFP.cntsubFP_Disp(6)

        With gFrm集計明細
            '```````````````````````````````````````````````
            '売上関連データ
            '```````````````````````````````````````````````

            'ヒント句指定
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "

            'where区設定
            .gPara基本(1).blnWhereFlag = True


            '```````````````````````````````````````````````
            .gPara取得(51).blnGetFlag = True
            '3.検索日付
            .gPara基本(1).lngFrom = CLng(Replace(gFrmプリント範囲.txt年月日３From.Text, "/", ""))
            .gPara基本(1).lngTo = CLng(Replace(gFrmプリント範囲.txt年月日３To.Text, "/", ""))

            '2007/06/27
            .ShowDialog()

            mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count

        End With

        '========================================
        'main,小計　table 処理
        '========================================
        Call subdtbData_To_dtbMain_Syori(1)
        Call subdtbData_To_dtbTenpoTotal_Syori(1)
        Call subdtbData_To_dtbBumonTotal_Syori(1)

        'プログレスバー＆ステータス
        frmプリント範囲.CntFP.mcntFPintPbar(1) = 3
        frmプリント範囲.CntFP.cntsubFP_Disp(6)

        frmプリント範囲 = Nothing

    End Sub

    Private Sub sub集計明細_共通項目作成()

        ' Called before each query, so both queries share the same filters. A range that spans an
        ' item's whole width, from 0 to its maximum, adds no condition. For example, 大分類 0 to 9999
        ' adds nothing, while 10 to 20 sets slot 4 to 10..20. Every box read with CLng must hold a
        ' number, or the call throws.
        With gFrm集計明細

            'Para初期設定
            Call .subPara_new()
            'データテーブルナンバー
            .gintDataTableNo = 1
            .gintBaraType = 0
            '画面表示(True:表示)、印字(False:即印字)
            .gblnFrmDisp = True
            '画面集計明細履歴用
            .gintTanaDate = 0
            .WindowState = FormWindowState.Normal
            '在庫履歴かJANマスターかを判断するフラグ
            .gblnTanaJanFlag = False

            '出力順区分設定
            .gPara基本(3).intGroup = 0
            ' Groups output by slot 3 and then slot 6, the store and department slots that the
            ' WHERE code below fills.
            .gPara基本(6).intGroup = 1

            '基本フラグ制御
            Select Case gintRbnFlag1
                ' Detail columns follow gintRbnFlag1: 1 enables 明細 3 and 4, 2 enables 明細 2, and 3
                ' enables 明細 1. When no button is ticked, none is enabled.
                Case 1
                    .gPara明細(3).blnGetFlag = True
                    .gPara明細(4).blnGetFlag = True  'フラグセット


                Case 2
                    .gPara明細(2).blnGetFlag = True
                Case 3
                    .gPara明細(1).blnGetFlag = True
            End Select

            'Where区制御
            '店舗
            If gudt項目Data(C_店舗).mintFlag <> 0 Then
                ' Any non-zero Flag takes part. Flag 10 or 11 uses the list chosen in the store
                ' dialog. Under all-store processing the text range applies unless it spans 0 to
                ' 99999. Otherwise the query is pinned to the configured store, so store 3 gives 3
                ' to 3.
                If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then
                    Call sub店舗_範囲_To_集計()
                ElseIf gintIni処理店舗 = 99999 Then
                    If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                        .gPara基本(3).blnWhereFlag = False
                    Else
                        .gPara基本(3).blnWhereFlag = True
                        .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                        .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                    End If
                Else
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If

            '日付は共通処理時に制御済み
            .gPara基本(1).blnWhereFlag = True

            '大分類
            If gudt項目Data(C_大分).mintFlag = 1 Then
                ' Unlike 店舗, 部門, 仕入先, メーカー and 季節, this item and several below filter only when
                ' their Flag is exactly 1; any other Flag leaves them out.
                If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then
                Else
                    .gPara基本(4).blnWhereFlag = True
                    .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                    .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)
                End If
            End If

            '分類
            If gudt項目Data(C_分類).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then
                Else
                    .gPara基本(5).blnWhereFlag = True
                    .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                    .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
                End If
            End If

            '部門
            If gudt項目Data(C_部門).mintFlag <> 0 Then
                If gudt項目Data(C_部門).mintFlag = 10 Or gudt項目Data(C_部門).mintFlag = 11 Then
                    Call sub部門_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                    Else
                        .gPara基本(6).blnWhereFlag = True
                        .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                        .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                    End If
                End If
            End If

            '仕入先
            If gudt項目Data(C_仕入先).mintFlag <> 0 Then
                If gudt項目Data(C_仕入先).mintFlag = 10 Or gudt項目Data(C_仕入先).mintFlag = 11 Then
                    Call sub仕入先_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And _
                        CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
                    Else
                        .gPara基本(7).blnWhereFlag = True
                        .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                        .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                    End If
                End If
            End If

            'メーカー
            If gudt項目Data(C_メーカー).mintFlag <> 0 Then
                If gudt項目Data(C_メーカー).mintFlag = 10 Or gudt項目Data(C_メーカー).mintFlag = 11 Then
                    Call subメーカー_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And _
                        CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
                    Else
                        .gPara基本(8).blnWhereFlag = True
                        .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                        .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)
                    End If
                End If
            End If

            'クラス
            If gudt項目Data(C_クラス).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 And CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999 Then
                Else
                    .gPara基本(9).blnWhereFlag = True
                    .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                    .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスTo.Text)
                End If
            End If

            '商品
            If gudt項目Data(C_商品).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt商品From.Text) = 0 And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(10).blnWhereFlag = True
                    .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                    .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品To.Text)
                End If
            End If

            '担当者
            If gudt項目Data(C_担当者).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(11).blnWhereFlag = True
                    .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                    .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者To.Text)
                End If
            End If

            '得意先
            If gudt項目Data(C_得意先).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt得意先From.Text) = 0 And CLng(gFrmプリント範囲.txt得意先To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(12).blnWhereFlag = True
                    .gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                    .gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先To.Text)
                End If
            End If

            '委託
            If gudt項目Data(C_委託).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt委託From.Text) = 0 And CLng(gFrmプリント範囲.txt委託To.Text) = 999999999 Then
                Else
                    .gPara基本(19).blnWhereFlag = True
                    .gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                    .gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託To.Text)
                End If
            End If

            'レポート
            If gudt項目Data(C_レポート).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtレポートFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレポートTo.Text) >= 9999 Then
                Else
                    .gPara基本(15).blnWhereFlag = True
                    .gPara基本(15).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                    .gPara基本(15).lngTo = CLng(gFrmプリント範囲.txtレポートTo.Text)
                End If
            End If

            'レジ
            If gudt項目Data(C_レジ).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999 Then
                Else
                    .gPara基本(20).blnWhereFlag = True
                    .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                    .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジTo.Text)
                End If
            End If

            '品番
            If gudt項目Data(C_品番).mintFlag = 1 Then
                ' Compared as text: an empty From together with a To of at least fifteen z
                ' characters counts as the whole range.
                If gFrmプリント範囲.txt品番From.Text = "" And gFrmプリント範囲.txt品番to.Text >= "zzzzzzzzzzzzzzz" Then
                Else
                    ' The range travels as text in gstrHINBANFrom and gstrHINBANTo, not in lngFrom
                    ' and lngTo.
                    .gPara基本(26).blnWhereFlag = True
                    .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                    .gstrHINBANTo = gFrmプリント範囲.txt品番to.Text
                End If
            End If

            'カラー
            If gudt項目Data(C_カラー).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtカラーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtカラーTo.Text) >= 999 Then
                Else
                    .gPara基本(27).blnWhereFlag = True
                    .gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                    .gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーTo.Text)
                End If
            End If

            'サイズ
            If gudt項目Data(C_サイズ).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtサイズFrom.Text) = 0 And CLng(gFrmプリント範囲.txtサイズTo.Text) >= 999 Then
                Else
                    .gPara基本(28).blnWhereFlag = True
                    .gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                    .gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズTo.Text)
                End If
            End If

            '季節
            If gudt項目Data(C_季節).mintFlag <> 0 Then
                If gudt項目Data(C_季節).mintFlag = 10 Or gudt項目Data(C_季節).mintFlag = 11 Then
                    Call sub季節_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then
                    Else
                        ' sub季節_範囲_To_集計 sets the same slot in list mode.
                        .gPara基本(29).blnWhereFlag = True
                        .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                        .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節To.Text)
                    End If
                End If
            End If

        End With

    End Sub

    ''' <summary>
    ''' Copies the codes of ticked stores into a compact array on gFrm集計明細 and sets its count. Ticks
    ''' on entries 0 and 2 with codes 1 and 5 give mudtTENPO_SET {1, 5} and mintTENPO_Free_MAX 2.
    ''' With nothing ticked, the array is empty and the count is 0, yet the WHERE flag stays on.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()

        Dim i As Integer, l As Integer
        Dim intCount As Integer
        intCount = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max

        With gFrm集計明細

            l = -1

            .gPara基本(3).blnWhereFlag = True

            ' ReDim with an upper bound of -1 gives an empty array and drops the selection from
            ' any earlier query.
            ReDim .mudtTENPO_SET(-1)

            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True

            '選択されたレコードのため;
            For i = 0 To intCount - 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(i).blnTSEL = True Then
                    l = l + 1
                    .mintTENPO_Free_MAX = l + 1
                    ' Grows by one element per ticked entry; Preserve keeps the codes already
                    ' copied.
                    ReDim Preserve .mudtTENPO_SET(l)
                    .mudtTENPO_SET(l) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(i).intCd
                End If
            Next

        End With

    End Sub

    ''' <summary>
    ''' Same procedure as sub店舗_範囲_To_集計, using the department dialog and WHERE slot 6.
    ''' </summary>
    Private Sub sub部門_範囲_To_集計()

        Dim i As Integer, l As Integer
        Dim intCount As Integer
        intCount = gFrmプリント範囲.gFrm部門選択.mintBumon_Max

        With gFrm集計明細

            l = -1
            .gPara基本(6).blnWhereFlag = True

            ReDim .mudtBUMON_SET(-1)

            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True

            '選択されたレコードのため;
            For i = 0 To intCount - 1
                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(i).blnBSEL = True Then
                    l = l + 1
                    .mintBUMON_Free_MAX = l + 1
                    ReDim Preserve .mudtBUMON_SET(l)
                    .mudtBUMON_SET(l) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(i).intCd
                End If
            Next

        End With

    End Sub

    ''' <summary>
    ''' Same procedure for suppliers, using WHERE slot 7.
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()

        Dim i As Integer, l As Integer
        Dim intCount As Integer
        intCount = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max

        With gFrm集計明細

            l = -1
            .gPara基本(7).blnWhereFlag = True

            ReDim .mudtSIIRE_SET(-1)

            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True

            '選択されたレコードのため;
            For i = 0 To intCount - 1
                If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(i).blnSEL = True Then
                    l = l + 1
                    .mintSIIRE_Free_MAX = l + 1
                    ReDim Preserve .mudtSIIRE_SET(l)
                    .mudtSIIRE_SET(l) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(i).intCd
                End If
            Next

        End With

    End Sub

    ''' <summary>
    ''' Same procedure for makers, using WHERE slot 8.
    ''' </summary>
    Private Sub subメーカー_範囲_To_集計()

        Dim i As Integer, l As Integer
        Dim intCount As Integer
        intCount = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max

        With gFrm集計明細

            l = -1
            .gPara基本(8).blnWhereFlag = True

            ReDim .mudtMAKER_SET(-1)

            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True

            '選択されたレコードのため;
            For i = 0 To intCount - 1
                If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(i).blnSEL = True Then
                    l = l + 1
                    .mintMAKER_Free_MAX = l + 1
                    ReDim Preserve .mudtMAKER_SET(l)
                    .mudtMAKER_SET(l) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(i).intCd
                End If
            Next

        End With

    End Sub

    ''' <summary>
    ''' Same procedure for seasons, using WHERE slot 29.
    ''' </summary>
    Private Sub sub季節_範囲_To_集計()

        Dim i As Integer, l As Integer
        Dim intCount As Integer
        intCount = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max

        With gFrm集計明細

            l = -1
            .gPara基本(29).blnWhereFlag = True

            ReDim .mudtKISETU_SET(-1)

            .mintKISETU_Free_MAX = 0
            .mblnKisetuFree = True

            '選択されたレコードのため;
            For i = 0 To intCount - 1
                If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(i).blnSEL = True Then
                    l = l + 1
                    .mintKISETU_Free_MAX = l + 1
                    ReDim Preserve .mudtKISETU_SET(l)
                    .mudtKISETU_SET(l) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(i).intCd
                End If
            Next

        End With

    End Sub

    ''' <summary>
    ''' Runs one full pass: reset the tables and count, optionally pre-fill the main table, run the
    ''' sales query and then the stock query, sort, number the stores, and report when nothing came
    ''' back. Pbar(0) is 6, and Pbar(1) moves through 1 to 6 as the steps complete.
    ''' </summary>
    Private Sub subプリント実行処理()

        Dim strSortStringItem As String
        strSortStringItem = "BUMON , TENPO "  '//部門、店舗
        Dim strSortStringItemTotal As String
        strSortStringItemTotal = "TENPO "  '//店舗

        Dim frmプリント範囲 As Frmプリント範囲.mFrmプリント範囲

        frmプリント範囲 = gFrmプリント範囲
        'プログレスバー＆ステータス
        frmプリント範囲.CntFP.mcntFPintPbar(0) = 6
        frmプリント範囲.CntFP.mcntFPintPbar(1) = 1
        frmプリント範囲.CntFP.cntsubFP_Disp(6)
        With gobjCommDB
            If .FncGET_MSG(37, 37) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End With

        ' Reads the per-store choice once for the whole run; the fold routines check this flag for
        ' every row.
        gblnItemTenpo = gFrmプリント範囲.chk1_1.Checked '2007/07/18
        gblnAllTenpo = False

        'DatATable初期化 2007/07/13
        gdtbMain.Clear()
        gdtbTenpoTotal.Clear()
        gdtbBumonTotal.Clear()
        mdecRec_Cnt = 0

        '========================================
        'Main　Table 生成
        '========================================
        If gudt項目Data(0).mintFlag = 1 Then
            gobjBumon.mintKaisya = gintIni会社
            Call subMainTable_New_Set()
        End If
        '========================================
        '売上在庫データ取得
        '========================================

        Call sub売上関連ﾃﾞｰﾀ取得()

        Call sub在庫関連ﾃﾞｰﾀ取得()

        'プログレスバー＆ステータス
        frmプリント範囲.CntFP.mcntFPintPbar(1) = 6
        frmプリント範囲.CntFP.cntsubFP_Disp(6)

        '========================================
        'Sort処理　1.主テーブル
        '========================================
        Dim dvMainView As DataView = gdtbMain.DefaultView
        ' Sorting a DataView does not reorder the table itself. The rows are imported in view
        ' order into an empty clone with the same schema and key, and the clone replaces the
        ' global.
        Dim dtbMainNew As DataTable = gdtbMain.Clone
        dvMainView.Sort = strSortStringItem

        For Each drv As DataRowView In dvMainView
            dtbMainNew.ImportRow(drv.Row)
        Next

        ' Clear empties the old table object, so any other holder of that reference sees no rows
        ' afterwards.
        gdtbMain.Clear()

        gdtbMain = dtbMainNew

        '========================================
        'Sort処理　1.店別小計テーブル
        '========================================
        Dim dvTenpoTotalView As DataView = gdtbTenpoTotal.DefaultView
        Dim dtbTenpoTotalNew As DataTable = gdtbTenpoTotal.Clone
        dvTenpoTotalView.Sort = strSortStringItemTotal

        For Each drv As DataRowView In dvTenpoTotalView
            dtbTenpoTotalNew.ImportRow(drv.Row)
        Next

        gdtbTenpoTotal.Clear()

        gdtbTenpoTotal = dtbTenpoTotalNew

        Dim i As Integer
        Dim ii As Integer
        Dim dt As DataTable

        i = 0
        ii = 0
        Dim row As DataRow
        dt = gdtbTenpoTotal.Clone

        ' INDEX numbers the stores in sorted order, starting at the first data column. For example,
        ' stores 1, 5 and 9 get 2, 3 and 4.
        ii = C_ﾃﾞｰﾀ開始位置
        For i = 0 To gdtbTenpoTotal.Rows.Count - 1
            row = gdtbTenpoTotal.Rows(i)
            row.Item("INDEX") = ii
            dt.ImportRow(row)
            ii = ii + 1
        Next

        gdtbTenpoTotal.Clear()
        gdtbTenpoTotal = dt


        'ステータスクリア
        frmプリント範囲.CntFP.mcntFPstrMsg = ""
        frmプリント範囲.CntFP.cntsubFP_Disp(5)

        ' With no rows, the result form does not open. Focus returns to the store box when it is
        ' enabled, or to the date box otherwise, and the progress bar resets.
        If mdecRec_Cnt = 0 Then
            With gobjCommDB
                If .FncGET_MSG(15, 15) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            '//フォーカスセット処理
            If frmプリント範囲.txt店舗From.Enabled = True Then
                frmプリント範囲.txt店舗From.Focus()
            Else
                frmプリント範囲.txt日付From.Focus()
            End If
            'プログレスバー＆ステータス
            frmプリント範囲.CntFP.mcntFPintPbar(1) = 0
            frmプリント範囲.CntFP.cntsubFP_Disp(6)

        End If

        frmプリント範囲 = Nothing

    End Sub

    ''' <summary>
    ''' Builds SQL fragments for the store condition (A.CD) and the department condition (B.CD), and
    ''' asks gobjBumon to fill gdtbMain before the queries run. Flag 1 gives BETWEEN and Flag 10 or
    ''' 11 gives an IN list; any other Flag adds no condition.
    ''' </summary>
    Private Sub subMainTable_New_Set()
        Dim i As Integer
        Dim intCount As Integer
        Dim strBumon_Str As String = ""
        Dim strTenpo_Str As String = ""
        With gFrmプリント範囲

            '店舗
            If gudt項目Data(C_店舗).mintFlag = 1 Then

                If gintIni処理店舗 = 99999 Then

                    strTenpo_Str = " AND A.CD BETWEEN  " & CInt(.txt店舗From.Text) & " AND " & CInt(.txt店舗To.Text)
                Else

                    ' When the run is pinned to one store, only txt店舗From is used, giving BETWEEN
                    ' n AND n.
                    strTenpo_Str = " AND A.CD BETWEEN  " & CInt(.txt店舗From.Text) & " AND " & CInt(.txt店舗From.Text)

                End If

            Else
                intCount = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
                If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then
                    '店舗範囲集計指定で該当条件による抽出を行う。
                    strTenpo_Str = " AND A.CD IN ( 0 "
                    For i = 0 To intCount - 1
                        If .gFrm店舗選択.mudtTENPO_SET(i).blnTSEL = True Then
                            strTenpo_Str = strTenpo_Str & "," & Format(.gFrm店舗選択.mudtTENPO_SET(i).intCd, "####")
                        End If
                    Next
                    strTenpo_Str = strTenpo_Str & " ) "
                End If

            End If

            '部門
            If gudt項目Data(C_部門).mintFlag = 1 Then
                strBumon_Str = " AND B.CD BETWEEN  " & CInt(.txt部門From.Text) & " AND " & CInt(.txt部門To.Text)

            Else
                intCount = gFrmプリント範囲.gFrm部門選択.mintBumon_Max
                If gudt項目Data(C_部門).mintFlag = 10 Or gudt項目Data(C_部門).mintFlag = 11 Then  '2009/11/09
                    '部門範囲集計指定で該当条件による抽出を行う。
                    strBumon_Str = " AND B.CD IN ( 0 "
                    For i = 0 To intCount - 1
                        If .gFrm部門選択.mudtBUMON_SET(i).blnBSEL = True Then
                            strBumon_Str = strBumon_Str & "," & Format(.gFrm部門選択.mudtBUMON_SET(i).intCd, "####")
                        End If
                    Next

                    strBumon_Str = strBumon_Str & " ) "
                End If

            End If

            '#########################################################
            'Mainテーブルデータ生成 '2007/10/17
            gobjBumon.FncBUMON_DT_Get_Print(gdtbMain, gblnItemTenpo, gblnAllTenpo, strTenpo_Str, strBumon_Str) '2007/10/17

        End With

    End Sub

#End Region

#End Region

End Class
