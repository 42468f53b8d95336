' Stand-in for the maker's shared condition dialog (Frmプリント範囲.dll) and the structure types it shares
' with the program; its selection forms are in Frm選択.vb.
Imports System.Data.OracleClient
Imports System.Globalization

Namespace Frmプリント範囲

    ''' <summary>One input item of the screen definition.</summary>
    Public Structure udt項目Data
        Public mstrName As String
        Public mintFlag As Integer
        Public mintKey As Integer
        Public mintPosX As Integer
        Public mintPosY As Integer
        Public mintIndex As Integer
        Public mintTabStop As Integer
        Public mintHome As Integer
        Public mintOrder As Integer
        Public mintNoteFlag As Integer
        Public mstrNoteContents As String
        Public mintToTxtFlag As Integer
        Public mlngInitFrom As Long
        Public mlngInitTo As Long
        Public mstrInitFrom As String
        Public mstrInitTo As String
        Public mintNnsMaxByte As Integer
        Public mintCopyFlag As Integer
        Public mstrMemo1 As String
        Public mstrMemo2 As String
    End Structure

    ''' <summary>One check-box or radio-button group of the screen definition.</summary>
    Public Structure udtボックス項目Data
        Public mintFlag As Integer
        Public mstrGbxNm As String
        Public mintLocationX As Integer
        Public mintLocationY As Integer
        Public mintSizeWidth As Integer
        Public mintSizeHeight As Integer
        Public mblnchkNm1Flag As Boolean
        Public mintchkNm1_X As Integer
        Public mintchkNm1_Y As Integer
        Public mstrchkNm1 As String
        Public mblnchkNm1_Chk As Boolean
        Public mblnchkNm2Flag As Boolean
        Public mintchkNm2_X As Integer
        Public mintchkNm2_Y As Integer
        Public mstrchkNm2 As String
        Public mblnchkNm2_Chk As Boolean
        Public mblnchkNm3Flag As Boolean
        Public mintchkNm3_X As Integer
        Public mintchkNm3_Y As Integer
        Public mstrchkNm3 As String
        Public mblnchkNm3_Chk As Boolean
        Public mblnchkNm4Flag As Boolean
        Public mintchkNm4_X As Integer
        Public mintchkNm4_Y As Integer
        Public mstrchkNm4 As String
        Public mblnchkNm4_Chk As Boolean
        Public mblnchkNm5Flag As Boolean
        Public mintchkNm5_X As Integer
        Public mintchkNm5_Y As Integer
        Public mstrchkNm5 As String
        Public mblnchkNm5_Chk As Boolean
        Public mblnchkNm6Flag As Boolean
        Public mintchkNm6_X As Integer
        Public mintchkNm6_Y As Integer
        Public mstrchkNm6 As String
        Public mblnchkNm6_Chk As Boolean
    End Structure

    ''' <summary>One value of the command line.</summary>
    Public Structure udtCommandData
        Public mstrConnand As String
    End Structure

    Public Class mFrmプリント範囲
        Inherits Form

        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        Public mcnnMate As OracleConnection
        Public gobjCommDB As clsCommDB
        Public mstr画面定義_File As String
        Public gudtCommandData() As udtCommandData
        Public gudtチェックボックス項目Data() As udtボックス項目Data
        Public gudtラジオボックス項目Data() As udtボックス項目Data
        Public gudt項目Data() As udt項目Data
        Public Fkey(24) As Boolean
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean
        Public glngIni担当者 As Long

        Public WithEvents CntHP As New cntHaedPanel.cntHeadPanel
        Public WithEvents CntFP As New cntFkeyPanel.cntFkeyPanel
        Public rbn1_1 As New RadioButton
        Public rbn1_2 As New RadioButton
        Public rbn1_3 As New RadioButton
        Public chk1_1 As New CheckBox
        Public lbl店舗NmFrom As New Label
        Public lbl店舗NmTo As New Label
        Public WithEvents txt店舗From As New NnsTextBox.NnsTextBox
        Public WithEvents txt店舗To As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月From As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月To As New NnsTextBox.NnsTextBox
        Public WithEvents txt日付From As New NnsTextBox.NnsTextBox
        Public WithEvents txt日付To As New NnsTextBox.NnsTextBox
        Public WithEvents txt大分類From As New NnsTextBox.NnsTextBox
        Public WithEvents txt大分類To As New NnsTextBox.NnsTextBox
        Public WithEvents txt分類From As New NnsTextBox.NnsTextBox
        Public WithEvents txt分類To As New NnsTextBox.NnsTextBox
        Public WithEvents txt部門From As New NnsTextBox.NnsTextBox
        Public WithEvents txt部門To As New NnsTextBox.NnsTextBox
        Public WithEvents txt仕入先From As New NnsTextBox.NnsTextBox
        Public WithEvents txt仕入先To As New NnsTextBox.NnsTextBox
        Public WithEvents txtメーカーFrom As New NnsTextBox.NnsTextBox
        Public WithEvents txtメーカーTo As New NnsTextBox.NnsTextBox
        Public WithEvents txt商品From As New NnsTextBox.NnsTextBox
        Public WithEvents txt商品To As New NnsTextBox.NnsTextBox
        Public WithEvents txt得意先From As New NnsTextBox.NnsTextBox
        Public WithEvents txt得意先To As New NnsTextBox.NnsTextBox
        Public WithEvents txt担当者From As New NnsTextBox.NnsTextBox
        Public WithEvents txt担当者To As New NnsTextBox.NnsTextBox
        Public WithEvents txtクラスFrom As New NnsTextBox.NnsTextBox
        Public WithEvents txtクラスTo As New NnsTextBox.NnsTextBox
        Public WithEvents txt委託From As New NnsTextBox.NnsTextBox
        Public WithEvents txt委託To As New NnsTextBox.NnsTextBox
        Public WithEvents txtレポートFrom As New NnsTextBox.NnsTextBox
        Public WithEvents txtレポートTo As New NnsTextBox.NnsTextBox
        Public WithEvents txtレジFrom As New NnsTextBox.NnsTextBox
        Public WithEvents txtレジTo As New NnsTextBox.NnsTextBox
        Public WithEvents txt品番From As New NnsTextBox.NnsTextBox
        Public WithEvents txt品番To As New NnsTextBox.NnsTextBox
        Public WithEvents txtカラーFrom As New NnsTextBox.NnsTextBox
        Public WithEvents txtカラーTo As New NnsTextBox.NnsTextBox
        Public WithEvents txtサイズFrom As New NnsTextBox.NnsTextBox
        Public WithEvents txtサイズTo As New NnsTextBox.NnsTextBox
        Public WithEvents txt季節From As New NnsTextBox.NnsTextBox
        Public WithEvents txt季節To As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月日From As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月日To As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月日２From As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月日２To As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月日３From As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月日３To As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月日４From As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月日４To As New NnsTextBox.NnsTextBox
        Public gFrm店舗選択 As New Frm店舗選択
        Public gFrm部門選択 As New Frm部門選択
        Public gFrm仕入選択 As New Frm仕入選択
        Public gFrmメーカー選択 As New Frmメーカー選択
        Public gFrm季節選択 As New Frm季節選択

        Private ReadOnly mtxtFrom() As NnsTextBox.NnsTextBox
        Private ReadOnly mtxtTo() As NnsTextBox.NnsTextBox
        Private ReadOnly mlblCap(23) As Label
        Private ReadOnly mlblNm(23) As Label
        Private ReadOnly mbtnSel(23) As Button
        Private ReadOnly mfrmSel(23) As Frm選択
        ''' <summary>Groups 1-2 are the check groups, 3-4 the radio groups; boxes 1-6 in each.</summary>
        Private ReadOnly mgbx(4) As GroupBox
        Private ReadOnly mbox(4, 6) As ButtonBase

        ''' <summary>Makes every control the host reads; Load places and shows those the definition uses.</summary>
        Public Sub New()
            KeyPreview = True
            ClientSize = New Size(1010, 720)
            StartPosition = FormStartPosition.CenterScreen
            CntHP.Dock = DockStyle.Top : CntHP.Height = 100
            CntFP.Dock = DockStyle.Bottom : CntFP.Height = 95
            Controls.AddRange({CntHP, CntFP, lbl店舗NmTo})
            mtxtFrom = {Nothing, txt店舗From, txt年月From, txt日付From, txt大分類From, txt分類From, txt部門From, txt仕入先From,
                        txtメーカーFrom, txt商品From, txt得意先From, txt担当者From, txtクラスFrom, txt委託From, txtレポートFrom, txtレジFrom,
                        txt品番From, txtカラーFrom, txtサイズFrom, txt季節From, txt年月日From, txt年月日２From, txt年月日３From, txt年月日４From}
            mtxtTo = {Nothing, txt店舗To, txt年月To, txt日付To, txt大分類To, txt分類To, txt部門To, txt仕入先To,
                      txtメーカーTo, txt商品To, txt得意先To, txt担当者To, txtクラスTo, txt委託To, txtレポートTo, txtレジTo,
                      txt品番To, txtカラーTo, txtサイズTo, txt季節To, txt年月日To, txt年月日２To, txt年月日３To, txt年月日４To}
            mfrmSel(1) = gFrm店舗選択 : mfrmSel(6) = gFrm部門選択 : mfrmSel(7) = gFrm仕入選択
            mfrmSel(8) = gFrmメーカー選択 : mfrmSel(19) = gFrm季節選択
            lbl店舗NmTo.AutoSize = True
            For i As Integer = 1 To 23
                mlblCap(i) = New Label With {.Size = New Size(190, 20), .TextAlign = ContentAlignment.MiddleRight}
                mlblNm(i) = If(i = 1, lbl店舗NmFrom, New Label)
                mlblNm(i).AutoSize = True
                For Each txt As NnsTextBox.NnsTextBox In {mtxtFrom(i), mtxtTo(i)}
                    txt.Tag = i
                    AddHandler txt.Enter, AddressOf txt_Enter
                    AddHandler txt.Leave, AddressOf txt_Leave
                    AddHandler txt.TextChanged, AddressOf txt_TextChanged
                Next
                Controls.AddRange({mlblCap(i), mtxtFrom(i), mtxtTo(i), mlblNm(i)})
                If mfrmSel(i) IsNot Nothing Then
                    mbtnSel(i) = New Button With {.Name = "btn選択" & i, .Text = "選択", .Tag = i}
                    AddHandler mbtnSel(i).Click, AddressOf btnSel_Click
                    Controls.Add(mbtnSel(i))
                End If
            Next
            mbox(1, 1) = chk1_1 : mbox(3, 1) = rbn1_1 : mbox(3, 2) = rbn1_2 : mbox(3, 3) = rbn1_3
            For g As Integer = 1 To 4
                mgbx(g) = New GroupBox
                For n As Integer = 1 To 6
                    If mbox(g, n) Is Nothing Then mbox(g, n) = If(g <= 2, CType(New CheckBox, ButtonBase), New RadioButton)
                    mbox(g, n).Tag = g * 10 + n
                    mbox(g, n).AutoSize = True
                    If g <= 2 Then
                        AddHandler CType(mbox(g, n), CheckBox).CheckedChanged, AddressOf box_CheckedChanged
                    Else
                        AddHandler CType(mbox(g, n), RadioButton).CheckedChanged, AddressOf box_CheckedChanged
                    End If
                    mgbx(g).Controls.Add(mbox(g, n))
                Next
                Controls.Add(mgbx(g))
            Next
        End Sub

        ''' <summary>Reads the staff number and the five lists, places the items and groups, sets the initial values.</summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
            For Each frm As Frm選択 In mfrmSel
                If frm IsNot Nothing Then frm.subRead(mcnnMate, CInt(gobjCommDB.Xml初期設定.Xml会社))
            Next
            For i As Integer = 1 To 23
                With gudt項目Data(i)
                    mlblCap(i).Text = Trim(.mstrName)
                    mlblCap(i).Location = New Point(.mintPosX - 200, .mintPosY)
                    mlblCap(i).Visible = .mintFlag <> 0
                    mtxtFrom(i).Location = New Point(.mintPosX, .mintPosY)
                    mtxtFrom(i).Width = Math.Max(.mintNnsMaxByte, 3) * 10 + 16
                    mtxtFrom(i).Visible = .mintFlag = 1
                    mtxtTo(i).Location = New Point(mtxtFrom(i).Right + 20, .mintPosY)
                    mtxtTo(i).Width = mtxtFrom(i).Width
                    mtxtTo(i).Visible = .mintFlag = 1 And .mintToTxtFlag = 1
                    If .mintNnsMaxByte > 0 Then mtxtFrom(i).MaxLength = .mintNnsMaxByte : mtxtTo(i).MaxLength = .mintNnsMaxByte
                    If mbtnSel(i) IsNot Nothing Then
                        mbtnSel(i).Location = New Point(.mintPosX, .mintPosY - 2)
                        mbtnSel(i).Visible = fncList(i)
                    End If
                    mlblNm(i).Location = If(fncList(i), New Point(.mintPosX + 90, .mintPosY + 4), New Point(.mintPosX, .mintPosY + 24))
                    mlblNm(i).Visible = fncList(i) Or (i = 1 And .mintFlag = 1)
                End With
            Next
            lbl店舗NmTo.Location = New Point(txt店舗To.Left, txt店舗To.Top + 24)
            lbl店舗NmTo.Visible = gudt項目Data(1).mintFlag = 1 And gudt項目Data(1).mintToTxtFlag = 1
            subInit()
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            RaiseEvent Frmプリント範囲_ShownGo()
        End Sub

        ''' <summary>Puts every input back as the definition starts it: boxes, lists (all picked), check and radio groups.</summary>
        Private Sub subInit()
            For i As Integer = 1 To 23
                With gudt項目Data(i)
                    If i = 16 Then
                        txt品番From.Text = .mstrInitFrom : txt品番To.Text = .mstrInitTo
                    ElseIf fncDate(i) Then
                        mtxtFrom(i).Text = Format(.mlngInitFrom, "0000/00/00") : mtxtTo(i).Text = Format(.mlngInitTo, "0000/00/00")
                    Else
                        mtxtFrom(i).Text = CStr(.mlngInitFrom) : mtxtTo(i).Text = CStr(.mlngInitTo)
                    End If
                End With
                If mfrmSel(i) IsNot Nothing Then
                    mfrmSel(i).subAll()
                    If fncList(i) Then mlblNm(i).Text = mfrmSel(i).fncNames()
                End If
            Next
            subGroup(1, gudtチェックボックス項目Data(1))
            subGroup(2, gudtチェックボックス項目Data(2))
            subGroup(3, gudtラジオボックス項目Data(1))
            subGroup(4, gudtラジオボックス項目Data(2))
            mblnERR_On = False
        End Sub

        Private Sub subGroup(ByVal g As Integer, ByVal udt As udtボックス項目Data)
            With udt
                mgbx(g).Text = Trim(.mstrGbxNm)
                mgbx(g).Location = New Point(.mintLocationX, .mintLocationY)
                mgbx(g).Size = New Size(.mintSizeWidth, .mintSizeHeight)
                mgbx(g).Visible = .mintFlag = 1
                subBox(mbox(g, 1), .mblnchkNm1Flag, .mintchkNm1_X, .mintchkNm1_Y, .mstrchkNm1, .mblnchkNm1_Chk)
                subBox(mbox(g, 2), .mblnchkNm2Flag, .mintchkNm2_X, .mintchkNm2_Y, .mstrchkNm2, .mblnchkNm2_Chk)
                subBox(mbox(g, 3), .mblnchkNm3Flag, .mintchkNm3_X, .mintchkNm3_Y, .mstrchkNm3, .mblnchkNm3_Chk)
                subBox(mbox(g, 4), .mblnchkNm4Flag, .mintchkNm4_X, .mintchkNm4_Y, .mstrchkNm4, .mblnchkNm4_Chk)
                subBox(mbox(g, 5), .mblnchkNm5Flag, .mintchkNm5_X, .mintchkNm5_Y, .mstrchkNm5, .mblnchkNm5_Chk)
                subBox(mbox(g, 6), .mblnchkNm6Flag, .mintchkNm6_X, .mintchkNm6_Y, .mstrchkNm6, .mblnchkNm6_Chk)
            End With
        End Sub

        Private Sub subBox(ByVal ctl As ButtonBase, ByVal blnFlag As Boolean, ByVal intX As Integer, ByVal intY As Integer,
                           ByVal strNm As String, ByVal blnChk As Boolean)
            ctl.Visible = blnFlag
            ctl.Location = New Point(intX, intY)
            ctl.Text = Trim(strNm)
            If TypeOf ctl Is CheckBox Then CType(ctl, CheckBox).Checked = blnChk Else CType(ctl, RadioButton).Checked = blnChk
        End Sub

        Private Function fncList(ByVal i As Integer) As Boolean
            Return gudt項目Data(i).mintFlag = 10 Or gudt項目Data(i).mintFlag = 11
        End Function

        Private Function fncDate(ByVal i As Integer) As Boolean
            Return i = 3 Or i >= 20
        End Function

        ''' <summary>Copies Fkey to the footer's keys and redraws them.</summary>
        Public Sub subFkey_Function()
            For i As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(i) = Fkey(i)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        ''' <summary>F1-F12 are keys 1-12, Shift+F1-F12 keys 13-24.</summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
                e.Handled = True
                subKey(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
            subKey(e)
        End Sub

        ''' <summary>Runs key n when Fkey(n), after checking the box being typed in: 3 resets, 13 asks for the staff number, any other goes to the host.</summary>
        Private Sub subKey(ByVal n As Integer)
            If Not Fkey(n) Then Return
            If TypeOf ActiveControl Is NnsTextBox.NnsTextBox AndAlso Not mblnChk_Cancel Then subChk(CType(ActiveControl, NnsTextBox.NnsTextBox))
            Select Case n
                Case 3
                    subInit()
                    CntFP.mcntFPstrMsg = ""
                    CntFP.cntsubFP_Disp(5)
                    RaiseEvent Frmプリント範囲_Disp_New_Go()
                Case 13
                    subTanto()
                Case Else
                    RaiseEvent Frmプリント範囲_Out(n)
            End Select
        End Sub

        ''' <summary>Asks for a staff number; OK with a number puts it in glngIni担当者 and header slot 8.</summary>
        Private Sub subTanto()
            Using frm As New Form With {.Name = "frm担当者", .Text = "担当者", .ClientSize = New Size(240, 44),
                                        .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterParent}
                Dim txt As New TextBox With {.Location = New Point(10, 10), .MaxLength = 5, .Text = Format(glngIni担当者, "00000")}
                Dim btn As New Button With {.Text = "OK", .Location = New Point(150, 8), .DialogResult = DialogResult.OK}
                Dim lng As Long
                frm.Controls.AddRange({txt, btn})
                frm.AcceptButton = btn
                If frm.ShowDialog(Me) = DialogResult.OK AndAlso Long.TryParse(txt.Text, lng) Then
                    glngIni担当者 = lng
                    CntHP.mcntHP_NAME(8) = Format(lng, "00000")
                    CntHP.mcntHP_Disp()
                End If
            End Using
        End Sub

        Private Sub btnSel_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim i As Integer = CInt(CType(sender, Control).Tag)
            mfrmSel(i).ShowDialog(Me)
            mlblNm(i).Text = mfrmSel(i).fncNames()
        End Sub

        Private Sub box_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim intTag As Integer = CInt(CType(sender, Control).Tag)
            Dim n As Integer = intTag Mod 10
            Select Case intTag \ 10
                Case 1 : RaiseEvent Frmプリント範囲_Chk1Chg(n)
                Case 2 : RaiseEvent Frmプリント範囲_Chk2chg(n)
                Case 3 : If CType(sender, RadioButton).Checked Then RaiseEvent Frmプリント範囲_Rbn1Chg(n)
                Case 4 : If CType(sender, RadioButton).Checked Then RaiseEvent Frmプリント範囲_Rbn2Chg(n)
            End Select
        End Sub

        ''' <summary>Entering a box shows its guidance, unless an error's guidance is standing.</summary>
        Private Sub txt_Enter(ByVal sender As Object, ByVal e As EventArgs)
            Dim i As Integer = CInt(CType(sender, Control).Tag)
            If Not mblnERR_On Then
                CntFP.mcntFPstrMsg = Trim(gudt項目Data(i).mstrMemo1)
                CntFP.cntsubFP_Disp(5)
            End If
            RaiseEvent Frmプリント範囲_TxtIn(i)
        End Sub

        Private Sub txt_Leave(ByVal sender As Object, ByVal e As EventArgs)
            If Not mblnChk_Cancel Then subChk(CType(sender, NnsTextBox.NnsTextBox))
            RaiseEvent Frmプリント範囲_Lost(CInt(CType(sender, Control).Tag))
        End Sub

        ''' <summary>A typed store code shows its name under the box.</summary>
        Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim i As Integer = CInt(CType(sender, Control).Tag)
            If i = 1 AndAlso gudt項目Data(1).mintFlag = 1 Then
                Dim lbl As Label = If(sender Is txt店舗From, lbl店舗NmFrom, lbl店舗NmTo)
                lbl.Text = fnc店舗名(CType(sender, Control).Text)
            End If
            RaiseEvent Frmプリント範囲_Txtchg(i)
        End Sub

        Private Function fnc店舗名(ByVal strCd As String) As String
            Dim lngCd As Long
            If Not Long.TryParse(strCd, lngCd) Then Return ""
            Dim cmd As New OracleCommand("SELECT NM FROM SNAME WHERE KAISYA = :KAISYA AND MAIN = 1 AND CD = :CD", mcnnMate)
            cmd.Parameters.AddWithValue("KAISYA", CInt(gobjCommDB.Xml初期設定.Xml会社))
            cmd.Parameters.AddWithValue("CD", lngCd)
            Return If(TryCast(cmd.ExecuteScalar(), String), "")
        End Function

        ''' <summary>Checks the box; a failure sets mblnERR_On and shows the item's guidance in the footer.</summary>
        Private Sub subChk(ByVal txt As NnsTextBox.NnsTextBox)
            Dim i As Integer = CInt(txt.Tag)
            mblnERR_On = Not fncChk(i, txt)
            If mblnERR_On Then
                CntFP.mcntFPstrMsg = Trim(gudt項目Data(i).mstrMemo1)
                CntFP.cntsubFP_Disp(5)
            End If
        End Sub

        ''' <summary>A number within NnsMinValue-NnsMaxValue when set, a real date in date boxes, From not above To.</summary>
        Private Function fncChk(ByVal i As Integer, ByVal txt As NnsTextBox.NnsTextBox) As Boolean
            Dim lng, lngFrom, lngTo As Long
            Dim dat As Date
            If i = 16 Then Return gudt項目Data(i).mintToTxtFlag <> 1 OrElse String.CompareOrdinal(txt品番From.Text, txt品番To.Text) <= 0
            If Not Long.TryParse(txt.Text.Replace("/", ""), lng) Then Return False
            If (txt.NnsMinValue <> 0 Or txt.NnsMaxValue <> 0) AndAlso (lng < txt.NnsMinValue Or lng > txt.NnsMaxValue) Then Return False
            If fncDate(i) Then
                If Not Date.TryParseExact(txt.Text, {"yyyy/MM/dd", "yyyyMMdd"}, CultureInfo.InvariantCulture, DateTimeStyles.None, dat) Then Return False
                txt.Text = dat.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
            End If
            Return gudt項目Data(i).mintToTxtFlag <> 1 OrElse Not Long.TryParse(mtxtFrom(i).Text.Replace("/", ""), lngFrom) OrElse
                   Not Long.TryParse(mtxtTo(i).Text.Replace("/", ""), lngTo) OrElse lngFrom <= lngTo
        End Function

    End Class

End Namespace
