Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Frmプリント範囲
Imports SK5010

''' <summary>F5, F6 and F7 on the result grid after F12 on the shared seed: the report's page, the printer, the PDF.</summary>
Public Class ReportTests

    ''' <summary>
    ''' Shift_JIS is the encoding the settings file is read with when the tests check the print
    ''' number left there.
    ''' </summary>
    Private Shared ReadOnly SJIS As Encoding = Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' Returns the newest open result grid, or Nothing once it has closed; the step functions below
    ''' call it afresh on every timer tick.
    ''' </summary>
    Private Shared Function Grid() As mFrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比
        Return Driver.Find(Of mFrmSK5010_店別ｱｲﾃﾑ別売上在庫構成比)()
    End Function

    ''' <summary>
    ''' Walks the whole control tree depth-first, each control before its children, so nested
    ''' controls such as the report viewer or lblMsg are found where a form's own Controls list
    ''' would miss them.
    ''' </summary>
    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(k) {k}.Concat(All(k)))
    End Function

    ''' <summary>The stock date and the sales period in the dialog, then F12.</summary>
    Private Shared Function ToGrid() As Func(Of Boolean)
        Return Driver.OnForm(Of mFrmプリント範囲)(
            Sub(d)
                d.txt年月日２From.Text = "2026/11/30"
                d.txt年月日３From.Text = "2026/11/01"
                d.txt年月日３To.Text = "2026/11/30"
                Driver.Keys(d, "{F12}")
            End Sub)
    End Function

    ''' <summary>Presses keys on the result grid when it is shown with no report or file window over it and ready().</summary>
    Private Shared Function OnGrid(ByVal strKeys As String, Optional ByVal ready As Func(Of Boolean) = Nothing) As Func(Of Boolean)
        ' Returning False leaves the step pending until the next tick, so keys reach the grid only
        ' when no preview or save dialog sits over it and any ready condition holds.
        Return Function()
                   Dim frm As Form = Grid()
                   If frm Is Nothing OrElse Not frm.Visible OrElse Driver.Find(Of mFrmRptPrint)() IsNot Nothing OrElse
                      Driver.FindFileDialog() IsNot Nothing OrElse (ready IsNot Nothing AndAlso Not ready()) Then Return False
                   Driver.Keys(frm, strKeys)
                   Return True
               End Function
    End Function

    ''' <summary>Once the grid has closed, F1 on the dialog ends the program.</summary>
    Private Shared Function CloseDialog() As Func(Of Boolean)
        ' The OnForm step is built once, outside the lambda, so its remembered form survives
        ' between ticks and the dialog still gets its one tick to finish showing.
        Dim onDialog As Func(Of Boolean) = Driver.OnForm(Of mFrmプリント範囲)(Sub(d) Driver.Keys(d, "{F1}"))
        ' AndAlso keeps onDialog from being called until the grid is gone, so the dialog's
        ' one-tick wait starts only after the grid closes.
        Return Function() Grid() Is Nothing AndAlso onDialog()
    End Function

    <Fact>
    Public Sub PreviewShowsHeaderConditionsWithFlag11ListAndImageAndPrintNumberWrapsAfter999()
        Db.Seed()
        ' A first run with no definition file lets the program write its default definition, which
        ' the edits below then change.
        Driver.RunProgram(False, CloseDialog())
        ' The season item's flag goes from 0010 to 0011; the header is then expected to show シーズン:
        ' 自由選択.
        Driver.Edit(Driver.DefinitionFile, "(<Xml季節>[^,]*,[^,]*,)0010", "${1}0011")
        ' With the print number at 999, the one preview is expected to leave it at 1, as checked
        ' at the end.
        Driver.Edit(Driver.SettingsFile, "<XmlPrintNo>\d*</XmlPrintNo>", "<XmlPrintNo>999</XmlPrintNo>")
        Dim lines As String() = Nothing
        Dim intImages As Integer
        ' A blank 64x48 bitmap is written as ScreenImage.bmp before the run and the page must hold
        ' exactly one image item; the Finally block deletes the file even when a step fails.
        Using bmp As New Bitmap(64, 48)
            bmp.Save("ScreenImage.bmp", Imaging.ImageFormat.Bmp)
        End Using
        Try
            Driver.ContinueProgram(ToGrid(), OnGrid("{F5}"),
                Driver.OnForm(Of mFrmRptPrint)(
                    Sub(f)
                        ' Single fails the step if there is more than one viewer or the report
                        ' runs to more than one page.
                        Dim pg = All(f).OfType(Of DataDynamics.ActiveReports.Viewer.Viewer)().Single().Document.Pages.Single()
                        intImages = pg.Items.Where(Function(i) i.Image IsNot Nothing).Count()
                        ' Text items at the same Y form one line, ordered left to right and joined
                        ' with single spaces; for example SEQ and 1 on one row become "SEQ 1".
                        lines = pg.Items.Where(Function(i) i.Text IsNot Nothing).GroupBy(Function(i) i.Bounds.Y).OrderBy(Function(g) g.Key).
                            Select(Function(g) Regex.Replace(String.Join(" ", g.OrderBy(Function(i) i.Bounds.X).Select(Function(i) i.Text)), "\s+", " ").Trim()).ToArray()
                        Driver.Keys(f, "{F1}")
                    End Sub),
                OnGrid("{F1}"), CloseDialog())
        Finally
            File.Delete("ScreenImage.bmp")
        End Try
        Assert.Equal(1, intImages)
        Assert.Equal("店別ｱｲﾃﾑ別売上在庫構成比", lines(0))
        Assert.Matches("^印字日時 : \d{4}年\d\d月\d\d日 \d\d:\d\d:\d\d PGMID SK5010 1 / 1 頁$", lines(1))
        Assert.StartsWith("VER Ver ", lines(2))
        Assert.Equal({"SEQ 1", "店舗コード: 自由選択", "シーズン: 自由選択", "在庫基準日: 2026/11/30",
                      "売上対象期間: 2026/11/01 ～ 2026/11/30", "表示選択 上代"}, lines.Skip(3))
        Assert.Contains("<XmlPrintNo>1</XmlPrintNo>", File.ReadAllText(Driver.SettingsFile, SJIS))
    End Sub

    <Fact>
    Public Sub F7CancelsOrWritesThePdfAndF6PrintsToTheDefinitionsPrinter()
        Db.Seed()
        ' The PDF is deleted first, so the F6 step's File.Exists gate opens only once this run has
        ' written it.
        Dim strPdf As String = Path.Combine(Driver.AppPath, "report_test.PDF")
        Dim strOut As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' cups-pdf names its file after the job, so a new print may replace an older file: the newest time tells.
        Dim printed As Func(Of Date) = Function() If(Directory.Exists(strOut), Directory.GetFiles(strOut).Select(Function(f) File.GetLastWriteTime(f)).DefaultIfEmpty().Max(), Date.MinValue)
        ' The newest write time in the output folder, or Date.MinValue when the folder is missing
        ' or empty; the F1 step waits until it moves past this.
        Dim datBefore As Date = printed()
        File.Delete(strPdf)
        Driver.RunProgram(False, CloseDialog())
        ' The settings name a printer that is not there, so only the definition's printer can print.
        Const C_Printer As String = "<Xmlプリンター\s*/>|<Xmlプリンター>[^<]*</Xmlプリンター>"
        ' The pattern matches both an empty and a filled printer element, so the edit works
        ' whatever the file holds.
        Driver.Edit(Driver.DefinitionFile, C_Printer, "<Xmlプリンター>PDF</Xmlプリンター>")
        Driver.Edit(Driver.SettingsFile, C_Printer, "<Xmlプリンター>NOSUCH</Xmlプリンター>")
        ' The first F7 is cancelled; the second F7 waits until lblMsg reports the cancel, then the
        ' save dialog is given strPdf.
        Driver.ContinueProgram(ToGrid(), OnGrid("{F7}"), Driver.SaveAs(Nothing),
            OnGrid("{F7}", Function() All(Grid()).First(Function(c) c.Name = "lblMsg").Text = "ファイルの書き出しを中止しました。"),
            Driver.SaveAs(strPdf),
            OnGrid("{F6}", Function() File.Exists(strPdf)),
            OnGrid("{F1}", Function() printed() > datBefore), CloseDialog())
        ' The argument "-" makes pdftotext write the text to standard output, which is read as
        ' UTF-8.
        Dim psi As New ProcessStartInfo("pdftotext", """" & strPdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Encoding.UTF8}
        Dim strText As String = Process.Start(psi).StandardOutput.ReadToEnd()
        Assert.Contains("店別ｱｲﾃﾑ別売上在庫構成比", strText)
        Assert.Contains("SK5010", strText)
        Assert.Contains("2026/11/01", strText)
        Assert.Contains("<XmlPrintNo>2</XmlPrintNo>", File.ReadAllText(Driver.SettingsFile, SJIS))
    End Sub

End Class
