Imports System.IO

Public Class StartTests

    <Fact>
    Public Sub StartWritesDefinitionAndShowsDialogTitleAndHeader()
        Dim strTitle As String = Nothing
        Driver.RunProgram(False,
            Driver.OnForm(Of Frmプリント範囲.mFrmプリント範囲)(
                Sub(dlg)
                    strTitle = dlg.Text
                    Assert.Equal("SK5010店別ｱｲﾃﾑ別売上在庫構成比", dlg.Text)
                    dlg.Close()
                End Sub))
        Assert.True(File.Exists(Driver.DefinitionFile))
    End Sub

End Class
