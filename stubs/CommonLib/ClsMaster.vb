' 代替: メーカー共通ライブラリのマスタークラス（システム・その他名・部門・店舗・担当・商品・営業）
' 呼出し元が使う項目だけを持ち、PostgreSQL のマスターを読む。
Imports Npgsql

'マスター共通（接続と共通DBオブジェクト）
Public Class ClsMaster
    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As ClsCommDB
End Class

Public Class ClsTenpo
    Inherits ClsMaster
End Class

Public Class ClsTanto
    Inherits ClsMaster
End Class

Public Class ClsSyohn
    Inherits ClsMaster
End Class

Public Class ClsEigyo
    Inherits ClsMaster
End Class

'システムマスター
Public Class ClsSystm
    Inherits ClsMaster

    Public Structure SYSTMData
        Public mintKAISYA As Integer
        Public mintHAJIME As Integer    '期首月
        Public mintSIME As Integer      '締日（31:月末）
    End Structure
    Public mudtSYSTM(0) As SYSTMData

    Public Sub subシステム_Clear_All()
        ReDim mudtSYSTM(0)
    End Sub

    Public Function fncシステム_get() As Boolean
        Using cmd As New NpgsqlCommand("SELECT hajime, sime FROM systm WHERE kaisya = @kaisya", mcnnMate)
            cmd.Parameters.AddWithValue("kaisya", mudtSYSTM(0).mintKAISYA)
            Using dr As NpgsqlDataReader = cmd.ExecuteReader()
                If Not dr.Read() Then Return False
                mudtSYSTM(0).mintHAJIME = CInt(dr("hajime"))
                mudtSYSTM(0).mintSIME = CInt(dr("sime"))
            End Using
        End Using
        Return True
    End Function
End Class

'その他名マスター
Public Class ClsSname
    Inherits ClsMaster

    Public Structure SNAMEData
        Public mintKAISYA As Integer
        Public mintMAIN As Integer
        Public mlngSUB As Long
        Public mdecVALUE1 As Decimal
    End Structure
    Public mudtSNAME(0) As SNAMEData

    Public Function fncその他名_get() As Boolean
        Using cmd As New NpgsqlCommand("SELECT value1 FROM sname WHERE kaisya = @kaisya AND main = @main AND sub = @sub", mcnnMate)
            cmd.Parameters.AddWithValue("kaisya", mudtSNAME(0).mintKAISYA)
            cmd.Parameters.AddWithValue("main", mudtSNAME(0).mintMAIN)
            cmd.Parameters.AddWithValue("sub", mudtSNAME(0).mlngSUB)
            Dim obj As Object = cmd.ExecuteScalar()
            If obj Is Nothing OrElse IsDBNull(obj) Then Return False
            mudtSNAME(0).mdecVALUE1 = CDec(obj)
        End Using
        Return True
    End Function
End Class

'部門マスター
Public Class ClsBumon
    Inherits ClsMaster

    Public mintKaisya As Integer

    '店舗範囲×全部門の行（TENPO, BUMON）を作る。全店舗は 99999
    Public Function FncBUMON_DataTable_Get(ByVal dtb As DataTable, ByVal blnItemTenpo As Boolean, ByVal blnAllTenpo As Boolean,
                                           ByVal intTenpoFrom As Integer, ByVal intTenpoTo As Integer) As Boolean
        Return FncBUMON_DataTable_Get_A(dtb, blnItemTenpo, blnAllTenpo, intTenpoFrom, intTenpoTo, 0, Integer.MaxValue)
    End Function

    '部門範囲も指定する
    Public Function FncBUMON_DataTable_Get_A(ByVal dtb As DataTable, ByVal blnItemTenpo As Boolean, ByVal blnAllTenpo As Boolean,
                                             ByVal intTenpoFrom As Integer, ByVal intTenpoTo As Integer,
                                             ByVal intBumonFrom As Integer, ByVal intBumonTo As Integer) As Boolean
        Dim lstTenpo As New List(Of Integer)
        Dim lstBumon As New List(Of Integer)

        If dtb.Columns.Count = 0 Then
            dtb.Columns.Add("TENPO", GetType(Integer))
            dtb.Columns.Add("BUMON", GetType(Integer))
        End If

        Call subコード一覧("SELECT tenpo FROM tenpo WHERE kaisya = @kaisya AND tenpo BETWEEN @from AND @to ORDER BY tenpo", intTenpoFrom, intTenpoTo, lstTenpo)
        Call subコード一覧("SELECT bumon FROM bumon WHERE kaisya = @kaisya AND bumon BETWEEN @from AND @to ORDER BY bumon", intBumonFrom, intBumonTo, lstBumon)

        If blnItemTenpo Then
            For Each intTenpo As Integer In lstTenpo
                For Each intBumon As Integer In lstBumon
                    dtb.Rows.Add(intTenpo, intBumon)
                Next
            Next
        End If
        If blnAllTenpo Then
            For Each intBumon As Integer In lstBumon
                dtb.Rows.Add(99999, intBumon)
            Next
        End If
        Return True
    End Function

    '会社・範囲で絞ったコードの一覧
    Private Sub subコード一覧(ByVal strSQL As String, ByVal intFrom As Integer, ByVal intTo As Integer, ByVal lst As List(Of Integer))
        Using cmd As New NpgsqlCommand(strSQL, mcnnMate)
            cmd.Parameters.AddWithValue("kaisya", mintKaisya)
            cmd.Parameters.AddWithValue("from", intFrom)
            cmd.Parameters.AddWithValue("to", intTo)
            Using dr As NpgsqlDataReader = cmd.ExecuteReader()
                While dr.Read()
                    lst.Add(CInt(dr(0)))
                End While
            End Using
        End Using
    End Sub
End Class
