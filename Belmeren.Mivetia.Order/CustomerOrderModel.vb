' Loads two lists of strings from MySQL for the id held in CustomerId and exposes them as
' observable properties for binding. Setting CustomerId to a different value raises its change
' notification and then calls SetList. SetList rebuilds PersonList and TelephoneList by running
' one query each through MySqlFacade, and each list setter raises its own notification. Both
' queries take the id as @kokyaku_id, and the PersonList query can also be narrowed by a start
' date derived from SystemInfo.OrderHistoryTerm. A new instance holds id 0, and both lists stay
' Nothing until the id first changes.
Imports System.Text
Imports Belmeren.Database
Imports Belmeren.Tools
Imports Belmeren.Tools.Utilities
Imports Belmeren.dss.Forms2

<Serializable()>
Public NotInheritable Class CustomerOrderModel
    Inherits Livet.NotificationObject

#Region "Member"

    ''' <summary>顧客ID</summary>
    Private _CustomerId As Integer

#End Region

#Region "Constructor"

    Public Sub New()
    End Sub

#End Region

#Region "Property"
    ''' <summary>
    ''' 顧客ID
    ''' </summary>
    Public Property CustomerId() As Integer
        Get
            Return Me._CustomerId
        End Get
        Set(ByVal value As Integer)
            ' Assigning the same id does nothing: no notification is raised and the database is
            ' not queried again. Assigning 0 to a fresh instance therefore leaves both lists
            ' Nothing.
            If Me._CustomerId <> value Then
                Me._CustomerId = value

                Me.RaisePropertyChanged("CustomerId")
                ' Runs after the notification, so listeners on CustomerId see the new id before
                ' the lists are replaced. Both database round trips run synchronously inside this
                ' setter.
                Me.SetList()
            End If
        End Set
    End Property

    ''' <summary>
    ''' 複数人対応で顧客から連絡してきた人名一覧
    ''' </summary>
    Private _PersonList As ObjectModel.ObservableCollection(Of String)
    Public Property PersonList() As ObjectModel.ObservableCollection(Of String)
        Get
            Return Me._PersonList
        End Get
        Set(ByVal value As ObjectModel.ObservableCollection(Of String))
            ' The whole collection is replaced rather than its items, so bindings learn of new
            ' data through this notification, not through collection-changed events.
            Me._PersonList = value

            Me.RaisePropertyChanged("PersonList")
        End Set
    End Property

    ''' <summary>
    ''' 電話番号一覧
    ''' </summary>
    Private _TelephoneList As ObjectModel.ObservableCollection(Of String)
    Public Property TelephoneList() As ObjectModel.ObservableCollection(Of String)
        Get
            Return Me._TelephoneList
        End Get
        Set(ByVal value As ObjectModel.ObservableCollection(Of String))
            Me._TelephoneList = value

            Me.RaisePropertyChanged("TelephoneList")
        End Set
    End Property

#End Region

#Region "Member"
    ''' <summary>
    ''' リストを設定する
    ''' </summary>
    Private Sub SetList()
        Me.PersonList = Me.GetPersonList(Me.CustomerId)
        Me.TelephoneList = Me.GetTelephoneList(Me.CustomerId)
    End Sub

    ''' <summary>
    ''' 複数人対応で顧客から連絡してきた人名一覧
    ''' </summary>
    Private Function GetPersonList(ByVal targetCustomerId As Integer) As ObjectModel.ObservableCollection(Of String)
        Dim resultList As New ObjectModel.ObservableCollection(Of String)
        Dim sql As New System.Text.StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)

        sql.AppendLine("select distinct ")
        sql.AppendLine("	ddk.tantousha_mei as tantousha_mei ")
        sql.AppendLine("from ")
        sql.AppendLine("	(select * from d_denpyou_kokyaku where kokyaku_id = @kokyaku_id and tantousha_mei is not null) ddk ")
        ' When OrderHistoryTerm is positive, a tantousha_mei counts only if it joins to a
        ' d_denpyou row with sakujo_flg 0 and touroku_date on or after @begin_date. At 0 or below
        ' the join is left out, and every non-null value for the customer is used.
        If SystemInfo.OrderHistoryTerm > 0 Then
            sql.AppendLine("	inner join d_denpyou dd ")
            sql.AppendLine("		on dd.id = ddk.denpyou_id and dd.touroku_date >= @begin_date and dd.sakujo_flg = 0 ")
        End If
        ' UNION, not UNION ALL, merges in the m_kokyaku value and drops duplicates, so a name
        ' found in both sources appears once. The order by sorts the combined result.
        sql.AppendLine("union ")
        sql.AppendLine("select ")
        sql.AppendLine("    mk.tantousha_mei as tantousha_mei ")
        sql.AppendLine("from ")
        sql.AppendLine("    m_kokyaku mk ")
        sql.AppendLine("where ")
        sql.AppendLine("    mk.id = @kokyaku_id and mk.tantousha_mei is not null and mk.sakujo_flg = 0 ")
        sql.AppendLine("order by tantousha_mei ")

        Dim dt As DataTable = Nothing
        Using command As New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
            command.Parameters.AddWithValue("@kokyaku_id", targetCustomerId)
            ' Added under the same condition as the join, so the parameter is present exactly when
            ' the SQL uses it.
            If SystemInfo.OrderHistoryTerm > 0 Then
                ' Example: with OrderHistoryTerm 6 and a server time of 10:30 on the 15th, the
                ' start is midnight on the 15th six months earlier. .Date drops the time, so that
                ' whole first day counts.
                command.Parameters.AddWithValue("@begin_date", ServerDate.Now.AddMonths(SystemInfo.OrderHistoryTerm * -1).Date)
            End If

            Using facade As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                dt = facade.GetDataTable(command)
            End Using
        End Using

        For Each dr As DataRow In dt?.Rows
            ' Only the first column is read, and both union branches exclude nulls.
            resultList.Add(dr(0).ToString)
        Next

        ' Clears the table once its strings are copied; the returned collection keeps no reference
        ' to it.
        dt?.Reset()

        Return resultList
    End Function

    ''' <summary>
    ''' 電話番号一覧
    ''' </summary>
    Private Function GetTelephoneList(ByVal targetCustomerId As Integer) As ObjectModel.ObservableCollection(Of String)
        Dim telList As New ObjectModel.ObservableCollection(Of String)
        Dim sql As New System.Text.StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)

        ' Distinct applies to the (tel, order_no) pair. A number found in both sources, or under
        ' two kokyaku_tel_id values, can therefore appear more than once in the list.
        sql.AppendLine("select distinct ")
        sql.AppendLine("	tel, order_no ")
        sql.AppendLine("from ( ")
        sql.AppendLine("	select  ")
        sql.AppendLine("		DDK.tel as tel,  ")
        ' An order_no of 0 sorts numbers from d_denpyou_kokyaku ahead of the m_kokyaku_tel
        ' numbers, which are ordered by kokyaku_tel_id. Unlike GetPersonList, this query applies
        ' no date window.
        sql.AppendLine("		0 as order_no ")
        sql.AppendLine("	from ")
        sql.AppendLine("		d_denpyou DD ")
        sql.AppendLine("		inner join d_denpyou_kokyaku DDK ")
        sql.AppendLine("			on  DDK.kokyaku_id = @kokyaku_id ")
        sql.AppendLine("			and DD.id = DDK.denpyou_id ")
        sql.AppendLine("			and DDK.tel is not null ")
        sql.AppendLine("			and DD.sakujo_flg = 0 ")
        sql.AppendLine(" ")
        sql.AppendLine("	UNION ALL ")
        sql.AppendLine(" ")
        sql.AppendLine("	select  ")
        sql.AppendLine("		TEL.tel as tel, ")
        sql.AppendLine("		TEL.kokyaku_tel_id as order_no ")
        sql.AppendLine("	from  ")
        sql.AppendLine("		m_kokyaku MK ")
        sql.AppendLine("		inner join m_kokyaku_tel TEL ")
        sql.AppendLine("			on  MK.id  = @kokyaku_id ")
        sql.AppendLine("			and MK.kokyaku_code = TEL.kokyaku_code ")
        sql.AppendLine("			and MK.sakujo_flg = 0 ")
        sql.AppendLine("	) as TEL ")
        sql.AppendLine("where ")
        ' With id 0 this condition is false, so the query returns no rows and the list comes back
        ' empty.
        sql.AppendLine("	@kokyaku_id != 0 ")
        sql.AppendLine("order by order_no, tel ASC ")

        Dim dt As DataTable = Nothing
        Using command As New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
            command.Parameters.AddWithValue("@kokyaku_id", targetCustomerId)

            Using facade As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                dt = facade.GetDataTable(command)
            End Using
        End Using

        For Each dr As DataRow In dt?.Rows
            telList.Add(dr(0).ToString)
        Next

        dt?.Reset()

        Return telList
    End Function
#End Region

End Class
