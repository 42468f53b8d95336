Imports System.Data.OracleClient
Imports Frmプリント範囲

''' <summary>
''' The program's globals, the two name look-ups and Sub Main, which creates the shared objects and
''' runs the hidden host form mFrmSK5010.
''' </summary>
Public Module ModSK5010_Main

    Public Const gstrPGMID As String = "SK5010"

#Region "共通オブジェクト"
    Public gobjCommDB As clsCommDB
    Public gobjTenpo As clsMaster
    Public gobjDbnri As clsMaster
    Public gobjBunri As clsMaster
    Public gobjBumon As clsBumon
    Public gobjTanto As clsMaster
    Public gobjSiire As clsMaster
    Public gobjMaker As clsMaster
    Public gobjSyohn As clsMaster
    Public gobjKmf As clsMaster
    Public gobjClass As clsMaster
    Public gobjSname As clsSname
    Public gobjTanakan As clsMaster
    Public gobjRegmf As clsMaster
    Public gobjSystm As clsSystm

    Public gFrmプリント範囲 As mFrmプリント範囲
    Public gFrm集計明細 As Frm集計明細
    Public gFrmMs_Get As FrmMs_Get
    Public mcnnMate As OracleConnection
    Public gcntFP As cntFkeyPanel.cntFkeyPanel
#End Region

#Region "データテーブル・項目定義"
    Public gdtbMain As DataTable
    Public gdtbTenpoTotal As DataTable
    Public gdtbBumonTotal As DataTable
    Public gdtbSname As DataTable

    Public gudt項目Data(23) As udt項目Data
    Public gudtチェックボックス項目Data(2) As udtボックス項目Data
    Public gudtラジオボックス項目Data(2) As udtボックス項目Data
    Public gudtCommandData(5) As udtCommandData
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data

    ''' <summary>One record of a report header definition: 30 captions.</summary>
    Public Structure udt帳票ヘッダー項目Data
        Public mstrHeaderNm1, mstrHeaderNm2, mstrHeaderNm3, mstrHeaderNm4, mstrHeaderNm5 As String
        Public mstrHeaderNm6, mstrHeaderNm7, mstrHeaderNm8, mstrHeaderNm9, mstrHeaderNm10 As String
        Public mstrHeaderNm11, mstrHeaderNm12, mstrHeaderNm13, mstrHeaderNm14, mstrHeaderNm15 As String
        Public mstrHeaderNm16, mstrHeaderNm17, mstrHeaderNm18, mstrHeaderNm19, mstrHeaderNm20 As String
        Public mstrHeaderNm21, mstrHeaderNm22, mstrHeaderNm23, mstrHeaderNm24, mstrHeaderNm25 As String
        Public mstrHeaderNm26, mstrHeaderNm27, mstrHeaderNm28, mstrHeaderNm29, mstrHeaderNm30 As String
    End Structure

    ''' <summary>The figures of one query row while it is folded into the three tables.</summary>
    Public Structure ItemData
        Public intTENPO As Integer
        Public intBumon As Integer
        Public decUriage As Decimal
        Public decZaiko As Decimal
    End Structure

    Public gItemData As ItemData
#End Region

#Region "画面・印刷"
    Public gstrName As String = ""
    Public gstrVER As String
    Public gHeaderTitle As String
    Public gintPrintType As Integer
    Public gstrPrinterNm As String
    Public gintRbnFlag1 As Integer
    Public gintRbnFlag2 As Integer
    Public gblnItemTenpo As Boolean
    Public gblnAllTenpo As Boolean
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gstrAPL_PATH As String
    Public gint期首 As Integer
    Public gint締日 As Integer

    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.Plum
    Public gcolFＣＳＶ As Color = Color.Black
#End Region

#Region "初期設定"
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
#End Region

    ''' <summary>Creates the shared objects and empty tables, then runs the host form.</summary>
    Public Sub Main()
        gobjCommDB = New clsCommDB
        gobjTenpo = New clsMaster
        gobjDbnri = New clsMaster
        gobjBunri = New clsMaster
        gobjBumon = New clsBumon
        gobjTanto = New clsMaster
        gobjSiire = New clsMaster
        gobjMaker = New clsMaster
        gobjSyohn = New clsMaster
        gobjKmf = New clsMaster
        gobjClass = New clsMaster
        gobjSname = New clsSname
        gobjTanakan = New clsMaster
        gobjRegmf = New clsMaster
        gobjSystm = New clsSystm
        gFrmプリント範囲 = New mFrmプリント範囲
        gFrm集計明細 = New Frm集計明細
        gFrmMs_Get = New FrmMs_Get
        mcnnMate = New OracleConnection
        gdtbMain = New DataTable
        gdtbTenpoTotal = New DataTable
        gdtbBumonTotal = New DataTable
        gdtbSname = New DataTable
        ' The designer makes the host disabled; Mono ignores Close on a disabled form, so it is enabled
        ' here. While the modal dialog is open the host takes no input either way. Mono's message loop
        ' does not end when the host closes itself from inside the dialog's loop, so the program runs
        ' until the host is gone.
        Dim frm As New mFrmSK5010
        frm.Enabled = True
        frm.Show()
        Do Until frm.IsDisposed
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>The store's name from the code master (MAIN 1), or "" when it has none.</summary>
    Public Function gFnc店舗名称取得(ByVal intCd As Integer) As String
        Return fncSname取得(1, intCd)
    End Function

    ''' <summary>The department's name from the code master (MAIN 6), or "" when it has none.</summary>
    Public Function gFnc部門名称取得(ByVal intCd As Integer) As String
        Return fncSname取得(6, intCd)
    End Function

    Private Function fncSname取得(ByVal intMain As Integer, ByVal intCd As Integer) As String
        Dim row As DataRow = gdtbSname.Rows.Find(New Object() {intMain, CLng(intCd)})
        If row Is Nothing Then Return ""
        Return CStr(row("NM"))
    End Function

End Module
