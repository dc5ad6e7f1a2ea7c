' Loads the item rows whose id is 33 into observable Authority objects for binding, sorted by
' order_no, and defines Authority as a change-notifying value with an Id and a Name. Create opens
' and disposes its own connection on every call, so each caller gets a new collection.
Option Strict On

Imports System.Collections.ObjectModel
Imports System.Reflection
Imports System.Text
Imports Livet
Imports Belmeren.Database

''' <summary>
''' 権限区分等を作成するクラス
''' </summary>
Public NotInheritable Class Authorities

    ''' <summary>
    ''' When no connection string is configured, this returns an empty collection rather than
    ''' throwing. Otherwise it returns one Authority per row, in order_no order, although order_no
    ''' itself is not copied into the objects.
    ''' </summary>
    Public Shared Function Create() As ObservableCollection(Of Authority)
        Dim rtn As New ObservableCollection(Of Authority)

        If Not ConnectionInfo.HasConnectionString Then Return rtn

        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("select ")
        sql.AppendLine("	item.sub_id as id, ")
        sql.AppendLine("	item.value as name, ")
        sql.AppendLine("	item.order_no as order_no ")
        sql.AppendLine("from ")
        sql.AppendLine("	item ")
        sql.AppendLine("where ")
        sql.AppendLine("	item.id = 33 ")
        sql.AppendLine("order by ")
        sql.AppendLine("	item.order_no ")

        Dim dt As DataTable = Nothing
        Using cmd As New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
            Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                dt = db.GetDataTable(cmd)
            End Using
        End Using

        For Each row As DataRow In dt?.Rows
            rtn.Add(New Authority() With {
                .Id = row.ToInt32("id"),
                .Name = row("name").ToString
                    })
        Next
        ' Reset clears the table's rows and schema once they are copied, because the Authority
        ' objects keep no reference to the table.
        dt?.Reset()

        Return rtn
    End Function

End Class


''' <summary>
''' 権限区分やりとったテンプレート
''' </summary>
<Serializable>
Public NotInheritable Class Authority
    Inherits NotificationObject
    Implements IEquatable(Of Authority)

    Private _Id As Integer
    Public Property Id As Integer
        Get
            Return Me._Id
        End Get
        Set(value As Integer)
            ' Both setters return early when the value is unchanged, so PropertyChanged fires only
            ' on a real change.
            If Me._Id = value Then Return
            Me._Id = value
            RaisePropertyChanged("Id")
        End Set
    End Property

    Private _Name As String
    Public Property Name As String
        Get
            Return Me._Name
        End Get
        Set(value As String)
            If Object.Equals(Me._Name, value) Then Return
            Me._Name = value
            RaisePropertyChanged("Name")
        End Set
    End Property

    Public Overloads Function Equals(other As Authority) As Boolean Implements IEquatable(Of Authority).Equals
        ' Equality needs both Id and Name to match. The VB string '=' treats Nothing and an empty
        ' string as equal, so a Name of Nothing equals a Name of ''.
        Return other IsNot Nothing AndAlso Me.Id = other.Id AndAlso Me.Name = other.Name
    End Function

End Class
