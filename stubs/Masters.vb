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
        Return True
    End Function
End Class
