''' <summary>
''' A bindable delivery item that raises a change notification for a property only when its value
''' actually changes. Whenever Count or UnitPrice is set, it keeps Total equal to UnitPrice × Count.
''' HomeDeliveries fills these objects from database rows and writes them back, while Delete and its
''' private query builder remove a master row by id inside a transaction.
''' </summary>
Public Class HomeDelivery
    Inherits Livet.NotificationObject

    Public Property Count As Integer
        Get
            Return Me._Count
        End Get
        Set(value As Integer)
            ' Returning early on an unchanged value skips both the notification and the Total
            ' recalculation.
            If Me._Count = value Then Exit Property
            Me._Count = value
            Me.RaisePropertyChanged("Count")
            ' Total is derived after the Count notification. With UnitPrice 120 and Count set to
            ' 3, Total becomes 360 and raises its own change.
            Me.Total = Me.UnitPrice * Me._Count
        End Set
    End Property
    Private _Count As Integer

    Public Property DefaultDriverPrice As Decimal
        Get
            Return Me._DefaultDriverPrice
        End Get
        Set(value As Decimal)
            If Me._DefaultDriverPrice = value Then Exit Property
            Me._DefaultDriverPrice = value
            Me.RaisePropertyChanged("DefaultDriverPrice")
        End Set
    End Property
    Private _DefaultDriverPrice As Decimal

    Public Property HomeDeliveryId As Integer
        Get
            Return Me._HomeDeliveryId
        End Get
        Set(value As Integer)
            If Me._HomeDeliveryId = value Then Exit Property
            Me._HomeDeliveryId = value
            Me.RaisePropertyChanged("HomeDeliveryId")
        End Set
    End Property
    Private _HomeDeliveryId As Integer

    ''' <summary>
    ''' No query here reads or writes IsChecked; it is only stored and notified.
    ''' </summary>
    Public Property IsChecked As Boolean
        Get
            Return Me._IsChecked
        End Get
        Set(value As Boolean)
            If Me._IsChecked = value Then Exit Property
            Me._IsChecked = value
            Me.RaisePropertyChanged("IsChecked")
        End Set
    End Property
    Private _IsChecked As Boolean

    Public Property IsTax As Boolean
        Get
            Return Me._IsTax
        End Get
        Set(value As Boolean)
            If Me._IsTax = value Then Exit Property
            Me._IsTax = value
            Me.RaisePropertyChanged("IsTax")
        End Set
    End Property
    Private _IsTax As Boolean

    Public Property IsTaxDriver As Boolean
        Get
            Return Me._IsTaxDriver
        End Get
        Set(value As Boolean)
            If Me._IsTaxDriver = value Then Exit Property
            Me._IsTaxDriver = value
            Me.RaisePropertyChanged("IsTaxDriver")
        End Set
    End Property
    Private _IsTaxDriver As Boolean

    Public Property Name As String
        Get
            Return Me._Name
        End Get
        Set(value As String)
            ' Object.Equals handles Nothing on either side, so assigning Nothing to a Nothing name
            ' counts as no change.
            If Object.Equals(Me._Name, value) Then Exit Property
            Me._Name = value
            Me.RaisePropertyChanged("Name")
        End Set
    End Property
    Private _Name As String

    Public Property Note As String
        Get
            Return Me._Note
        End Get
        Set(value As String)
            If Object.Equals(Me._Note, value) Then Exit Property
            Me._Note = value
            Me.RaisePropertyChanged("Note")
        End Set
    End Property
    ''' <summary>
    ''' Note starts as an empty string, unlike Name and Unit, which start as Nothing.
    ''' </summary>
    Private _Note As String = ""

    Public Property OrderId As Integer
        Get
            Return Me._OrderId
        End Get
        Set(value As Integer)
            If Me._OrderId = value Then Exit Property
            Me._OrderId = value
            Me.RaisePropertyChanged("OrderId")
        End Set
    End Property
    Private _OrderId As Integer

    Public Property Priority As Integer
        Get
            Return Me._Priority
        End Get
        Set(value As Integer)
            ' The Livet helper takes the backing field by reference, stores the new value and
            ' raises Priority only when the value differs.
            Me.RaisePropertyChangedIfSet(Me._Priority, value, "Priority")
        End Set
    End Property
    Private _Priority As Integer

    Public Property Total As Decimal
        Get
            Return Me._Total
        End Get
        Set(value As Decimal)
            ' Total can also be set directly, as HomeDeliveries does from the SQL total, but the
            ' next change to Count or UnitPrice overwrites it with the product.
            If Me._Total = value Then Exit Property
            Me._Total = value
            Me.RaisePropertyChanged("Total")
        End Set
    End Property
    Private _Total As Decimal

    Public Property Unit As String
        Get
            Return Me._Unit
        End Get
        Set(value As String)
            If Object.Equals(Me._Unit, value) Then Exit Property
            Me._Unit = value
            Me.RaisePropertyChanged("Unit")
        End Set
    End Property
    Private _Unit As String


    Public Property UnitPrice As Decimal
        Get
            Return Me._UnitPrice
        End Get
        Set(value As Decimal)
            If Me._UnitPrice = value Then Exit Property
            Me._UnitPrice = value
            Me.RaisePropertyChanged("UnitPrice")
            ' This uses the Count property, which reads _Count. For example, changing UnitPrice
            ' from 100 to 150 with Count 2 moves Total from 200 to 300.
            Me.Total = Me._UnitPrice * Me.Count
        End Set
    End Property
    Private _UnitPrice As Decimal

    ''' <summary>
    ''' Deletes one master row by takuhaibin_id in its own RepeatableRead transaction, rolling back
    ''' and rethrowing on failure. Unlike HomeDeliveries, it does not check
    ''' SystemInfo.UseHomeDelivery.
    ''' </summary>
    Public Shared Sub Delete(id As Integer)
        Using db = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString)
            Try
                db.BeginTransaction(IsolationLevel.RepeatableRead)
                db.ExecuteNonQuery(QueryDeleteHomeDelivery(id))
                db.Commit()

            Catch ex As Exception
                db.Rollback()
                Throw
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Builds the delete command with the id bound as a parameter rather than written into the SQL
    ''' text.
    ''' </summary>
    Private Shared Function QueryDeleteHomeDelivery(id As Integer) As MySql.Data.MySqlClient.MySqlCommand
        Dim query = New Text.StringBuilder
        Database.DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodBase.GetCurrentMethod)

        query.AppendLine("delete from m_takuhaibin ")
        query.AppendLine("where ")
        query.AppendLine("    takuhaibin_id = @takuhaibin_id; ")

        Dim result = New MySql.Data.MySqlClient.MySqlCommand(query.ToString)
        result.Parameters.AddWithValue("@takuhaibin_id", id)

        Return result
    End Function
End Class
