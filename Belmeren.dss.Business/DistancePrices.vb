' Reads and writes the distance-based price rows of a pattern in the m_distance_price table.
' Create loads the rows ordered by distance and reports through a ByRef flag whether any were
' found. When none exist, it returns a default table so the caller still gets rows to edit. Insert
' deletes the pattern's rows and writes the whole collection under a single commit, while Update
' rewrites price and step_unit row by row. Create and Delete each have one overload that opens its
' own MySqlFacade and one that uses a facade supplied by the caller.
Imports System.Collections.ObjectModel
Imports System.Windows.Input
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.Database.MySqlClient

Public NotInheritable Class DistancePrices
	Inherits Livet.NotificationObject

	''' <summary>
	''' HasData and PatternInfo are notifying instance properties; none of the Shared methods below
	''' read or set them.
	''' </summary>
	Private _HasData As Boolean

	Public Property HasData() As Boolean
		Get
			Return _HasData
		End Get
		Set(value As Boolean)
			If _HasData <> value Then
				_HasData = value
				RaisePropertyChanged("HasData")
			End If
		End Set
	End Property


	Private _PatternInfo As PatternInfo

	Public Property PatternInfo() As PatternInfo
		Get
			Return _PatternInfo
		End Get
		Set(value As PatternInfo)
			If Not Object.Equals(_PatternInfo, value) Then
				_PatternInfo = value
				RaisePropertyChanged("PatternInfo")
			End If
		End Set
	End Property

	''' <summary>
	''' Opens a connection just for this query and disposes it before the collection is returned.
	''' </summary>
	Public Shared Function Create(patternId As Integer, ByRef hasData As Boolean) As ObservableCollection(Of DistancePrice)
		Dim prices As New ObservableCollection(Of DistancePrice)
		Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
			prices = Create(patternId, hasData, db)
		End Using
		Return prices
	End Function

	''' <summary>
	''' hasData is set from the result before any row is read: true when at least one row matches
	''' patternId. Rows are sorted by distance, so the collection follows stored distance order.
	''' </summary>
	Public Shared Function Create(patternId As Integer, ByRef hasData As Boolean, db As MySqlFacade) As ObservableCollection(Of DistancePrice)
		Dim prices As New ObservableCollection(Of DistancePrice)

		Dim sql As New Text.StringBuilder
		sql.AppendLine("select ")
		sql.AppendLine("	mdp.distance, ")
		sql.AppendLine("	mdp.is_step, ")
		sql.AppendLine("	mdp.price, ")
		sql.AppendLine("   mdp.step_unit ")
		sql.AppendLine("from ")
		sql.AppendLine("	m_distance_price mdp ")
		sql.AppendLine("where mdp.pattern_id = @pattern_id ")
		sql.AppendLine("order by mdp.distance ")

		Dim dt As DataTable = Nothing
		Using cmd As MySqlCommand = New MySqlCommand(sql.ToString)
			cmd.Parameters.AddWithValue("@pattern_id", patternId)
			dt = db.GetDataTable(cmd)
		End Using

		Try
			hasData = dt.Rows.Count > 0
			If hasData Then
				For Each row As DataRow In dt.Rows
					prices.Add(New DistancePrice With {
					.Distance = row.Item("distance"),
					.IsStep = row.Item("is_step"),
					.Price = row.Item("price"),
					.StepUnit = row.Item("step_unit")
				})
				Next

			Else
				' With no stored rows, indexes 0 to 100 give 101 entries with distances 1 to 101,
				' price 0 and step unit 1. Only the last entry, distance 101, is marked as a step.
				For index = 0 To 100
					prices.Add(New DistancePrice With {
					 .Distance = index + 1,
					 .IsStep = (index = 100),
					 .Price = 0,
					 .StepUnit = 1
				 })
				Next
			End If
		Finally
			' Reset discards the DataTable's rows and columns once the prices have been copied
			' out, whether or not the loop completed.
			dt.Reset()
		End Try


		Return prices
	End Function

	Public Shared Sub Delete(pattern As PatternInfo)
		Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
			Delete(pattern, db)
		End Using
	End Sub

	''' <summary>
	''' Removes every row of the pattern on the caller's connection. Insert calls this first so the
	''' new set fully replaces the old one.
	''' </summary>
	Public Shared Sub Delete(pattern As PatternInfo, db As MySqlFacade)
		Dim sql As New Text.StringBuilder
		DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
		sql.AppendLine("delete from m_distance_price ")
		sql.AppendLine("where pattern_id = @pattern_id ")

		Using cmd = New MySqlCommand(sql.ToString)
			cmd.Parameters.AddWithValue("@pattern_id", pattern.Id)
			db.ExecuteNonQuery(cmd)
		End Using
	End Sub

	''' <summary>
	''' The delete and all inserts share one connection and are committed once at the end. Any
	''' exception triggers a rollback and is rethrown. The wait cursor is reset in Finally whatever
	''' the outcome.
	''' </summary>
	Public Shared Sub Insert(prices As ObservableCollection(Of DistancePrice), pattern As PatternInfo)
		Mouse.OverrideCursor = Cursors.Wait
		Try
			Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				Try
					Delete(pattern, db)

					For Each price In prices
						InsertPrice(db, price, pattern)
					Next
					db.Commit()
				Catch ex As Exception
					db.Rollback()
					Throw
				End Try
			End Using
		Finally
			Mouse.OverrideCursor = Nothing
		End Try
	End Sub

	Private Shared Sub InsertPrice(db As MySqlFacade, price As DistancePrice, pattern As PatternInfo)
		Dim sql As New Text.StringBuilder
		DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
		sql.AppendLine("insert into m_distance_price ")
		sql.AppendLine("	(pattern_id, distance, is_step, price, step_unit) ")
		sql.AppendLine("values  ")
		sql.AppendLine("	(@pattern_id, @distance, @is_step, @price, @step_unit) ")
		' On a duplicate key only pattern_id and distance are rewritten, so is_step, price and
		' step_unit of the row already there are kept.
		sql.AppendLine("on duplicate key update ")
		sql.AppendLine("	pattern_id = @pattern_id, ")
		sql.AppendLine("	distance   = @distance; ")

		Using cmd = New MySqlCommand(sql.ToString)
			cmd.Parameters.AddWithValue("@pattern_id", pattern.Id)
			cmd.Parameters.AddWithValue("@distance", price.Distance)
			cmd.Parameters.AddWithValue("@is_step", price.IsStep)
			cmd.Parameters.AddWithValue("@price", price.Price)
			cmd.Parameters.AddWithValue("@step_unit", price.StepUnit)
			db.ExecuteNonQuery(cmd)
		End Using
	End Sub

	''' <summary>
	''' Each row is matched by pattern and distance on a single connection. A row whose distance is
	''' not stored matches nothing, so this path never adds rows.
	''' </summary>
	Public Shared Sub Update(prices As ObservableCollection(Of DistancePrice), pattern As PatternInfo)
		Mouse.OverrideCursor = Cursors.Wait
		Try
			Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				For Each price In prices
					UpdatePrice(db, price, pattern)
				Next
			End Using
		Finally
			Mouse.OverrideCursor = Nothing
		End Try
	End Sub

	''' <summary>
	''' Only price and step_unit change. Distance is the match key and is_step stays as stored.
	''' </summary>
	Private Shared Sub UpdatePrice(db As MySqlFacade, price As DistancePrice, pattern As PatternInfo)
		Dim sql As New Text.StringBuilder
		DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
		sql.AppendLine("update m_distance_price  ")
		sql.AppendLine("set ")
		sql.AppendLine("    price = @price, ")
		sql.AppendLine("    step_unit = @step_unit  ")
		sql.AppendLine("where pattern_id = @pattern_id ")
		sql.AppendLine("	and distance = @distance; ")

		Using cmd = New MySqlCommand(sql.ToString)
			cmd.Parameters.AddWithValue("@pattern_id", pattern.Id)
			cmd.Parameters.AddWithValue("@distance", price.Distance)
			cmd.Parameters.AddWithValue("@price", price.Price)
			cmd.Parameters.AddWithValue("@step_unit", price.StepUnit)
			db.ExecuteNonQuery(cmd)
		End Using
	End Sub

End Class
