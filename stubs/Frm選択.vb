' Stand-in for the selection forms of the maker's shared condition dialog (Frmプリント範囲.dll): each
' lists the SNAME codes of one kind in a checked list, every entry picked at first.
Imports System.Data.OracleClient

Namespace Frmプリント範囲

    ''' <summary>A checked list of the SNAME codes of one MAIN; closing it hands the picks to subCopy.</summary>
    Public MustInherit Class Frm選択
        Inherits Form

        Private ReadOnly mintMain As Integer
        Protected ReadOnly mclb As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
        Protected mintCd As New List(Of Integer)
        Protected mstrNm As New List(Of String)

        Protected Sub New(ByVal intMain As Integer, ByVal strTitle As String)
            mintMain = intMain
            Text = strTitle
            Size = New Size(320, 420)
            StartPosition = FormStartPosition.CenterParent
            Dim btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
            Controls.Add(mclb)
            Controls.Add(btnOK)
            AcceptButton = btnOK
        End Sub

        ''' <summary>Reads the codes and names of the company's kind from SNAME, every one picked.</summary>
        Public Sub subRead(ByVal cnn As OracleConnection, ByVal intKaisya As Integer)
            Dim dtb As New DataTable
            Dim cmd As New OracleCommand("SELECT CD, NM FROM SNAME WHERE KAISYA = :KAISYA AND MAIN = :MAIN ORDER BY CD", cnn)
            cmd.Parameters.AddWithValue("KAISYA", intKaisya)
            cmd.Parameters.AddWithValue("MAIN", mintMain)
            Call New OracleDataAdapter(cmd).Fill(dtb)
            mintCd.Clear() : mstrNm.Clear() : mclb.Items.Clear()
            For Each row As DataRow In dtb.Rows
                mintCd.Add(CInt(row("CD")))
                mstrNm.Add(CStr(row("NM")))
                mclb.Items.Add(CStr(row("CD")) & " " & CStr(row("NM")))
            Next
            subAll()
        End Sub

        ''' <summary>Picks every entry.</summary>
        Public Sub subAll()
            For i As Integer = 0 To mclb.Items.Count - 1
                mclb.SetItemChecked(i, True)
            Next
            subCopy()
        End Sub

        ''' <summary>The picked names joined with commas.</summary>
        Public Function fncNames() As String
            Return String.Join(",", mclb.CheckedIndices.Cast(Of Integer).Select(Function(i) mstrNm(i)))
        End Function

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            subCopy()
            MyBase.OnFormClosed(e)
        End Sub

        ''' <summary>Copies the list's picks into the form's public array.</summary>
        Protected MustOverride Sub subCopy()

    End Class

    Public Class Frm店舗選択
        Inherits Frm選択

        Public Structure TENPO_SET
            Public blnTSEL As Boolean
            Public intCd As Integer
            Public strTNM As String
        End Structure

        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET() As TENPO_SET

        Public Sub New()
            MyBase.New(1, "店舗選択")
        End Sub

        Protected Overrides Sub subCopy()
            mintTenpo_Max = mintCd.Count
            mudtTENPO_SET = mintCd.Select(Function(c, i) New TENPO_SET With {.blnTSEL = mclb.GetItemChecked(i), .intCd = c, .strTNM = mstrNm(i)}).ToArray()
        End Sub
    End Class

    Public Class Frm部門選択
        Inherits Frm選択

        Public Structure BUMON_SET
            Public blnBSEL As Boolean
            Public intCd As Integer
            Public strBNM As String
        End Structure

        Public mintBumon_Max As Integer
        Public mudtBUMON_SET() As BUMON_SET

        Public Sub New()
            MyBase.New(6, "部門選択")
        End Sub

        Protected Overrides Sub subCopy()
            mintBumon_Max = mintCd.Count
            mudtBUMON_SET = mintCd.Select(Function(c, i) New BUMON_SET With {.blnBSEL = mclb.GetItemChecked(i), .intCd = c, .strBNM = mstrNm(i)}).ToArray()
        End Sub
    End Class

    Public Class Frm仕入選択
        Inherits Frm選択

        Public Structure Siire_SET
            Public blnSEL As Boolean
            Public intCd As Integer
            Public strNM As String
        End Structure

        Public mintSiire_Max As Integer
        Public mudtSiire_SET() As Siire_SET

        Public Sub New()
            MyBase.New(7, "仕入先選択")
        End Sub

        Protected Overrides Sub subCopy()
            mintSiire_Max = mintCd.Count
            mudtSiire_SET = mintCd.Select(Function(c, i) New Siire_SET With {.blnSEL = mclb.GetItemChecked(i), .intCd = c, .strNM = mstrNm(i)}).ToArray()
        End Sub
    End Class

    Public Class Frmメーカー選択
        Inherits Frm選択

        Public Structure maker_SET
            Public blnSEL As Boolean
            Public intCd As Integer
            Public strNM As String
        End Structure

        Public mintmaker_Max As Integer
        Public mudtmaker_SET() As maker_SET

        Public Sub New()
            MyBase.New(8, "メーカー選択")
        End Sub

        Protected Overrides Sub subCopy()
            mintmaker_Max = mintCd.Count
            mudtmaker_SET = mintCd.Select(Function(c, i) New maker_SET With {.blnSEL = mclb.GetItemChecked(i), .intCd = c, .strNM = mstrNm(i)}).ToArray()
        End Sub
    End Class

    Public Class Frm季節選択
        Inherits Frm選択

        Public Structure KISETU_SET
            Public blnSEL As Boolean
            Public intCd As Integer
            Public strNM As String
        End Structure

        Public mintKisetu_Max As Integer
        Public mudtKISETU_SET() As KISETU_SET

        Public Sub New()
            MyBase.New(19, "季節選択")
        End Sub

        Protected Overrides Sub subCopy()
            mintKisetu_Max = mintCd.Count
            mudtKISETU_SET = mintCd.Select(Function(c, i) New KISETU_SET With {.blnSEL = mclb.GetItemChecked(i), .intCd = c, .strNM = mstrNm(i)}).ToArray()
        End Sub
    End Class

End Namespace
