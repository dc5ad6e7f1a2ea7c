' Supplies bindable types for standby places and driver groups. StandbyPlaces.Create reads the
' standby table rows whose sakujo_flg is 0, ordered by order number, into an observable collection
' of StandbyPlace. It can either open and dispose its own connection or use one the caller passes
' in. DriverGroup is a change-notifying object with an emptiness check and typed value equality
' over its identifying fields.
Imports Livet
Imports System.Text
Imports Belmeren.Database
Imports MySql.Data.MySqlClient

''' <summary>
''' These are plain auto-properties with no change notification. StandbyPlaces.Create fills one
''' instance per row.
''' </summary>
Public Class StandbyPlace

	Public Property PlaceId As Integer

	Public Property OrderNo As Integer

	Public Property PlaceName As String

End Class

Public Class StandbyPlaces

    Public Shared Function Create() As Collections.ObjectModel.ObservableCollection(Of StandbyPlace)
        Dim places As New Collections.ObjectModel.ObservableCollection(Of StandbyPlace)
		' The overload runs inside the Using block, so the connection is disposed once the rows
		' are read, even if the query throws.
		Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
			places = Create(db)
		End Using
        Return places
    End Function

    Public Shared Function Create(ByVal db As MySqlFacade) As Collections.ObjectModel.ObservableCollection(Of StandbyPlace)

		Dim places As New Collections.ObjectModel.ObservableCollection(Of StandbyPlace)

		Dim sql As New StringBuilder()
		' This call runs before any select text is appended, so whatever it writes comes ahead of
		' the query in the builder.
		DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
		sql.AppendLine("select ")
		' coalesce turns a null id into -1 and a null location into an empty string, so these two
		' columns reach the row-to-object step as values. order_no has no such fallback.
		sql.AppendLine("	coalesce(id, -1) as id, ")
		sql.AppendLine("	coalesce(standby_locate, '') as place_name, ")
		sql.AppendLine("   order_no ")
		sql.AppendLine("from m_rider_standby ")
		sql.AppendLine("where sakujo_flg = 0 ")
		' Ordering by order_no fixes the sequence of the returned collection, which keeps the rows
		' in that order.
		sql.AppendLine("order by order_no; ")

		Using cmd As New MySqlCommand(sql.ToString)
			Using dt As DataTable = db.GetDataTable(cmd)
				' An empty result set yields an empty collection rather than Nothing.
				For Each dr As DataRow In dt.Rows
					'DataRow→クラスへ
					Dim place As New StandbyPlace() With {
						.PlaceId = dr.ToInt32("id"),
						.OrderNo = dr.ToInt32("order_no"),
						.PlaceName = dr.Item("place_name").ToString()
						}
					places.Add(place)
				Next
			End Using
		End Using

        Return places

    End Function

End Class

<Serializable()>
Public NotInheritable Class DriverGroup
	Inherits NotificationObject
	Implements IEquatable(Of DriverGroup)

	Public Sub New()
	End Sub

	Private ReadOnly _Enpty As Boolean

	Public ReadOnly Property Enpty As Boolean
		Get
			' A group counts as empty only when GroupId is 0, IsChecked is False, Name is Nothing
			' or "" and OrderNo is 0, so a new instance starts empty. IsSendMail and IsSeekingCar
			' play no part in this check.
			Return _GroupId = 0 AndAlso _IsChecked = False AndAlso String.IsNullOrEmpty(_Name) AndAlso _OrderNo = 0
		End Get
	End Property

	Private _GroupId As Integer

	Public Property GroupId As Integer
		Get
            Return _GroupId
        End Get
		Set(value As Integer)
			If _GroupId <> value Then
				_GroupId = value
				RaisePropertyChanged("GroupId")
			End If
		End Set
	End Property

	Private _IsChecked As Boolean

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

	Private _IsSendMail As Boolean

	Public Property IsSendMail As Boolean
		Get
            Return _IsSendMail
        End Get
		Set(value As Boolean)
			If _IsSendMail <> value Then
				_IsSendMail = value
				RaisePropertyChanged("IsSendMail")
			End If
		End Set
	End Property

    Private _IsSeekingCar As Boolean

    Public Property IsSeekingCar() As Boolean
        Get
            Return _IsSeekingCar
        End Get
        Set(value As Boolean)
            If _IsSeekingCar <> value Then
                _IsSeekingCar = value
                RaisePropertyChanged("IsSeekingCar")
            End If
        End Set
    End Property

	Private _Name As String

	Public Property Name As String
		Get
			Return _Name
		End Get
        Set(value As String)
            ' Object.Equals makes a change from Nothing to "" raise Name, even though the typed
            ' Equals below counts those two values as equal.
            If Object.Equals(_Name, value) = False Then
                _Name = value
                Me.RaisePropertyChanged("Name")
            End If
        End Set
	End Property

	Private _OrderNo As Integer

	Public Property OrderNo As Integer
		Get
            Return _OrderNo
        End Get
		Set(value As Integer)
			If _OrderNo <> value Then
				_OrderNo = value
				RaisePropertyChanged("OrderNo")
			End If
		End Set
	End Property

    ''' <summary>
    ''' Nothing is never equal. IsSendMail and IsSeekingCar are ignored, and VB's = treats a
    ''' Nothing Name as equal to an empty one.
    ''' </summary>
    Public Overloads Function Equals(other As DriverGroup) As Boolean Implements IEquatable(Of DriverGroup).Equals
        ' The Nothing check comes first and AndAlso short-circuits, so the properties of other are
        ' read only when it exists.
        Return other IsNot Nothing AndAlso GroupId = other.GroupId AndAlso IsChecked = other.IsChecked AndAlso Name = other.Name AndAlso OrderNo = other.OrderNo
    End Function

End Class
