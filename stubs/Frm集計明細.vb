' Stand-in for the maker's shared aggregation form behind gFrm集計明細: one grouped query over the sales
' lines (URTZM) and the stock history lines (ZAIKO_RIREKI), run while its small window is shown.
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

    ''' <summary>The column of each gPara基本 slot ("" for slots without one).</summary>
    Private Shared ReadOnly mstrCol() As String = {"", "HIZUKE", "", "TENPO", "DAIBUN", "BUNRUI", "BUMON", "SIIRE", "MAKER",
        "CLASS", "SYOHIN", "TANTO", "TOKUI", "", "", "REPORT", "", "", "", "ITAKU", "REGI", "", "", "", "", "", "HINBAN",
        "COLOR", "SIZE", "KISETU", "", ""}
    Private Shared ReadOnly mstrMeisai() As String = {"", "KOSU", "DKEI", "UKEI", "URKEI"}
    Private mexErr As Exception

    Public Sub New()
        Text = "集計中"
        Size = New Size(240, 80)
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = False
        subPara_new()
    End Sub

    ''' <summary>Resets every parameter: no groups, no conditions, no outputs, empty lists and hints.</summary>
    Public Sub subPara_new()
        Dim i As Integer
        For i = 0 To gPara基本.Length - 1
            gPara基本(i) = New Para基本 With {.intGroup = -1}
        Next
        Array.Clear(gPara明細, 0, gPara明細.Length)
        Array.Clear(gPara取得, 0, gPara取得.Length)
        For i = 0 To gParaヒント.Length - 1
            gParaヒント(i).strHinto = ""
        Next
        gstrHINBANFrom = "" : gstrHINBANTo = ""
        mudtTENPO_SET = New Integer() {} : mintTENPO_Free_MAX = 0 : mblnTenpoFree = False
        mudtBUMON_SET = New Integer() {} : mintBUMON_Free_MAX = 0 : mblnBumonFree = False
        mudtSIIRE_SET = New Integer() {} : mintSIIRE_Free_MAX = 0 : mblnSiireFree = False
        mudtMAKER_SET = New Integer() {} : mintMAKER_Free_MAX = 0 : mblnMakerFree = False
        mudtKISETU_SET = New Integer() {} : mintKISETU_Free_MAX = 0 : mblnKisetuFree = False
    End Sub

    ''' <summary>Shows the window, which runs the query and closes itself; a failed query is thrown here.</summary>
    Public Shadows Function ShowDialog() As DialogResult
        mexErr = Nothing
        Dim res As DialogResult = MyBase.ShowDialog()
        If mexErr IsNot Nothing Then Throw New InvalidOperationException(mexErr.Message, mexErr)
        Return res
    End Function

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Visible Then BeginInvoke(New MethodInvoker(AddressOf subRun))
    End Sub

    Private Sub subRun()
        Try
            subQuery()
        Catch ex As Exception
            mexErr = ex
        End Try
        Close()
    End Sub

    ''' <summary>
    ''' One row per group into gudtOutTable_1: the sales lines of the date range (URIALL_) and the stock
    ''' lines up to the date's To, each times the intTotal41 of its KBN slot (TOT1_).
    ''' </summary>
    Private Sub subQuery()
        Dim cmd As New OracleCommand("", gcnnMate)
        Dim lstGroup As New List(Of Integer)
        Dim strWhere As String = ""
        Dim strSel As String = "", strU As String = "", strT As String = "", strSum As String = ""
        Dim i As Integer

        For i = 1 To gPara基本.Length - 1
            If gPara基本(i).intGroup >= 0 And mstrCol(i) <> "" Then lstGroup.Add(i)
            If gPara基本(i).blnWhereFlag And i > 1 And mstrCol(i) <> "" Then strWhere &= fncWhere(cmd, i)
        Next
        lstGroup.Sort(Function(a, b) gPara基本(a).intGroup.CompareTo(gPara基本(b).intGroup))
        Dim strGroup As String = String.Join(", ", lstGroup.Select(Function(n) """G" & mstrCol(n) & """"))
        Dim strCols As String = String.Join("", lstGroup.Select(Function(n) mstrCol(n) & " AS ""G" & mstrCol(n) & """, "))

        Dim lstKbn As New List(Of Integer), lstSgn As New List(Of Integer)
        For i = 0 To gPara取得.Length - 1
            If gPara取得(i).blnGetFlag And gPara取得(i).intTotal41 <> 0 Then lstKbn.Add(i) : lstSgn.Add(gPara取得(i).intTotal41)
        Next
        Dim blnUri As Boolean = gPara取得(51).blnGetFlag, blnZai As Boolean = lstKbn.Count > 0

        For i = 1 To 4
            If gPara明細(i).blnGetFlag Then
                Dim m As String = mstrMeisai(i)
                strU &= ", " & m & " AS U_" & m & ", 0 AS T_" & m
                strT &= ", 0 AS U_" & m & ", K.SGN * Z." & m & " AS T_" & m
                If blnUri Then strSum &= ", SUM(U_" & m & ") AS URIALL_" & m
                If blnZai Then strSum &= ", SUM(T_" & m & ") AS TOT1_" & m
            End If
        Next

        Dim lstPart As New List(Of String)
        If blnUri Then
            lstPart.Add("SELECT " & strCols & "0" & strU & " FROM URTZM WHERE HIZUKE BETWEEN :DFROM AND :DTO" & strWhere)
            cmd.Parameters.AddWithValue("DFROM", gPara基本(1).lngFrom)
        End If
        If blnZai Then
            lstPart.Add("SELECT " & strCols & "0" & strT &
                        " FROM ZAIKO_RIREKI Z JOIN unnest(:KBN, :SGN) AS K(KBN, SGN) ON Z.KBN = K.KBN WHERE HIZUKE <= :DTO" & strWhere)
            cmd.Parameters.AddWithValue("KBN", lstKbn.ToArray())
            cmd.Parameters.AddWithValue("SGN", lstSgn.ToArray())
        End If
        cmd.Parameters.AddWithValue("DTO", gPara基本(1).lngTo)

        For i = 0 To gParaヒント.Length - 1
            strSel &= gParaヒント(i).strHinto
        Next
        Dim strSQL As String = "SELECT " & strSel & If(strGroup = "", "", strGroup & ", ") & "COUNT(*) AS CNT" & strSum &
            " FROM (" & String.Join(" UNION ALL ", lstPart) & ") X" & If(strGroup = "", "", " GROUP BY " & strGroup & " ORDER BY " & strGroup)
        gudtOutTable_1 = New DataTable
        If lstPart.Count = 0 Then Return
        cmd.Inner.CommandText = strSQL
        Dim adp As New OracleDataAdapter(cmd)
        adp.Fill(gudtOutTable_1)
    End Sub

    ''' <summary>The condition of where slot n: its range, or its picked list when that list is on.</summary>
    Private Function fncWhere(ByVal cmd As OracleCommand, ByVal n As Integer) As String
        Dim strP As String = "W" & n
        Dim lst() As Integer = Nothing
        Dim intMax As Integer
        Select Case n
            Case 3 : If mblnTenpoFree Then lst = mudtTENPO_SET : intMax = mintTENPO_Free_MAX
            Case 6 : If mblnBumonFree Then lst = mudtBUMON_SET : intMax = mintBUMON_Free_MAX
            Case 7 : If mblnSiireFree Then lst = mudtSIIRE_SET : intMax = mintSIIRE_Free_MAX
            Case 8 : If mblnMakerFree Then lst = mudtMAKER_SET : intMax = mintMAKER_Free_MAX
            Case 29 : If mblnKisetuFree Then lst = mudtKISETU_SET : intMax = mintKISETU_Free_MAX
            Case 26
                cmd.Parameters.AddWithValue(strP & "F", If(gstrHINBANFrom, ""))
                cmd.Parameters.AddWithValue(strP & "T", If(gstrHINBANTo, ""))
                Return " AND HINBAN BETWEEN :" & strP & "F AND :" & strP & "T"
        End Select
        If lst IsNot Nothing Then
            cmd.Parameters.AddWithValue(strP, lst.Take(intMax).Select(Function(v) CLng(v)).ToArray())
            Return " AND " & mstrCol(n) & " = ANY(:" & strP & ")"
        End If
        cmd.Parameters.AddWithValue(strP & "F", gPara基本(n).lngFrom)
        cmd.Parameters.AddWithValue(strP & "T", gPara基本(n).lngTo)
        Return " AND " & mstrCol(n) & " BETWEEN :" & strP & "F AND :" & strP & "T"
    End Function

End Class
