' Stand-ins for the maker's shared master classes behind gobjTenpo ... gobjSystm. The program hands
' each its connection and common class; the system, code-name and department masters read PostgreSQL.
Imports System.Data.OracleClient

Public Class clsMaster
    Public mcnnMate As OracleConnection
    Public mobjcommDB As clsCommDB
End Class

''' <summary>The system record of one company: start month and closing day.</summary>
Public Class clsSystm
    Inherits clsMaster

    Public Structure SystmData
        Public mintKAISYA As Integer
        Public mintHAJIME As Integer
        Public mintSIME As Integer
    End Structure

    Public mudtSYSTM(0) As SystmData

    Public Sub subシステム_Clear_All()
        mudtSYSTM(0) = New SystmData
    End Sub

    Public Function fncシステム_get() As Boolean
        Dim dtb As New DataTable
        Dim cmd As New OracleCommand("SELECT HAJIME, SIME FROM SYSTM WHERE KAISYA = :KAISYA", mcnnMate)
        cmd.Parameters.AddWithValue("KAISYA", mudtSYSTM(0).mintKAISYA)
        If New OracleDataAdapter(cmd).Fill(dtb) = 0 Then Return False
        mudtSYSTM(0).mintHAJIME = CInt(dtb.Rows(0)("HAJIME"))
        mudtSYSTM(0).mintSIME = CInt(dtb.Rows(0)("SIME"))
        Return True
    End Function
End Class

''' <summary>The code-name master SNAME: MAIN is the item number, CD the code, NM the name.</summary>
Public Class clsSname
    Inherits clsMaster

    Public mintKaisya As Integer

    ''' <summary>Fills a table of MAIN, SUB (the code) and NM for the company.</summary>
    Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
        Dim cmd As New OracleCommand("SELECT MAIN, CD AS SUB, NM FROM SNAME WHERE KAISYA = :KAISYA ORDER BY MAIN, CD", mcnnMate)
        cmd.Parameters.AddWithValue("KAISYA", mintKaisya)
        Return New OracleDataAdapter(cmd).Fill(dtb) > 0
    End Function
End Class

''' <summary>The department master; FncBUMON_DT_Get_Print pre-fills the report's store x department table.</summary>
Public Class clsBumon
    Inherits clsMaster

    Public mintKaisya As Integer

    Public Function FncBUMON_DT_Get_Print(ByVal dtb As DataTable, ByVal blnItemTenpo As Boolean, ByVal blnAllTenpo As Boolean,
                                          ByVal strTenpo_Str As String, ByVal strBumon_Str As String) As Boolean
        If Not blnItemTenpo Then Return True
        ' A lists the stores, B the departments; the caller's fragments name their codes A.CD and B.CD.
        Dim dtbAB As New DataTable
        Dim cmd As New OracleCommand("SELECT A.CD AS TENPO, B.CD AS BUMON FROM SNAME A, SNAME B WHERE A.KAISYA = :KAISYA AND A.MAIN = 1" &
                                     " AND B.KAISYA = :KAISYA AND B.MAIN = 6" & strTenpo_Str & strBumon_Str, mcnnMate)
        cmd.Parameters.AddWithValue("KAISYA", mintKaisya)
        Call New OracleDataAdapter(cmd).Fill(dtbAB)
        For Each row As DataRow In dtbAB.Rows
            Dim objKey() As Object = {CInt(row("TENPO")), CInt(row("BUMON"))}
            If dtb.Rows.Find(objKey) Is Nothing Then dtb.Rows.Add(objKey(0), objKey(1), 0D, 0D)
        Next
        Return True
    End Function
End Class
