' Merges aggregated rows from gFrm集計明細's output table into gdtbMain, which is keyed by store code
' and department code. Each source row's figures are first copied into the shared gItemData. A
' matching gdtbMain row is then updated, or a new row is inserted when none exists. This happens
' per store when gblnItemTenpo is set, and also under store code 99999 when gblnAllTenpo is set. A
' CSV-writing helper reports failure through a message lookup.
Partial Public Class mFrmBRITENO
	Inherits System.Windows.Forms.Form

#Region "ローカル関数＆サブルーチン"
	''' <summary>
	''' Returns False when pfcCSV_Write_Item fails; the message box appears only if FncGET_MSG(20,
	''' 20) succeeds.
	''' </summary>
	Private Function FncCSV_Write(ByVal strData As String) As Boolean
		Dim blnRtn As Boolean = True

		If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = False Then
			With gobjCommDB
				If .FncGET_MSG(20, 20) = True Then
					MsgBox(.mstrMsg_1)
				End If
			End With
			blnRtn = False
		End If

		FncCSV_Write = blnRtn

	End Function

	Private Sub subdtbData_To_dtbMain_Syori(ByVal intType As Integer, ByVal intMonth As Integer)
		Dim intLoop As Integer
		Dim intLoopMax As Integer
		With gFrm集計明細
			'--テーブル内のレコードを処理
			Select Case intType
				' Types 1 and 2 go to the regular handler, and 21 and 22 to the 棚卸ロス handler; any
				' other type processes nothing.
				Case 1, 2
					intLoopMax = .gudtOutTable_1.Rows.Count
					If intLoopMax > 0 Then
						For intLoop = 0 To intLoopMax - 1	'テーブル内のレコードを処理
							Call subRowData_Syori(intType, intMonth, .gudtOutTable_1.Rows.Item(intLoop))    '一行づつ処理
						Next
					End If

				Case 21, 22
					intLoopMax = .gudtOutTable_1.Rows.Count
					If intLoopMax > 0 Then
						For intLoop = 0 To intLoopMax - 1	'テーブル内のレコードを処理
							Call subRowData_Syori_棚卸ロス(intType, intMonth, .gudtOutTable_1.Rows.Item(intLoop))    '一行づつ処理
						Next
					End If
			End Select
		End With
	End Sub

	Private Sub subRowData_Syori(ByVal intType As Integer, ByVal intMonth As Integer, ByVal dROW As System.Data.DataRow)
		Dim dataKey(1) As Object

		'-------------------------MAIN情報項目データの取得
		gItemData.intTenpo = dROW("GTENPO")                  '店部門コード
		gItemData.intBumon = dROW("GBUMON")                  '課コード
		gItemData.decUYosan = dROW("YOS_B_URKEI")            '売上予算
		gItemData.decUrkei = dROW("URIALL_URKEI")            '売上累計
		gItemData.decUDkei = dROW("URIALL_DKEI")             '売上単計
		gItemData.decSYosan = dROW("YOS_B_DKEI")             '仕入予算
		' With 移動反映 on, transfers are folded in, e.g. SIRALL 1000 + IDO_O 50 + IDO_I 20 + BFUR 0 +
		' 0 gives 1070.
		If gintIni移動反映 = 0 Then
			gItemData.decSDkei = dROW("SIRALL_DKEI")             '仕入単計
		Else
			gItemData.decSDkei = CDec(dROW("SIRALL_DKEI")) + CDec(dROW("IDO_O_DKEI")) + CDec(dROW("IDO_I_DKEI")) + CDec(dROW("BFUR_O_DKEI")) + CDec(dROW("BFUR_I_DKEI"))     '仕入単計
		End If
		gItemData.decKYAKU = dROW("KYAKU_KSUU")              '客数

		Dim dROWFind As System.Data.DataRow
		'MAINテーブルにレコードを追加する
		If gblnItemTenpo = True Then
			' Rows.Find needs gdtbMain's primary key to be the two columns (TENPO, BUMON) in this
			' order.
			dataKey(0) = gItemData.intTenpo
			dataKey(1) = gItemData.intBumon
			dROWFind = gdtbMain.Rows.Find(dataKey)
			If dROWFind Is Nothing = True Then
				Call subMain_Insert(intType, intMonth)
			Else
				Call subMain_Update(intType, intMonth, dROWFind)
			End If
		End If
		'MAINテーブルにレコードを追加する
		If gblnAllTenpo = True Then
			' Overwrites the shared store code, so the total pass reuses the same figures under
			' key 99999.
			gItemData.intTenpo = 99999
			dataKey(0) = gItemData.intTenpo
			dataKey(1) = gItemData.intBumon
			dROWFind = gdtbMain.Rows.Find(dataKey)
			If dROWFind Is Nothing = True Then
				Call subMain_Insert(intType, intMonth)
			Else
				Call subMain_Update(intType, intMonth, dROWFind)
			End If
		End If
	End Sub

	''' <summary>
	''' MAINテーブルのレコードを作成
	''' </summary>
	''' <remarks></remarks>
	Private Sub subMain_Insert(ByVal intType As Integer, ByVal intMonth As Integer)
		Dim dROW As System.Data.DataRow

		'レコードの作成
		dROW = gdtbMain.NewRow()

		'レコードに初期値を設定する
		dROW("TENPO") = gItemData.intTenpo				'店部門コード
		dROW("BUMON") = gItemData.intBumon				'課コード

		'レコードに項目データを設定する
		Call subMain_Update(intType, intMonth, dROW)

		'データテーブルに行を追加する
		gdtbMain.Rows.Add(dROW)
	End Sub

#End Region

End Class
