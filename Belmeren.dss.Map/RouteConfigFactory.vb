' Builds RouteConfig values either from global settings or from the flag stored on one order row.
' The settings version reads each option from SystemInfo and then sets UseVICS. The order version
' queries route_config from d_denpyou by id and decodes it with the bit-flag constructor, so
' UseVICS stays False.
Imports System.Text
Imports Belmeren.dss.Forms2
Imports Belmeren.Database

Public NotInheritable Class RouteConfigFactory
	Private Sub New()
	End Sub

	Public Shared Function Create() As RouteConfig
		Dim calcPriority As CalculatePriority
		Dim useFerry As Boolean
		Dim startingPoint As StartingPoint
		Dim useTollway As Boolean
		calcPriority = CType(SystemInfo.Value("RouteConfigCalcMethod"), CalculatePriority)
		' A stored method of 0 counts as unset and defaults to Time.
		If calcPriority = 0 Then
			calcPriority = CalculatePriority.Time
		End If
		useFerry = CType(SystemInfo.Value("RouteConfigFerry"), Boolean)
		startingPoint = CType(SystemInfo.Value("RouteConfigStartingPoint"), StartingPoint)
		useTollway = CType(SystemInfo.Value("RouteConfigUseTollway"), Boolean)
		Create = New RouteConfig(calcPriority, useFerry, startingPoint, useTollway)
		Create.UseVICS = SystemInfo.UseVICS
	End Function

	Public Shared Function Create(ByVal orderId As Integer) As RouteConfig
		Dim sql As StringBuilder
		Dim bitFlag As Byte
		sql = New StringBuilder
		DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
		sql.AppendLine("select ")
		sql.AppendLine("   route_config ")
		sql.AppendLine("from ")
		sql.AppendLine("   d_denpyou ")
		sql.AppendLine("where ")
		sql.AppendLine("   id = @order_id; ")
		Using command As New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
			command.Parameters.AddWithValue("@order_id", orderId)
			Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				' The scalar is narrowed to Byte before decoding, and RouteConfig reads only its
				' low four bits.
				bitFlag = CType(db.ExecuteScalar(command), Byte)
			End Using
		End Using
		Create = New RouteConfig(bitFlag)
	End Function
End Class
