' Decides whether every non-empty address in a list starts with one of the ward names stored in
' the item table under id 2. GetCities reads those names through MySqlFacade, sorted by sub_id. On
' a database error it shows a dialog and returns an empty list. Validate caches a non-empty result
' in _Cities and checks each address against it.
Imports Belmeren.Database

Public MustInherit Class In23CityValidator
	Private Shared _Cities As IEnumerable

	''' <summary>
	''' 23区一覧取得
	''' </summary>
	Private Shared Function GetCities() As List(Of String)
		Dim cities As New List(Of String)()
		Dim sql As New System.Text.StringBuilder
		DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())

		sql.AppendLine("select ")
		sql.AppendLine("    coalesce(sub_id, -1) as sub_id, ")
		sql.AppendLine("    coalesce(value, '') as value ")
		sql.AppendLine("from item ")
		sql.AppendLine("where id =2 ")
		sql.AppendLine("order by sub_id;")

		Dim Tbl As DataTable = Nothing
		Try
			Using mysql As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				Tbl = mysql.GetDataTable(sql.ToString())
			End Using
		Catch ex As Exception
			Using owner As New Form() With {.TopMost = True}
				MessageBox.Show(owner,
				 String.Format("データベースエラーが発生したため登録に失敗しました。{0}{1}", vbCrLf, ex.Message),
								"belmeren.dss.Map.MapControl.GetCities",
				 MessageBoxButtons.OK,
				 MessageBoxIcon.Error)
			End Using
		End Try

		If Tbl IsNot Nothing Then
			For Each row As DataRow In Tbl.Rows
				cities.Add(row("value").ToString)
			Next
		End If

		If Tbl IsNot Nothing Then
			Tbl.Reset()
		End If

		Return cities
	End Function

	Public Shared Overloads Function Validate(addressList As IList(Of String)) As Boolean
		If addressList Is Nothing Then Throw New ArgumentNullException("addressList", "パラメーターにヌルの参照が渡されました。")

		' False is also the answer for a list with no non-empty addresses, because the loop then
		' never runs.
		Dim result As Boolean = False

		' The ward list is read from the database once and then kept for every later call. If
		' that read yields no wards, nothing is kept and the next call reads again.
		Dim cityList As IEnumerable = _Cities
		If cityList Is Nothing Then
			Dim loaded As List(Of String) = GetCities()
			If loaded.Count > 0 Then _Cities = loaded
			cityList = loaded
		End If

		'住所リストをひと組ずつ処理する
		Dim addresses = From add In addressList Where add <> ""
		For Each tempAddress In addresses
			result = False
			'東京23区か調査
			For Each city As String In cityList
				'アドレスが東京23区を含んでいる場合
				If tempAddress.IndexOf(city, 0) = 0 Then
					result = True
				End If
			Next
			'アドレスが1つしかない場合,または2つ目のアドレスだけ入っている場合,全てのアドレスは東京23区の
			'判定ができないのでFalseを返す
			If result = False Then
				Exit For
			End If
		Next

		Return result
	End Function
End Class
