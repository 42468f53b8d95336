Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' The printer of the screen definition (Xmlプリンター): a list of the installed printers and a blank
''' for the default one. OK saves it into the definition file and shows it in the dialog's header.
''' </summary>
Public Class FrmSK5010_設定
    Inherits Form

    ''' <summary>
    ''' Item 0 is a blank entry, standing for no printer set in the definition; the installed
    ''' printers follow it in the order the system lists them.
    ''' </summary>
    Private ReadOnly cmbプリンター As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(12, 12), .Width = 300}
    ''' <summary>
    ''' WithEvents lets btnOK_Click handle the click, and the button's DialogResult of OK closes the
    ''' dialog once that handler returns.
    ''' </summary>
    Private WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(156, 48), .DialogResult = DialogResult.OK}
    Private ReadOnly btnCancel As New Button With {.Text = "キャンセル", .Location = New Point(237, 48), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "SK5010 設定"
        ClientSize = New Size(324, 84)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        AcceptButton = btnOK
        CancelButton = btnCancel
        Controls.AddRange(New Control() {cmbプリンター, btnOK, btnCancel})
        cmbプリンター.Items.Add("")
        For Each strPrinter As String In Drawing.Printing.PrinterSettings.InstalledPrinters
            cmbプリンター.Items.Add(strPrinter)
        Next
        ' A Nothing name becomes the blank entry. A name missing from the list, such as a printer
        ' since removed, leaves no selection, which the next line turns into the blank entry.
        cmbプリンター.SelectedItem = If(gstrPrinterNm, "")
        If cmbプリンター.SelectedIndex < 0 Then cmbプリンター.SelectedIndex = 0
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim serializer As New XmlSerializer(GetType(mFrmSK5010.XmlData))
        Dim strFile As String = gstrAPL_PATH & gFrmプリント範囲.mstr画面定義_File
        Dim udtXml As mFrmSK5010.XmlData
        ' The whole definition is read and written back, so every other field of XmlData keeps its
        ' value; the file is Shift_JIS both ways.
        Using sr As New StreamReader(strFile, Shift_JIS)
            udtXml = CType(serializer.Deserialize(sr), mFrmSK5010.XmlData)
        End Using
        udtXml.Xmlプリンター = CStr(cmbプリンター.SelectedItem)
        Using sw As New StreamWriter(strFile, False, Shift_JIS)
            serializer.Serialize(sw, udtXml)
        End Using
        ' The global and the header of the print-range form change only after the write succeeds,
        ' so a failed save leaves them as they were.
        gstrPrinterNm = udtXml.Xmlプリンター
        gFrmプリント範囲.CntHP.mcntHP_NAME(11) = gstrPrinterNm
        gFrmプリント範囲.CntHP.mcntHP_Disp()
    End Sub

End Class
