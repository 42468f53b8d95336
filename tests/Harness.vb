Imports System.IO
Imports System.Threading
Imports Npgsql

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program as Sub Main does, on a UI thread of its own, while a timer acts inside its windows
''' one step at a time. A step returns True when it is done; it must not block, so keys are posted.
''' </summary>
Public Module Driver

    Public ReadOnly AppPath As String = Windows.Forms.Application.StartupPath
    Public ReadOnly SettingsFile As String = Path.Combine(AppPath, "INI", "初期設定.xml")
    Public ReadOnly DefinitionFile As String = Path.Combine(AppPath, "INI", "SK5010_店別ｱｲﾃﾑ別売上在庫構成比.xml")
    Private ReadOnly mbytSettings As Byte() = File.ReadAllBytes(SettingsFile)

    ''' <summary>Starts from the shipped settings and no definition file unless keepDefinition.</summary>
    Public Sub RunProgram(ByVal keepDefinition As Boolean, ParamArray steps() As Func(Of Boolean))
        ResetFiles(keepDefinition)
        ContinueProgram(steps)
    End Sub

    Public Sub ResetFiles(ByVal keepDefinition As Boolean)
        File.WriteAllBytes(SettingsFile, mbytSettings)
        If Not keepDefinition Then File.Delete(DefinitionFile)
    End Sub

    ''' <summary>Replaces what strPattern matches in a Shift_JIS settings or definition file.</summary>
    Public Sub Edit(ByVal strFile As String, ByVal strPattern As String, ByVal strNew As String)
        Dim s As String = File.ReadAllText(strFile, Text.Encoding.GetEncoding("Shift_JIS"))
        Assert.Matches(strPattern, s)
        File.WriteAllText(strFile, Text.RegularExpressions.Regex.Replace(s, strPattern, strNew), Text.Encoding.GetEncoding("Shift_JIS"))
    End Sub

    ''' <summary>One UI thread runs every start of the program: Mono's Windows Forms does not take new UI threads well.</summary>
    Private ReadOnly mqueRuns As New Concurrent.BlockingCollection(Of Action)
    Private ReadOnly mthrUI As Thread = StartUIThread()

    Private Function StartUIThread() As Thread
        Dim t As New Thread(Sub()
                                For Each run As Action In mqueRuns.GetConsumingEnumerable()
                                    run()
                                Next
                            End Sub) With {.IsBackground = True}
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    ''' <summary>Starts the program again, keeping the settings and definition files as they are.</summary>
    Public Sub ContinueProgram(ParamArray steps() As Func(Of Boolean))
        Dim failure As Exception = Nothing
        Dim index As Integer = 0
        Dim done As New ManualResetEventSlim
        mqueRuns.Add(
            Sub()
                Dim busy As Boolean = False
                Dim deadline As Date = Now.AddSeconds(90)
                Dim tmr As New Windows.Forms.Timer With {.Interval = 150}
                Dim onError As ThreadExceptionEventHandler = Sub(sender, e)
                                                                 failure = e.Exception
                                                                 CloseAll()
                                                             End Sub
                AddHandler tmr.Tick,
                    Sub()
                        If busy Or index >= steps.Length Then Return
                        busy = True
                        Try
                            If steps(index)() Then index += 1
                            If Now > deadline Then Throw New TimeoutException("step " & index & " did not finish")
                        Catch ex As Exception
                            failure = ex
                            index = steps.Length
                            CloseAll()
                        End Try
                        busy = False
                    End Sub
                AddHandler Windows.Forms.Application.ThreadException, onError
                tmr.Start()
                Try
                    SK5010.ModSK5010_Main.Main()
                Catch ex As Exception
                    failure = ex
                End Try
                tmr.Dispose()
                RemoveHandler Windows.Forms.Application.ThreadException, onError
                done.Set()
            End Sub)
        If Not done.Wait(120000) Then Throw New TimeoutException("the program did not end")
        If failure IsNot Nothing Then Throw New Exception("step " & index & ": " & failure.Message, failure)
        If index < steps.Length Then Throw New Exception("the program ended before step " & index)
    End Sub

    ''' <summary>Closes every window but the host, the innermost first; the host then closes itself.</summary>
    Private Sub CloseAll()
        For Each frm As Form In Windows.Forms.Application.OpenForms.Cast(Of Form)().Reverse().ToList()
            If Not TypeOf frm Is SK5010.mFrmSK5010 Then frm.Close()
        Next
    End Sub

    ''' <summary>The open form of type T, or Nothing.</summary>
    Public Function Find(Of T As Form)() As T
        Return Windows.Forms.Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

    ''' <summary>The open message box, or Nothing.</summary>
    Public Function FindMessageBox() As Form
        Return Windows.Forms.Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
    End Function

    ''' <summary>The text a message box shows.</summary>
    Public Function MessageText(ByVal box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
    End Function

    ''' <summary>
    ''' Posts one key to the form as its KeyDown, written as in SendKeys: "{F12}", "+{F1}" for Shift+F1.
    ''' (Mono's SendKeys does not deliver function keys here.)
    ''' </summary>
    Public Sub Keys(ByVal frm As Form, ByVal strKeys As String)
        Dim keyData As Windows.Forms.Keys = CType([Enum].Parse(GetType(Windows.Forms.Keys), strKeys.Trim("+"c, "{"c, "}"c)), Windows.Forms.Keys)
        If strKeys.StartsWith("+") Then keyData = keyData Or Windows.Forms.Keys.Shift
        Dim onKeyDown As Reflection.MethodInfo = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        frm.BeginInvoke(Sub() onKeyDown.Invoke(frm, {New KeyEventArgs(keyData)}))
    End Sub

    ''' <summary>Mono's open save-file dialog, or Nothing.</summary>
    Public Function FindFileDialog() As Form
        Return Windows.Forms.Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.GetType().Name = "DialogForm")
    End Function

    ''' <summary>A step that answers the open save-file dialog with strFile, or cancels it when strFile is Nothing.</summary>
    Public Function SaveAs(ByVal strFile As String) As Func(Of Boolean)
        Return Function()
                   Dim dlg As Form = FindFileDialog()
                   If dlg Is Nothing OrElse Not dlg.Visible Then Return False
                   If strFile IsNot Nothing Then dlg.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("(*.")).Text = strFile
                   dlg.Controls.OfType(Of Button)().First(Function(b) b.Text = If(strFile Is Nothing, "Cancel", "Save")).PerformClick()
                   Return True
               End Function
    End Function

    ''' <summary>A step that waits for a shown form of type T and then does act with it.</summary>
    Public Function OnForm(Of T As Form)(ByVal act As Action(Of T)) As Func(Of Boolean)
        Dim seen As T = Nothing
        Return Function()
                   Dim frm As T = Find(Of T)()
                   If frm Is Nothing OrElse Not frm.Visible Then Return False
                   ' A window is given one tick to finish showing before it is used.
                   If frm IsNot seen Then
                       seen = frm
                       Return False
                   End If
                   act(frm)
                   Return True
               End Function
    End Function

End Module

''' <summary>The test database (named in the settings beside the tests) and its one shared data set.</summary>
Public Module Db

    Public Function Connection() As String
        Dim strXml As String = File.ReadAllText(Driver.SettingsFile, Text.Encoding.GetEncoding("Shift_JIS"))
        Return Text.RegularExpressions.Regex.Match(strXml, "<Xmlオラクル>(.*)</Xmlオラクル>").Groups(1).Value
    End Function

    Public Sub Exec(ByVal strSQL As String)
        Using cnn As New NpgsqlConnection(Connection())
            cnn.Open()
            Using cmd As New NpgsqlCommand(strSQL, cnn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Stores 1 本店, 2 駅前店, 3 郊外店; departments 10 婦人, 20 紳士, 30 子供; seasons 1 春, 2 夏.
    ''' Sales in November 2026 per (store, department, season): KOSU, DKEI, UKEI, URKEI, and one line
    ''' in October and one in December that the period leaves out. Stock movements up to and after
    ''' 2026/11/30 of KBN 1 (in, +) and KBN 11 (out, -), and one of KBN 41, a slot the stock query fetches
    ''' without a sign, which no figure counts.
    ''' </summary>
    Public Sub Seed()
        Exec("TRUNCATE SNAME, URTZM, ZAIKO_RIREKI;
INSERT INTO SNAME VALUES (1,1,1,'本店'),(1,1,2,'駅前店'),(1,1,3,'郊外店'),
 (1,6,10,'婦人'),(1,6,20,'紳士'),(1,6,30,'子供'),(1,19,1,'春'),(1,19,2,'夏');
INSERT INTO URTZM (HIZUKE, TENPO, BUMON, KISETU, KOSU, DKEI, UKEI, URKEI) VALUES
 (20261101,1,10,1, 2, 600,1000, 900),(20261115,1,10,2, 1, 300, 500, 500),(20261130,1,20,1, 3,1200,2000,1800),
 (20261105,2,10,1, 4,1200,2000,2000),(20261120,2,30,2, 2, 400, 800, 700),
 (20261110,3,20,2, 1, 500, 900, 800),(20261111,3,30,1, 5,1000,1500,1500),
 (20261031,1,10,1,10,9000,9000,9000),(20261201,2,20,1,10,9000,9000,9000);
INSERT INTO ZAIKO_RIREKI (HIZUKE, TENPO, BUMON, KISETU, KBN, KOSU, DKEI, UKEI, URKEI) VALUES
 (20261001,1,10,1, 1,10,3000,5000,5000),(20261120,1,10,1,11, 2, 600,1000,1000),(20261201,1,10,1, 1,50,9000,9000,9000),
 (20261002,1,20,1, 1, 6,2400,4000,4000),(20261003,2,10,2, 1, 8,2400,4000,4000),(20261004,2,30,2, 1, 4, 800,1600,1600),
 (20261125,2,30,2,11, 1, 200, 400, 400),(20261005,3,20,2, 1, 3,1500,2700,2700),(20261006,3,30,1, 1, 7,1400,2100,2100),
 (20261110,3,30,1,41, 5, 500, 900, 900)")
    End Sub

End Module
