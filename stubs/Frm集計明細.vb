' Stand-in for the maker's shared aggregation form behind gFrm集計明細 (SKELETON: to be filled).
Imports System.Data.OracleClient

Public Class Frm集計明細
    Inherits Form

    Public Structure Para基本
        Public intGroup As Integer
        Public blnWhereFlag As Boolean
        Public lngFrom As Long
        Public lngTo As Long
    End Structure

    Public Structure Para取得
        Public blnGetFlag As Boolean
        Public intTotal41 As Integer
    End Structure

    Public Structure Paraヒント
        Public strHinto As String
    End Structure

    Public gcnnMate As OracleConnection
    Public gPara基本(30) As Para基本
    Public gPara明細(4) As Para取得
    Public gPara取得(60) As Para取得
    Public gParaヒント(10) As Paraヒント
    Public gintDataTableNo As Integer
    Public gintBaraType As Integer
    Public gblnFrmDisp As Boolean
    Public gintTanaDate As Integer
    Public gblnTanaJanFlag As Boolean
    Public gstrHINBANFrom As String
    Public gstrHINBANTo As String
    Public mudtTENPO_SET() As Integer
    Public mintTENPO_Free_MAX As Integer
    Public mblnTenpoFree As Boolean
    Public mudtBUMON_SET() As Integer
    Public mintBUMON_Free_MAX As Integer
    Public mblnBumonFree As Boolean
    Public mudtSIIRE_SET() As Integer
    Public mintSIIRE_Free_MAX As Integer
    Public mblnSiireFree As Boolean
    Public mudtMAKER_SET() As Integer
    Public mintMAKER_Free_MAX As Integer
    Public mblnMakerFree As Boolean
    Public mudtKISETU_SET() As Integer
    Public mintKISETU_Free_MAX As Integer
    Public mblnKisetuFree As Boolean
    Public gudtOutTable_1 As New DataTable

    Public Sub subPara_new()
    End Sub

End Class
