' Rate holds a unit and a price converted from loosely typed values, and offers a unit that is
' never zero. ChargeNamer holds seven charge labels for data binding. When a SystemInfo instance
' exists, the labels come from one query on the item table, over a connection it opens itself or
' one the caller supplies. Otherwise the parameterless constructor sets fixed placeholder text.
' Every setter raises PropertyChanged only when the text actually changes.
Imports Belmeren.Database
Imports Livet
Imports Belmeren.dss.Forms2

Public NotInheritable Class Rate
    '単位
    Private _unit As Integer
    '価格
    Private _price As Decimal

    ''' <summary>
    ''' Convert turns Nothing into 0 and parses numeric strings, but throws on DBNull or on
    ''' non-numeric text. A fractional unit is rounded to even, so 2.5 becomes 2.
    ''' </summary>
    Public Sub New(unit As Object, price As Object)
        _unit = Convert.ToInt32(unit)
        _price = Convert.ToDecimal(price)
    End Sub

    Public ReadOnly Property Price As Decimal
        Get
            Return Me._price
        End Get
    End Property

    ''' <summary>
    ''' A zero unit is replaced by 1, so this value never divides by zero; negative units pass
    ''' through unchanged. For example, unit 0 gives 1 and unit 5 gives 5.
    ''' </summary>
    Public ReadOnly property SafetyUnit As Integer
        Get
            If(Me._unit = 0) Then
                Return 1
            else
                Return Me._unit
            End IF
        End Get
    End Property

    Public ReadOnly Property Unit As Integer
        Get
            Return Me._unit
        End Get
    End Property
End Class

Public NotInheritable Class ChargeNamer
    Inherits NotificationObject

#Region " Constructor "

    ''' <summary>
    ''' Without a SystemInfo instance no database is touched, and the labels get fixed placeholder
    ''' text marked with a leading asterisk.
    ''' </summary>
    Public Sub New()
        If (SystemInfo.HasInstance()) Then
            Initialize()
        Else
            Me.Agent = "*代行手数料"
            Me.Storage = "*宵積保管料"
            Me.Extra1 = "*割増料金"
            Me.Extra2 = "*規格外料金"
            Me.Hand = "*荷扱料金"
            Me.StopAt = "*立寄料金"
            Me.Wait = "*待機料金"
        End If
    End Sub

    ''' <summary>
    ''' The caller's facade is used and not disposed. Without a SystemInfo instance all seven labels
    ''' stay Nothing, unlike the parameterless constructor.
    ''' </summary>
    Public Sub New(db As MySqlFacade)
        If (SystemInfo.HasInstance()) Then Initialize(db)
    End Sub

#End Region

    Private _Agent As String

    Public Property Agent As String
        Get
            Return Me._Agent
        End Get
        Set(value As String)
            ' Object.Equals compares strings by value and handles Nothing, so assigning the same
            ' text raises no notification.
            If(Not Object.Equals(Me._Agent, value)) Then
                Me._Agent = value
                Me.RaisePropertyChanged("Agent")
            End If
        End Set
    End Property

    Private _Extra1 As String

    Public Property Extra1 As String
        Get
            Return Me._Extra1
        End Get
        Private Set(value As String)
            If(Not Object.Equals(Me._Extra1, value)) Then
                Me._Extra1 = value
                Me.RaisePropertyChanged("Extra1")
            End If
        End Set
    End Property

    Private _Extra2 As String

    Public Property Extra2 As String
        Get
            Return Me._Extra2
        End Get
        Private Set(value As String)
            If(Not Object.Equals(Me._Extra2, value)) Then
                Me._Extra2 = value
                Me.RaisePropertyChanged("Extra2")
            End If
        End Set
    End Property

    Private _Hand As String

    Public Property Hand As String
        Get
            Return Me._Hand
        End Get
        Set(value As String)
            If(Not Object.Equals(Me._Hand, value)) Then
                Me._Hand = value
                Me.RaisePropertyChanged("Hand")
            End If
        End Set
    End Property

    Private _StopAt As String

    Public Property StopAt As String
        Get
            Return Me._StopAt
        End Get
        Set(value As String)
            If(Not Object.Equals(Me._StopAt, value)) Then
                Me._StopAt = value
                Me.RaisePropertyChanged("StopAt")
            End If
        End Set
    End Property

    Private _Storage As String

    Public Property Storage As String
        Get
            Return Me._Storage
        End Get
        Set(value As String)
            If(Not Object.Equals(Me._Storage, value)) Then
                Me._Storage = value
                Me.RaisePropertyChanged("Storage")
            End If
        End Set
    End Property

    Private _Wait As String

    Public Property Wait As String
        Get
            Return Me._Wait
        End Get
        Private Set(value As String)
            If(Not Object.Equals(Me._Wait, value)) Then
                Me._Wait = value
                Me.RaisePropertyChanged("Wait")
            End If
        End Set
    End Property

#Region " Methods "

    Private Sub Initialize()
        ' The Using block disposes the connection this overload opened once loading finishes.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Me.Initialize(db)
        End Using
    End Sub

    Private Sub Initialize(db As MySqlFacade)
        Dim sql As New Text.StringBuilder()

        ' This call runs before any select text is appended, so whatever it writes comes ahead of
        ' the query.
        DbModule.SetMethodAndDatabaseName(sql, Reflection.MethodBase.GetCurrentMethod())
        ' A select without FROM yields exactly one row. Each subquery returns one value or NULL,
        ' and LIMIT 1 keeps duplicate item rows from raising an error.
        sql.AppendLine("select ")
        sql.AppendLine("	(select value from item where id = 14 and sub_id = 04 LIMIT 1) as agent, ")
        sql.AppendLine("	(select value from item where id = 14 and sub_id = 02 LIMIT 1) as extra1, ")
        sql.AppendLine("	(select value from item where id = 14 and sub_id = 12 LIMIT 1) as extra2, ")
        sql.AppendLine("	(select value from item where id = 14 and sub_id = 05 LIMIT 1) as hand, ")
        sql.AppendLine("	(select value from item where id = 14 and sub_id = 07 LIMIT 1) as stopat, ")
        sql.AppendLine("	(select value from item where id = 14 and sub_id = 06 LIMIT 1) as storage, ")
        sql.AppendLine("	(select value from item where id = 14 and sub_id = 03 LIMIT 1) as wait ")
        
        Using dt = db.GetDataTable(sql.ToString())
            ' Rows(0) is always present because the query returns one row. A missing item gives
            ' DBNull, which ToString turns into an empty string.
            Dim dr As DataRow = dt.Rows(0)

            Me.Agent = dr("agent").ToString()
            Me.Extra1 = dr("extra1").ToString()
            Me.Extra2 = dr("extra2").ToString()
            Me.Hand = dr("hand").ToString()
            Me.StopAt = dr("stopat").ToString()
            Me.Storage = dr("storage").ToString()
            Me.Wait = dr("wait").ToString()

            ' Reset clears the table's rows and columns before the Using block disposes it.
            dt.Reset()
        End Using

    End Sub

#End Region

End Class
