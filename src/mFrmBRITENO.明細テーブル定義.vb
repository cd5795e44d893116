Partial Public Class mFrmBRITENO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the schema of gdtbMain: two key columns, then ten Decimal columns for each of periods
    ''' 01 to 13, 132 columns in all. Every figure column defaults to 0, so a row added with only
    ''' its key set reads 0 in every figure instead of DBNull.
    ''' </summary>
    Private Sub subMainDataTable_Set()

        'データテーブル定義
        gdtbMain.Clear()

        'テーブルスキーマ構成（ DBのソートOrderBy句にも一致させる）
        Dim c(1) As DataColumn
        ' The two key columns are Int32, while every figure column below is Decimal.
        c(0) = gdtbMain.Columns.Add("TENPO", System.Type.GetType("System.Int32"))
        c(1) = gdtbMain.Columns.Add("BUMON", System.Type.GetType("System.Int32"))

        ' Because both key columns default to 0, a new row whose key is never assigned gets the
        ' key (0, 0). A second such row in the same table fails the primary key with
        ' ConstraintException when it is added.
        gdtbMain.Columns("TENPO").DefaultValue = 0
        gdtbMain.Columns("BUMON").DefaultValue = 0

        ' The composite key makes both columns non-nullable and rejects a second row with the same
        ' TENPO and BUMON pair. It must be set after both columns exist, since the array holds
        ' these column objects. Rows.Find on this table takes two values in the order of c: TENPO
        ' first, then BUMON.
        gdtbMain.PrimaryKey = c 'PrimaryKey設定
        ' From here each period adds the same ten columns in the same order: five U_ columns, then
        ' three S_, then two K_. A field's ordinal is 2 + (period - 1) * 10 + its place in that
        ' list, counting from 0. For example, U_YOSAN_03 is 2 + 20 + 0 = 22 and K_ZKYAKU_13 is 2 +
        ' 120 + 9 = 131. Anything that reads columns by position depends on this order.
        gdtbMain.Columns.Add("U_YOSAN_01", System.Type.GetType("System.Decimal"))
        ' DefaultValue is used only for rows created with NewRow. These columns still accept
        ' DBNull when it is assigned directly, so a value column can hold DBNull after a load even
        ' though new rows start at 0.
        gdtbMain.Columns("U_YOSAN_01").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_01", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_URKEI_01").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_01", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_DKEI_01").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_01", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZURKEI_01").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_01", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZDKEI_01").DefaultValue = 0
        gdtbMain.Columns.Add("S_YOSAN_01", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_YOSAN_01").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_01", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_DKEI_01").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_01", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_ZDKEI_01").DefaultValue = 0
        gdtbMain.Columns.Add("K_KYAKU_01", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_KYAKU_01").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_01", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_ZKYAKU_01").DefaultValue = 0
        ' Period 02 repeats period 01's ten names with only the suffix changed. The suffix stays
        ' two digits, since a name like U_YOSAN_2 would be a different column.
        gdtbMain.Columns.Add("U_YOSAN_02", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_YOSAN_02").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_02", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_URKEI_02").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_02", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_DKEI_02").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_02", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZURKEI_02").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_02", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZDKEI_02").DefaultValue = 0
        gdtbMain.Columns.Add("S_YOSAN_02", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_YOSAN_02").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_02", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_DKEI_02").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_02", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_ZDKEI_02").DefaultValue = 0
        gdtbMain.Columns.Add("K_KYAKU_02", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_KYAKU_02").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_02", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_ZKYAKU_02").DefaultValue = 0
        gdtbMain.Columns.Add("U_YOSAN_03", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_YOSAN_03").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_03", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_URKEI_03").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_03", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_DKEI_03").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_03", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZURKEI_03").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_03", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZDKEI_03").DefaultValue = 0
        gdtbMain.Columns.Add("S_YOSAN_03", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_YOSAN_03").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_03", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_DKEI_03").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_03", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_ZDKEI_03").DefaultValue = 0
        gdtbMain.Columns.Add("K_KYAKU_03", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_KYAKU_03").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_03", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_ZKYAKU_03").DefaultValue = 0
        gdtbMain.Columns.Add("U_YOSAN_04", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_YOSAN_04").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_04", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_URKEI_04").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_04", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_DKEI_04").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_04", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZURKEI_04").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_04", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZDKEI_04").DefaultValue = 0
        gdtbMain.Columns.Add("S_YOSAN_04", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_YOSAN_04").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_04", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_DKEI_04").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_04", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_ZDKEI_04").DefaultValue = 0
        gdtbMain.Columns.Add("K_KYAKU_04", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_KYAKU_04").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_04", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_ZKYAKU_04").DefaultValue = 0
        gdtbMain.Columns.Add("U_YOSAN_05", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_YOSAN_05").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_05", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_URKEI_05").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_05", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_DKEI_05").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_05", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZURKEI_05").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_05", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZDKEI_05").DefaultValue = 0
        gdtbMain.Columns.Add("S_YOSAN_05", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_YOSAN_05").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_05", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_DKEI_05").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_05", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_ZDKEI_05").DefaultValue = 0
        gdtbMain.Columns.Add("K_KYAKU_05", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_KYAKU_05").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_05", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_ZKYAKU_05").DefaultValue = 0
        gdtbMain.Columns.Add("U_YOSAN_06", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_YOSAN_06").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_06", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_URKEI_06").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_06", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_DKEI_06").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_06", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZURKEI_06").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_06", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZDKEI_06").DefaultValue = 0
        gdtbMain.Columns.Add("S_YOSAN_06", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_YOSAN_06").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_06", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_DKEI_06").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_06", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_ZDKEI_06").DefaultValue = 0
        gdtbMain.Columns.Add("K_KYAKU_06", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_KYAKU_06").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_06", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_ZKYAKU_06").DefaultValue = 0
        gdtbMain.Columns.Add("U_YOSAN_07", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_YOSAN_07").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_07", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_URKEI_07").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_07", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_DKEI_07").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_07", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZURKEI_07").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_07", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZDKEI_07").DefaultValue = 0
        gdtbMain.Columns.Add("S_YOSAN_07", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_YOSAN_07").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_07", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_DKEI_07").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_07", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_ZDKEI_07").DefaultValue = 0
        gdtbMain.Columns.Add("K_KYAKU_07", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_KYAKU_07").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_07", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_ZKYAKU_07").DefaultValue = 0
        gdtbMain.Columns.Add("U_YOSAN_08", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_YOSAN_08").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_08", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_URKEI_08").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_08", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_DKEI_08").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_08", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZURKEI_08").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_08", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZDKEI_08").DefaultValue = 0
        gdtbMain.Columns.Add("S_YOSAN_08", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_YOSAN_08").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_08", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_DKEI_08").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_08", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_ZDKEI_08").DefaultValue = 0
        gdtbMain.Columns.Add("K_KYAKU_08", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_KYAKU_08").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_08", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_ZKYAKU_08").DefaultValue = 0
        gdtbMain.Columns.Add("U_YOSAN_09", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_YOSAN_09").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_09", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_URKEI_09").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_09", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_DKEI_09").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_09", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZURKEI_09").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_09", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZDKEI_09").DefaultValue = 0
        gdtbMain.Columns.Add("S_YOSAN_09", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_YOSAN_09").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_09", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_DKEI_09").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_09", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_ZDKEI_09").DefaultValue = 0
        gdtbMain.Columns.Add("K_KYAKU_09", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_KYAKU_09").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_09", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_ZKYAKU_09").DefaultValue = 0
        gdtbMain.Columns.Add("U_YOSAN_10", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_YOSAN_10").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_10", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_URKEI_10").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_10", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_DKEI_10").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_10", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZURKEI_10").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_10", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZDKEI_10").DefaultValue = 0
        gdtbMain.Columns.Add("S_YOSAN_10", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_YOSAN_10").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_10", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_DKEI_10").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_10", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_ZDKEI_10").DefaultValue = 0
        gdtbMain.Columns.Add("K_KYAKU_10", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_KYAKU_10").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_10", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_ZKYAKU_10").DefaultValue = 0
        gdtbMain.Columns.Add("U_YOSAN_11", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_YOSAN_11").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_11", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_URKEI_11").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_11", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_DKEI_11").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_11", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZURKEI_11").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_11", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZDKEI_11").DefaultValue = 0
        gdtbMain.Columns.Add("S_YOSAN_11", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_YOSAN_11").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_11", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_DKEI_11").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_11", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_ZDKEI_11").DefaultValue = 0
        gdtbMain.Columns.Add("K_KYAKU_11", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_KYAKU_11").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_11", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_ZKYAKU_11").DefaultValue = 0
        gdtbMain.Columns.Add("U_YOSAN_12", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_YOSAN_12").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_12", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_URKEI_12").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_12", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_DKEI_12").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_12", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZURKEI_12").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_12", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZDKEI_12").DefaultValue = 0
        gdtbMain.Columns.Add("S_YOSAN_12", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_YOSAN_12").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_12", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_DKEI_12").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_12", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_ZDKEI_12").DefaultValue = 0
        gdtbMain.Columns.Add("K_KYAKU_12", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_KYAKU_12").DefaultValue = 0
        gdtbMain.Columns.Add("K_ZKYAKU_12", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_ZKYAKU_12").DefaultValue = 0
        ' Period 13 is the last, so the table holds thirteen periods, not twelve. A loop that
        ' fills every period has to run from 1 to 13.
        gdtbMain.Columns.Add("U_YOSAN_13", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_YOSAN_13").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI_13", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_URKEI_13").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI_13", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_DKEI_13").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZURKEI_13", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZURKEI_13").DefaultValue = 0
        gdtbMain.Columns.Add("U_ZDKEI_13", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("U_ZDKEI_13").DefaultValue = 0
        gdtbMain.Columns.Add("S_YOSAN_13", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_YOSAN_13").DefaultValue = 0
        gdtbMain.Columns.Add("S_DKEI_13", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_DKEI_13").DefaultValue = 0
        gdtbMain.Columns.Add("S_ZDKEI_13", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("S_ZDKEI_13").DefaultValue = 0
        gdtbMain.Columns.Add("K_KYAKU_13", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_KYAKU_13").DefaultValue = 0
        ' This is the last column, at ordinal 131. Columns.Count is 132 once the method returns.
        gdtbMain.Columns.Add("K_ZKYAKU_13", System.Type.GetType("System.Decimal"))
        gdtbMain.Columns("K_ZKYAKU_13").DefaultValue = 0
    End Sub

End Class
