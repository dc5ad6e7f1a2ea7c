' Reads every row of m_seikyuu_info and turns each into a Biller in a new ObservableCollection.
' COALESCE makes the query return 0 or '' instead of NULL, so no field receives DBNull text. The
' seal image is not loaded here; call SetSeal on a Biller when it is needed.
Imports System.Collections.ObjectModel
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Livet
Imports Belmeren.Database
Imports Belmeren.Tools.Utilities
Imports Belmeren.dss.Forms2

Public NotInheritable Class Billers
	Public Shared Function Create() As ObservableCollection(Of Biller)
		Dim list As New ObservableCollection(Of Biller)

		Dim sb = New StringBuilder

		DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodInfo.GetCurrentMethod)

		sb.AppendLine("select ")
		' A NULL prefecture_id becomes '' here before ToInt32 reads it.
		sb.AppendLine("	coalesce(id, 0) as id, ")
		sb.AppendLine("	coalesce(name, '') as name, ")
		sb.AppendLine("	coalesce(zip_code, '') as zip_code, ")
		sb.AppendLine("	coalesce(prefecture_id, '') as prefecture_id, ")
		sb.AppendLine("	coalesce(address2, '') as address2, ")
		sb.AppendLine("	coalesce(address3, '') as address3, ")
		sb.AppendLine("	coalesce(tel_no, '') as tel_no, ")
		sb.AppendLine("	coalesce(fax_no, '') as fax_no, ")
		sb.AppendLine("	coalesce(bank_account_area1, '') as bank_account, ")
		sb.AppendLine("	coalesce(information_area1, '') as information, ")
		sb.AppendLine("	coalesce(invoice_number, '') as invoice_number ")
		sb.AppendLine("from m_seikyuu_info; ")

		Dim table As DataTable = Nothing
		Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
			table = db.GetDataTable(sb.ToString())
		End Using

		For Each row As DataRow In table?.Rows
			' The constructor first applies the default prefecture, then the initializer replaces
			' PrefectureId with the stored one. Only the bank account, information and invoice
			' number are trimmed.
			Dim model = New Biller With {
				.Address = row("address2").ToString(),
				.BankAccount = row("bank_account").ToString().Trim(),
				.Fax = row("fax_no").ToString(),
				.Id = row.ToInt32("id"),
				.Information = row("information").ToString().Trim(),
				.InvoiceNumber = row("invoice_number").ToString().Trim(),
				.Name = row("name").ToString(),
				.PrefectureId = row.ToInt32("prefecture_id"),
				.SubAddress = row("address3").ToString(),
				.Telephone = row("tel_no").ToString(),
				.Zipcode = row("zip_code").ToString()
			}

			list.Add(model)
		Next
		' DataTable.Reset discards the rows and columns once they have been copied into the Biller
		' objects.
		table?.Reset()
		Return list
	End Function
End Class
