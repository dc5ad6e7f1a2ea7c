' Computes the monthly-closing amounts for an order and writes them back to its voucher in one
' batch. Calculate derives the subtotal as the monthly amount minus the customer discount (10000
' and 1000 give 9000), then the tax at the rate in effect on the given date, then the total.
' Update only copies these order fields into parameters, so Calculate must run first or stale
' values are stored. Update changes the voucher header and its charge rows together, and each
' charge row is picked by ryoukin_kubun_id.
Imports System.Text
Imports Belmeren.dss.Forms2
Imports Belmeren.dss.Business
Imports Belmeren.Database
Imports MySql.Data.MySqlClient

''' <summary>
''' 注文の月極計算作業を提供します。
''' </summary>
Public NotInheritable Class ClosingOrder
	''' <summary>
	''' 注文を計算します。
	''' </summary>
	Public Shared Sub Calculate(order As OrderRow, [date] As Date)
		'// 売上小計
		order.売上小計 = order.常駐便月極金額 - order.顧客値引

		'// 税率を調べる
		Dim taxInfo = Tax.Create([date])

		'// 消費税
		order.消費税 = Tax.Calculate(order.売上小計, taxInfo.Rate)

		'// 合計
		order.合計 = order.売上小計 + order.消費税
	End Sub


	''' <summary>
	''' 注文を更新します。
	''' </summary>
	Public Shared Sub Update(order As OrderRow, operatorId As Integer)
		'// 更新に使うSQLコマンドを構築する
		Dim cmdtext = New StringBuilder()
		' The timestamp comes from the database server's now(), not from the client clock.
		cmdtext.AppendLine("-- 伝票の更新 ")
		cmdtext.AppendLine("update d_denpyou ")
		cmdtext.AppendLine(vbTab & "set  ")
		cmdtext.AppendLine(vbTab & vbTab & "account_date = @account_date, ")
		cmdtext.AppendLine(vbTab & vbTab & "update_date = now(), ")
		cmdtext.AppendLine(vbTab & vbTab & "update_operator_id = @update_operator_id ")
		cmdtext.AppendLine(vbTab & "where id = @denpyou_id; ")
		cmdtext.AppendLine()

		' An update that matches no row for this voucher and kind writes nothing and raises no
		' error.
		cmdtext.AppendLine("-- 月極金額の更新 ")
		cmdtext.AppendLine("update d_denpyou_ryoukin ")
		cmdtext.AppendLine(vbTab & "set price = @month_price ")
		cmdtext.AppendLine("where  ")
		cmdtext.AppendLine(vbTab & "denpyou_id = @denpyou_id ")
		cmdtext.AppendLine(vbTab & "and ryoukin_kubun_id = 18; ")
		cmdtext.AppendLine()

		cmdtext.AppendLine("-- 消費税の更新 ")
		cmdtext.AppendLine("update d_denpyou_ryoukin ")
		cmdtext.AppendLine(vbTab & "set price = @tax_price ")
		cmdtext.AppendLine("where  ")
		cmdtext.AppendLine(vbTab & "denpyou_id = @denpyou_id ")
		cmdtext.AppendLine(vbTab & "and ryoukin_kubun_id = 41; ")
		cmdtext.AppendLine()

		' Deleting before inserting leaves exactly one discount row, whether or not one existed
		' before.
		cmdtext.AppendLine("-- 顧客値引の更新 ")
		cmdtext.AppendLine("delete from d_denpyou_ryoukin ")
		cmdtext.AppendLine("where ")
		cmdtext.AppendLine(vbTab & "denpyou_id = @denpyou_id ")
		cmdtext.AppendLine(vbTab & "and ryoukin_kubun_id = 40; ")
		cmdtext.AppendLine()

		' A zero discount still inserts a row, with price 0.
		cmdtext.AppendLine("insert into d_denpyou_ryoukin ")
		cmdtext.AppendLine(vbTab & "(denpyou_id, ryoukin_kubun_id, price) ")
		cmdtext.AppendLine("values ")
		cmdtext.AppendLine(vbTab & "(@denpyou_id, 40, @discount_price); ")
		cmdtext.AppendLine()

		cmdtext.AppendLine("-- 売上の更新 ")
		cmdtext.AppendLine("update d_denpyou_ryoukin ")
		cmdtext.AppendLine(vbTab & "set price = @sales_price ")
		cmdtext.AppendLine("where  ")
		cmdtext.AppendLine(vbTab & "denpyou_id = @denpyou_id ")
		cmdtext.AppendLine(vbTab & "and ryoukin_kubun_id = 19; ")
		cmdtext.AppendLine()

		cmdtext.AppendLine("-- 合計の更新 ")
		cmdtext.AppendLine("update d_denpyou_ryoukin ")
		cmdtext.AppendLine(vbTab & "set price = @total_price ")
		cmdtext.AppendLine("where  ")
		cmdtext.AppendLine(vbTab & "denpyou_id = @denpyou_id ")
		cmdtext.AppendLine(vbTab & "and ryoukin_kubun_id = 49; ")

		Using cmd = New MySqlCommand(cmdtext.ToString())
			'// パラメータを設定する
			cmd.Parameters.AddWithValue("@denpyou_id", order.伝票ID)
			' The voucher's account date is taken from 請求基準日.
			cmd.Parameters.AddWithValue("@account_date", order.請求基準日)
			cmd.Parameters.AddWithValue("@update_operator_id", operatorId)
			cmd.Parameters.AddWithValue("@month_price", order.常駐便月極金額)  ' 月極金額
			cmd.Parameters.AddWithValue("@sales_price", order.売上小計)  ' 売上
			cmd.Parameters.AddWithValue("@tax_price", order.消費税)  ' 消費税
			cmd.Parameters.AddWithValue("@discount_price", order.顧客値引)  ' 顧客値引
			cmd.Parameters.AddWithValue("@total_price", order.合計)  ' 合計

			'// 実行する
			Using m = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				' On any exception Rollback runs, and the bare Throw rethrows the original
				' exception unchanged.
				Try
					m.ExecuteNonQuery(cmd)
					m.Commit()
				Catch e As Exception
					m.Rollback()
					Throw
				End Try
			End Using
		End Using
	End Sub
End Class
