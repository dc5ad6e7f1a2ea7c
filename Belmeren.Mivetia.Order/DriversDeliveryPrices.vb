' Stores a driver's price for a delivery service, valid over a date range, and reads and writes
' those rows in the m_driver_takuhaibin table through MySqlFacade. DriversDeliveryPrice holds one
' row as change-notifying properties for binding. Its instance methods Regist and Update write the
' current values, and its shared methods look up one price or delete a row by id.
' DriversDeliveryPrices.Create loads every row joined to its driver into an observable list in a
' fixed order. Each write opens its own connection and a repeatable-read transaction, commits on
' success, and rolls back and rethrows on failure.
Imports Livet
Imports System.Text
Imports Belmeren.Database
Imports Belmeren.Tools.Utilities
Imports System.Collections.ObjectModel

Public NotInheritable Class DriversDeliveryPrice
    Inherits NotificationObject

    Private _BeginDate As Date
    Private _DeliveryId As Integer
    Private _DriverId As Integer
    Private _EndDate As Date
    Private _Id As Integer
    ''' <summary>
    ''' IsChecked appears in none of the SQL statements here, so it is selection state that lasts
    ''' only as long as the object does.
    ''' </summary>
    Private _IsChecked As Boolean
    Private _IsTax As Boolean
    Private _Price As Decimal

    ''' <summary>
    ''' The defaults give a new price an open range from 2000-01-01 to the last second of
    ''' 9999-12-31. Create substitutes the same two values when a stored date is null, so new and
    ''' loaded objects agree.
    ''' </summary>
    Public Sub New()
        BeginDate = #1/1/2000#
        EndDate = #12/31/9999 23:59:59#
    End Sub

    ''' <summary>
    ''' Each setter stores the value and raises PropertyChanged only when the value differs, so
    ''' assigning an equal value again sends no notification.
    ''' </summary>
    Public Property BeginDate As Date
        Get
            Return _BeginDate
        End Get
        Set(value As Date)
            If _BeginDate <> value Then
                _BeginDate = value
                RaisePropertyChanged("BeginDate")
            End If
        End Set
    End Property

    Public Property DeliveryId As Integer
        Get
            Return _DeliveryId
        End Get
        Set(value As Integer)
            If _DeliveryId <> value Then
                _DeliveryId = value
                RaisePropertyChanged("DeliveryId")
            End If
        End Set
    End Property

    Public Property DriverId As Integer
        Get
            Return _DriverId
        End Get
        Set(value As Integer)
            If _DriverId <> value Then
                _DriverId = value
                RaisePropertyChanged("DriverId")
            End If
        End Set
    End Property
    Public Property EndDate As Date
        Get
            Return _EndDate
        End Get
        Set(value As Date)
            If _EndDate <> value Then
                _EndDate = value
                RaisePropertyChanged("EndDate")
            End If
        End Set
    End Property

    Public Property Id As Integer
        Get
            Return _Id
        End Get
        Set(value As Integer)
            If _Id <> value Then
                _Id = value
                RaisePropertyChanged("Id")
            End If
        End Set
    End Property
    Public Property IsChecked As Boolean
        Get
            Return _IsChecked
        End Get
        Set(value As Boolean)
            If _IsChecked <> value Then
                _IsChecked = value
                RaisePropertyChanged("IsChecked")
            End If
        End Set
    End Property
    Public Property IsTax As Boolean
        Get
            Return _IsTax
        End Get
        Set(value As Boolean)
            If _IsTax <> value Then
                _IsTax = value
                RaisePropertyChanged("IsTax")
            End If
        End Set
    End Property
    Public Property Price As Decimal
        Get
            Return _Price
        End Get
        Set(value As Decimal)
            If _Price <> value Then
                _Price = value
                RaisePropertyChanged("Price")
            End If
        End Set
    End Property


    ''' <summary>
    ''' Returns the sitabarai column of one row that matches both the driver id and the delivery id,
    ''' or 0 when that column is null. The begin and end dates are not part of the filter.
    ''' </summary>
    Public Shared Function GetDeliveyPrice(driverId As Integer, deliveryId As Integer) As Decimal
        ' Assigning the function name presets the return value, so the null case below falls
        ' through and returns 0.
        GetDeliveyPrice = 0D
        Dim sql As New StringBuilder
        sql.AppendLine("select mdt.sitabarai from m_driver_takuhaibin mdt ")
        sql.AppendLine("where mdt.driver_id = @driver_id and mdt.takuhaibin_id = @takuhaibin_id limit 1; ")

        Using cmd As New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@driver_id", driverId)
            cmd.Parameters.AddWithValue("@takuhaibin_id", deliveryId)

            Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Dim obj = db.ExecuteScalar(cmd)

                ' DBNull is tested before the conversion because CType throws when asked to turn
                ' DBNull into a Decimal.
                If Not IsDBNull(obj) Then
                    GetDeliveyPrice = CType(obj, Decimal)
                End If
            End Using
        End Using
    End Function

    Public Shared Sub Delete(ByVal id As Integer)
        Dim sql As New StringBuilder

        ' The builder is passed to the helper before the delete text is appended, so anything the
        ' helper writes comes ahead of the statement.
        Belmeren.Database.DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)

        sql.AppendLine("delete from m_driver_takuhaibin where id = @id; ")

        Using cmd As New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@id", id)

            Using db As MySqlFacade = Belmeren.Database.MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString)

                Try
                    db.BeginTransaction(IsolationLevel.RepeatableRead)
                    db.ExecuteNonQuery(cmd)

                    db.Commit()

                Catch ex As Exception
                    ' A failure is rolled back and rethrown, so the caller knows the row was not
                    ' removed.
                    db.Rollback()
                    Throw
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Inserts the current property values as a new row. Id is neither sent nor read back, so this
    ''' object's Id stays as it was after the insert.
    ''' </summary>
    Public Sub Regist()
        Dim sql As New StringBuilder

        sql.AppendLine("insert into m_driver_takuhaibin ( ")
        sql.AppendLine("	driver_id, takuhaibin_id, is_tax, sitabarai, begin_date, end_date)  ")
        sql.AppendLine("values ( ")
        sql.AppendLine("	@driver_id, @takuhaibin_id, @is_tax, @sitabarai, @begin_date, @end_date ")
        sql.AppendLine("); ")

        Using cmd As New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@driver_id", Me.DriverId)
            cmd.Parameters.AddWithValue("@takuhaibin_id", Me.DeliveryId)
            cmd.Parameters.AddWithValue("@is_tax", Me.IsTax)
            cmd.Parameters.AddWithValue("@sitabarai", Me.Price)
            cmd.Parameters.AddWithValue("@begin_date", Me.BeginDate)
            ' Only the end date goes through DateEnd; the begin date is stored exactly as held.
            ' Update does the same.
            cmd.Parameters.AddWithValue("@end_date", Me.EndDate.DateEnd)

            Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Try
                    db.BeginTransaction(IsolationLevel.RepeatableRead)
                    db.ExecuteNonQuery(cmd)

                    db.Commit()

                Catch ex As Exception
                    ' A failure is rolled back and rethrown, so the caller knows the row was not
                    ' inserted.
                    db.Rollback()
                    Throw
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Overwrites every stored column of the row whose id equals Id. An Id that matches no row
    ''' changes nothing, and the affected-row count is not checked here.
    ''' </summary>
    Public Sub Update()
        Dim sql As New StringBuilder

        sql.AppendLine("update m_driver_takuhaibin ")
        sql.AppendLine("	set driver_id = @driver_id, ")
        sql.AppendLine("	    takuhaibin_id = @takuhaibin_id, ")
        sql.AppendLine("	    is_tax = @is_tax, ")
        sql.AppendLine("	    sitabarai = @sitabarai, ")
        sql.AppendLine("	    begin_date = @begin_date, ")
        sql.AppendLine("	    end_date = @end_date ")
        sql.AppendLine("where ")
        sql.AppendLine("	id = @id; ")

        Using cmd As New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@id", Me.Id)
            cmd.Parameters.AddWithValue("@driver_id", Me.DriverId)
            cmd.Parameters.AddWithValue("@takuhaibin_id", Me.DeliveryId)
            cmd.Parameters.AddWithValue("@is_tax", Me.IsTax)
            cmd.Parameters.AddWithValue("@sitabarai", Me.Price)
            cmd.Parameters.AddWithValue("@begin_date", Me.BeginDate)
            cmd.Parameters.AddWithValue("@end_date", Me.EndDate.DateEnd)

            Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Try
                    db.BeginTransaction(IsolationLevel.RepeatableRead)
                    db.ExecuteNonQuery(cmd)

                    db.Commit()

                Catch ex As Exception
                    ' A failure is rolled back and rethrown, so the caller knows the row did not
                    ' change.
                    db.Rollback()
                    Throw
                End Try
            End Using
        End Using
    End Sub
End Class

''' <summary>
''' Builds one DriversDeliveryPrice per row. The inner join drops any row whose driver_id has no
''' m_rider row. rider_mei_kana is selected only for sorting and is not copied into the objects.
''' </summary>
Public NotInheritable Class DriversDeliveryPrices
    Public Shared Function Create() As ObservableCollection(Of DriversDeliveryPrice)
        Dim list As New ObservableCollection(Of DriversDeliveryPrice)
        Dim sql As New StringBuilder

        sql.AppendLine("select  ")
        sql.AppendLine("	coalesce(mdt.id, 0) as id, ")
        sql.AppendLine("	coalesce(mdt.driver_id, 0) as driver_id, ")
        sql.AppendLine("	coalesce(mdt.takuhaibin_id, 0) as takuhaibin_id, ")
        sql.AppendLine("	coalesce(mdt.is_tax, 0) as is_tax, ")
        sql.AppendLine("	coalesce(mdt.sitabarai, 0) as sitabarai, ")
        sql.AppendLine("	coalesce(mdt.begin_date, '2000-01-01') as begin_date, ")
        sql.AppendLine("	coalesce(mdt.end_date, '9999-12-31 23:59:59') as end_date, ")
        sql.AppendLine("	coalesce(mr.rider_mei_kana, '') as rider_mei_kana ")
        sql.AppendLine("from m_driver_takuhaibin mdt ")
        sql.AppendLine("   inner join m_rider mr ")
        sql.AppendLine("       on mr.id = mdt.driver_id ")
        ' Rows sort by driver kana, then delivery id, then begin date newest first, so each driver
        ' and delivery pair lists its latest range at the top.
        sql.AppendLine("order by mr.rider_mei_kana, mdt.takuhaibin_id, mdt.begin_date desc; ")
        Dim dt As DataTable

        Using cmd As New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
            Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                ' The connection is closed before any row is converted; the loop below works only
                ' on the filled DataTable.
                dt = db.GetDataTable(cmd)
            End Using
        End Using
        For Each row As DataRow In dt.Rows
            Dim price As New DriversDeliveryPrice With {
                .Id = row.ToInt32("id"),
                .BeginDate = row.ToDateTime("begin_date"),
                .DeliveryId = row.ToInt32("takuhaibin_id"),
                .DriverId = row.ToInt32("driver_id"),
                .EndDate = row.ToDateTime("end_date"),
                .IsTax = row.ToBool("is_tax"),
                .Price = row.ToDecimal("sitabarai")
                }
            list.Add(price)
        Next
        ' Reset empties the table after its rows have become objects; the returned list does not
        ' refer to it.
        dt.Reset()

        Return list
    End Function
End Class
