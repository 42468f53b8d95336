' Stand-in for the maker's shared common class behind gobjCommDB: the settings file INI\初期設定.xml
' beside the program, the database connection, the system date, the message master and the
' CSV/PDF file choice and writing.
Imports System.IO
Imports System.Data.OracleClient
Imports System.Xml.Serialization

Public Class clsCommDB

    ''' <summary>The settings file, one element per setting, read by pfc共通開始 and written by psb共通終了.</summary>
    Public Structure Xml初期設定Data
        Public Xml会社 As String
        Public Xml店舗 As String
        Public Xml名称 As String
        Public Xml端末 As String
        Public Xml端末名称 As String
        Public Xml担当者 As String
        Public Xml複数起動 As String
        Public Xmlオラクル As String
        Public XmlCSV_READ_PATH As String
        Public XmlCSV_READ_PATHLast As String
        Public XmlCSV_READ_Last As String
        Public XmlCSV_WRITE_PATH As String
        Public XmlCSV_WRITE_PATHLast As String
        Public XmlCSV_WRITE_Last As String
        Public XmlEXCEL_PATH As String
        Public XmlPDF_PATH As String
        Public XmlLOG_PATH As String
        Public XmlLOG As String
        Public Xml端末Level As String
        Public Xml担当Level As String
        Public XmlメンテMode As String
        Public Xml実行チェック As String
        Public XmlSuperPassWord As String
        Public XmlPrintNo As String
        Public Xml検索 As String
        Public Xml処理店舗 As String
        Public Xmlプリンター As String
        Public Xml週開始曜日 As String
    End Structure

    Private Const C_初期設定_File As String = "\INI\初期設定.xml"
    Private ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Private ReadOnly serializer As New XmlSerializer(GetType(Xml初期設定Data))

    Public Xml初期設定 As Xml初期設定Data
    Public mstrPATH As String
    Public mcnnMate As OracleConnection
    Public mintSYSDATE As Integer
    Public mintSYSDATE_Time As Integer
    Public mstrMsg_1 As String
    Public gintSYS_TYPE As Integer = 0
    Public gstrUSER_ID As String = Environment.UserName
    Public mintPrintSEQ_999 As Integer

    Public mstrCSV_Write_Title As String
    Public mstrCSV_Write_Path As String
    Public mstrCSV_Write_Name As String
    Public mstrCSV_Write_Filter As String
    Public mstrCSV_Write_Filter_Chk As String
    Public mstrCSV_Write_File_Name As String
    Public mintCSV_Write_Status As Integer

    ''' <summary>Reads the settings file; False when it is missing or cannot be read.</summary>
    Public Function pfc共通開始() As Boolean
        Try
            Using sr As New StreamReader(mstrPATH & C_初期設定_File, Shift_JIS)
                Xml初期設定 = CType(serializer.Deserialize(sr), Xml初期設定Data)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Writes the settings back to the file.</summary>
    Public Sub psb共通終了()
        Using sw As New StreamWriter(mstrPATH & C_初期設定_File, False, Shift_JIS)
            serializer.Serialize(sw, Xml初期設定)
        End Using
    End Sub

    ''' <summary>Opens mcnnMate with the connection string of the setting Xmlオラクル.</summary>
    Public Function pfcDBOpen() As Boolean
        Try
            mcnnMate = New OracleConnection With {.ConnectionString = Xml初期設定.Xmlオラクル}
            mcnnMate.Open()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>The database's date as yyyymmdd and time as hhmmss.</summary>
    Public Sub pfcGetSysdate()
        Dim cmd As New OracleCommand("SELECT to_char(now(), 'YYYYMMDDHH24MISS')", mcnnMate)
        Dim strNow As String = CStr(cmd.ExecuteScalar())
        mintSYSDATE = CInt(strNow.Substring(0, 8))
        mintSYSDATE_Time = CInt(strNow.Substring(8))
    End Sub

    ''' <summary>Puts the text of message intNo into mstrMsg_1; False when the master lacks it.</summary>
    Public Function FncGET_MSG(ByVal intNo As Integer, ByVal intNo2 As Integer) As Boolean
        Dim cmd As New OracleCommand("SELECT MSG FROM MSGMF WHERE NO = :NO", mcnnMate)
        cmd.Parameters.AddWithValue("NO", intNo)
        Dim objMsg As Object = cmd.ExecuteScalar()
        If objMsg Is Nothing Then Return False
        mstrMsg_1 = CStr(objMsg)
        Return True
    End Function

    ''' <summary>
    ''' Asks for a file to write: status 0 chosen, 1 cancelled, 2 an extension other than
    ''' mstrCSV_Write_Filter_Chk, 9 an error. A chosen file also sets mstrCSV_Write_Path to its folder.
    ''' </summary>
    Public Sub pfcCSV_Write_Main()
        Try
            Using dlg As New SaveFileDialog With {.Title = mstrCSV_Write_Title, .InitialDirectory = mstrCSV_Write_Path,
                                                  .FileName = mstrCSV_Write_Name, .Filter = mstrCSV_Write_Filter}
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = 1
                    Return
                End If
                mstrCSV_Write_File_Name = dlg.FileName
                mstrCSV_Write_Path = Path.GetDirectoryName(dlg.FileName)
                If String.Compare(Path.GetExtension(dlg.FileName), mstrCSV_Write_Filter_Chk, True) <> 0 Then
                    mintCSV_Write_Status = 2
                    Return
                End If
                mintCSV_Write_Status = 0
            End Using
        Catch ex As Exception
            mintCSV_Write_Status = 9
        End Try
    End Sub

    ''' <summary>Writes one line to mstrCSV_Write_File_Name in Shift_JIS; False when the write fails.</summary>
    Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
        Try
            Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                sw.Write(strData & vbCrLf)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
