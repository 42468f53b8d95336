Imports System.IO
Imports DataDynamics.ActiveReports

''' <summary>
''' The report window: makes RptSK5010_Out with the captured screen and the next print number, runs it,
''' then by gintPrintType shows it (1, F1 closes), prints it (2) or writes it as PDF (3) and closes.
''' </summary>
Public Class mFrmRptPrint
    Inherits Form

    Private WithEvents CntFP As New cntFkeyPanel.cntFkeyPanel With {.Dock = DockStyle.Bottom, .Height = 96}
    Private ReadOnly mViewer As New Viewer.Viewer With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = gstrPGMID & " 印刷プレビュー"
        Size = New Size(1200, 900)
        KeyPreview = True
        Controls.Add(mViewer)
        Controls.Add(CntFP)
    End Sub

    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim rpt As New RptSK5010_Out
        ' subScreenImage_Get saves in the working directory for gintSYS_TYPE 0, else under LOCALUSER.
        Dim strImage As String = If(gobjCommDB.gintSYS_TYPE = 0, "ScreenImage.bmp", "LOCALUSER\" & gobjCommDB.gstrUSER_ID & "\ScreenImage.bmp")
        If File.Exists(strImage) Then rpt.Picture.Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(strImage)))
        gcntFP = CntFP
        ' The print number runs 1 to 999 and starts again at 1; psb共通終了 keeps it in the settings file.
        Dim intNo As Integer = CInt(Val(gobjCommDB.Xml初期設定.XmlPrintNo)) Mod 999 + 1
        gobjCommDB.Xml初期設定.XmlPrintNo = CStr(intNo)
        gobjCommDB.mintPrintSEQ_999 = intNo
        rpt.Run()
        Select Case gintPrintType
            Case 1
                CntFP.mcntFPintF_FUNC(1) = True
                CntFP.mcntFPstrL_NAME(1) = "F1"
                CntFP.mcntFPstrB_NAME(1) = "終了"
                CntFP.mcntFPcolBColor(1) = Color.LightCoral
                CntFP.cntsubFP_Disp(1)
                mViewer.Document = rpt.Document
            Case 2
                rpt.Document.Print(If(gstrPrinterNm <> "", gstrPrinterNm, gstrIniプリンター))
            Case 3
                Call New Export.Pdf.PdfExport().Export(rpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
        End Select
    End Sub

    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' DialogResult ends the dialog at once; Mono ignores Close while the window manager still
        ' has the result form active.
        If gintPrintType <> 1 Then DialogResult = DialogResult.OK
    End Sub

    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        If e = 1 Then Close()
    End Sub

End Class
