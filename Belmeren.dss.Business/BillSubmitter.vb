' Loads the billing-period settings from s_seikyuu into properties: period begin and end, cutoff
' day, the two balance flags and the operation date. SetData fills them and returns True only when
' the query returns exactly one row; otherwise the properties keep their previous values.
Imports MySql.Data.MySqlClient
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common
Imports Belmeren.Database
Imports System.Text
Imports System.Reflection

Public NotInheritable Class BillSubmitter
#Region "Field"

#End Region

#Region "Constractor"
	Public Sub New()
	End Sub
#End Region

#Region "Get Property"
	Public Property BeginDate() As Nullable(Of DateTime) = Nothing
	Public Property CutoffDay() As Byte
	Public Property EndDate() As Nullable(Of DateTime) = Nothing
	Public Property HasBalance() As Byte
	Public Property IsRegist() As Boolean
	Public Property NoBalance() As Byte
	Public Property SubmitDate() As Nullable(Of DateTime) = Nothing
#End Region

#Region "Public Method"
	''' <summary>
	''' Assigning Nothing to the Byte properties sets them to 0; IsRegist is left unchanged.
	''' </summary>
	Public Sub Clear()
		BeginDate = Nothing
		EndDate = Nothing
		CutoffDay = Nothing
		HasBalance = Nothing
		NoBalance = Nothing
		SubmitDate = Nothing
	End Sub

	Public Function SetData() As Boolean
		Dim submiter As Boolean = False

		Dim builder As New StringBuilder()
		DbModule.SetMethodAndDatabaseName(builder, MethodInfo.GetCurrentMethod)
		builder.AppendLine("select ")
		builder.AppendLine("	period_begin_date, ")
		builder.AppendLine("	period_end_date, ")
		builder.AppendLine("	cutoff_day, ")
		builder.AppendLine("	balance_nothing_flg, ")
		builder.AppendLine("	balance_has_flg, ")
		builder.AppendLine("	operation_date ")
		builder.AppendLine("from s_seikyuu ")

		Dim table As DataTable = Nothing

		Using facade As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
			table = facade.GetDataTable(builder.ToString)
		End Using

		' If the table is Nothing, the comparison yields Nothing, which If treats as false.
		If table?.Rows.Count = 1 Then
			Dim row As DataRow = table?.Rows(0)
			BeginDate = row.ToDateTime("period_begin_date")
			EndDate = row.ToDateTime("period_end_date")
			CutoffDay = CByte(row("cutoff_day"))
			NoBalance = CByte(row("balance_nothing_flg"))
			HasBalance = CByte(row("balance_has_flg"))
			SubmitDate = row.ToDateTime("operation_date")
			submiter = True
		End If

		If table IsNot Nothing Then
			' Reset discards the table's rows and schema once the values are copied out.
			table.Reset()
		End If

		Return submiter
	End Function
#End Region
End Class
