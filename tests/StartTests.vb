Imports System.IO

Public Class StartTests

    ''' <summary>
    ''' Finds the header label of that slot anywhere among the nested controls; indexing (0) throws
    ''' when no such label exists.
    ''' </summary>
    Private Shared Function HeaderText(ByVal dlg As Form, ByVal intSlot As Integer) As String
        Return dlg.Controls.Find("lblHP" & intSlot, True)(0).Text
    End Function

    <Fact>
    Public Sub StartWritesDefaultDefinitionAndShowsTitleHeaderAndKeys()
        Driver.RunProgram(False,
            Driver.OnForm(Of Frmプリント範囲.mFrmプリント範囲)(
                Sub(dlg)
                    Assert.Equal("SK5010店別ｱｲﾃﾑ別売上在庫構成比", dlg.Text)
                    Assert.Equal("店別ｱｲﾃﾑ別売上在庫構成比", HeaderText(dlg, 0))
                    Assert.StartsWith("Ver ", HeaderText(dlg, 2))
                    ' The staff number in slot 8 is shown padded to five digits.
                    Assert.Equal("1", HeaderText(dlg, 4))
                    Assert.Equal("1", HeaderText(dlg, 6))
                    Assert.Equal("00001", HeaderText(dlg, 8))
                    ' Each entry is "key|caption"; a footer button's text is the key, a line
                    ' break, then the caption.
                    For Each strKey As String In {"F1|終了", "F5|表示", "F6|即印字", "F7|ＰＤＦ", "F8|ＣＳＶ", "F12|実行"}
                        Dim strParts() As String = strKey.Split("|"c)
                        Assert.Equal(strParts(0) & vbCrLf & strParts(1), dlg.Controls.Find("btn" & strParts(0), True)(0).Text)
                    Next
                    Driver.Keys(dlg, "{F1}")
                End Sub))
        ' RunProgram deleted the definition file, so this read only succeeds because the start
        ' wrote a new default one.
        Dim strXml As String = File.ReadAllText(Driver.DefinitionFile, Text.Encoding.GetEncoding("Shift_JIS"))
        Assert.Contains("<Xmlタイトル>Dummy,              ,0001,", strXml)
        Assert.Contains("<Xml季節>Dummy,シーズン*: 　　   ,0010,", strXml)
    End Sub

    <Fact>
    Public Sub F1SavesStaffNumberAsFiveDigits()
        ' Files are reset here and ContinueProgram is used instead of RunProgram, which would
        ' reset the settings again and undo the edit below.
        Driver.ResetFiles(False)
        Dim enc As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")
        ' A two-digit staff number is expected to come back padded as 00042 once F1 saves the
        ' settings.
        File.WriteAllText(Driver.SettingsFile, File.ReadAllText(Driver.SettingsFile, enc).Replace("<Xml担当者>00001<", "<Xml担当者>42<"), enc)
        Driver.ContinueProgram(Driver.OnForm(Of Frmプリント範囲.mFrmプリント範囲)(Sub(dlg) Driver.Keys(dlg, "{F1}")))
        Dim strXml As String = File.ReadAllText(Driver.SettingsFile, enc)
        Assert.Contains("<Xml担当者>00042</Xml担当者>", strXml)
        Assert.Contains("<XmlCSV_WRITE_PATHLast>.</XmlCSV_WRITE_PATHLast>", strXml)
    End Sub

End Class
