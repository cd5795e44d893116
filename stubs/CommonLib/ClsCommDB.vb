' 代替: メーカー共通ライブラリの共通DBオブジェクト
' 初期設定の読込・書戻し、DB接続（PostgreSQL）、システム日付、メッセージ取得、ファイル書出しを行う。
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
Imports Npgsql

'初期設定データ（INI\初期設定.xml、Shift_JIS）
Public Class Xml初期設定Data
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
    Public Xml下代表示 As String
    Public XmlTotalPage As String
End Class

Public Class ClsCommDB
    Public mstrPATH As String               'アプリケーションパス
    Public gintSYS_TYPE As Integer          '1:SYSTEMフォルダ優先
    Public mstrSYSTEM_DIR As String
    Public Xml初期設定 As New Xml初期設定Data
    Public mcnnMate As NpgsqlConnection

    Public mintSYSDATE As Integer           'yyyyMMdd
    Public mintSYSDATE_Time As Integer      'HHmmss
    Public mstrMsg_1 As String

    'ファイル書出し
    Public mstrCSV_Write_Title As String
    Public mstrCSV_Write_Path As String
    Public mstrCSV_Write_Name As String
    Public mstrCSV_Write_Filter As String
    Public mstrCSV_Write_Filter_Chk As String
    Public mstrCSV_Write_File_Name As String
    Public mintCSV_Write_Status As Integer  '0:正常 1:キャンセル 2:エラー

    Private mstrIni_File As String
    Private Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    Private serializer As New XmlSerializer(GetType(Xml初期設定Data))

    '共通開始（初期設定読込）
    Public Function pfc共通開始(ByVal frm As Form) As Boolean
        mstrIni_File = mstrPATH & "\INI\初期設定.xml"
        Try
            Using sr As New StreamReader(mstrIni_File, Shift_JIS)
                Xml初期設定 = CType(serializer.Deserialize(sr), Xml初期設定Data)
            End Using
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    '共通終了（初期設定書戻し）
    Public Sub psb共通終了()
        Using sw As New StreamWriter(mstrIni_File, False, Shift_JIS)
            serializer.Serialize(sw, Xml初期設定)
        End Using
    End Sub

    'DB接続
    Public Function pfcDBOpen() As Boolean
        Try
            mcnnMate = New NpgsqlConnection(Xml初期設定.Xmlオラクル)
            mcnnMate.Open()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    'システム日付取得
    Public Sub pfcGetSysdate()
        Using cmd As New NpgsqlCommand("SELECT to_char(now(), 'YYYYMMDD'), to_char(now(), 'HH24MISS')", mcnnMate)
            Using dr As NpgsqlDataReader = cmd.ExecuteReader()
                dr.Read()
                mintSYSDATE = CInt(dr.GetString(0))
                mintSYSDATE_Time = CInt(dr.GetString(1))
            End Using
        End Using
    End Sub

    'メッセージ取得（intNo1 の文言を mstrMsg_1 へ）
    Public Function FncGET_MSG(ByVal intNo1 As Integer, ByVal intNo2 As Integer) As Boolean
        Using cmd As New NpgsqlCommand("SELECT msg_1 FROM msg WHERE msg_no = @no", mcnnMate)
            cmd.Parameters.AddWithValue("no", intNo1)
            Dim obj As Object = cmd.ExecuteScalar()
            If obj Is Nothing OrElse IsDBNull(obj) Then Return False
            mstrMsg_1 = CStr(obj)
        End Using
        Return True
    End Function

    'ファイル書出し（保存ダイアログ、空ファイル作成）
    Public Sub pfcCSV_Write_Main()
        mstrCSV_Write_File_Name = ""
        Try
            Using dlg As New SaveFileDialog
                With dlg
                    .Title = mstrCSV_Write_Title
                    If Len(mstrCSV_Write_Path) > 0 AndAlso Directory.Exists(mstrCSV_Write_Path) Then .InitialDirectory = mstrCSV_Write_Path
                    .FileName = mstrCSV_Write_Name
                    .Filter = mstrCSV_Write_Filter
                    .OverwritePrompt = False
                    If .ShowDialog() <> DialogResult.OK Then
                        mintCSV_Write_Status = 1
                        Exit Sub
                    End If
                    mstrCSV_Write_File_Name = .FileName
                End With
            End Using
            If Not mstrCSV_Write_File_Name.EndsWith(mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) Then
                mstrCSV_Write_File_Name = mstrCSV_Write_File_Name & mstrCSV_Write_Filter_Chk
            End If
            File.WriteAllText(mstrCSV_Write_File_Name, "", Shift_JIS)
            mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
            mintCSV_Write_Status = 0
        Catch ex As Exception
            mintCSV_Write_Status = 2
        End Try
    End Sub

    'ファイル書出し（１行追記）
    Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnCrLf As Boolean, ByVal strData As String) As Boolean
        Try
            File.AppendAllText(mstrCSV_Write_File_Name, strData & If(blnCrLf, vbCrLf, ""), Shift_JIS)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
End Class
