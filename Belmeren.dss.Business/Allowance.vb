' Defines the master record for an allowance type and the code that saves it to the m_allowance
' table. Each property setter stores the value and raises a change notification only when the
' value actually differs, so bound views refresh without redundant events. The shared Delete,
' Regist and Update methods each open their own connection and run one statement inside a
' RepeatableRead transaction. On any exception they roll back and rethrow. They get their
' statement from a private Query* builder that writes parameterised SQL and binds the object's
' property values by name.
Imports System.Reflection
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Livet
Imports Belmeren.Database

''' <summary>
''' 付帯作業オブジェクト
''' </summary>
Public NotInheritable Class Allowance
    Inherits NotificationObject


#Region "プロパティ"

    Private _CalculateSubjectType As CalculateSubjectType

    Public Property CalculateSubjectType() As CalculateSubjectType
        <DebuggerNonUserCode()> Get
            Return _CalculateSubjectType
        End Get
        Set(ByVal value As CalculateSubjectType)
            ' The shared Object.Equals compares the two values. Assigning the current value again
            ' therefore raises nothing. The string passed to RaisePropertyChanged must match the
            ' property name exactly, or bound controls will not refresh.
            If Equals(_CalculateSubjectType, value) = False Then
                _CalculateSubjectType = value
                RaisePropertyChanged("CalculateSubjectType")
            End If
        End Set
    End Property

    ''' <summary>
    ''' デフォルト単価
    ''' </summary>
    Private _DefaultPrice As Decimal

    ''' <summary>
    ''' Saved to the default_price column by both the insert and the update.
    ''' </summary>
    Public Property DefaultPrice() As Decimal
        <DebuggerNonUserCode()> Get
            Return _DefaultPrice
        End Get
        Set(ByVal value As Decimal)
            If _DefaultPrice <> value Then
                _DefaultPrice = value
                RaisePropertyChanged("DefaultPrice")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Used only as the key in the update's where clause. The insert does not send it, so after
    ''' Regist this object's Id is unchanged and allowance_id takes whatever value the table gives
    ''' it.
    ''' </summary>
    Private _Id As Integer

    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            If _Id <> value Then
                _Id = value
                RaisePropertyChanged("Id")
            End If
        End Set
    End Property

    ''' <summary>
    ''' No statement in this class writes this flag, so it lives only in memory.
    ''' </summary>
    Private _IsChecked As Boolean

    Public Property IsChecked() As Boolean
        Get
            Return _IsChecked
        End Get
        Set(ByVal value As Boolean)
            If _IsChecked <> value Then
                _IsChecked = value
                RaisePropertyChanged("IsChecked")
            End If
        End Set
    End Property

    Private _AllowanceType As BillAllowanceType
    ''' <summary>
    ''' Stored in the is_payment column by both the insert and the update.
    ''' </summary>
    Public Property AllowanceType() As BillAllowanceType
        Get
            Return _AllowanceType
        End Get
        Set(ByVal value As BillAllowanceType)
            If _AllowanceType <> value Then
                _AllowanceType = value
                RaisePropertyChanged("AllowanceType")
            End If
        End Set
    End Property


    Private _IsTax As Boolean

    Public Property IsTax() As Boolean
        <DebuggerNonUserCode()> Get
            Return _IsTax
        End Get
        Set(ByVal value As Boolean)
            If _IsTax <> value Then
                _IsTax = value
                RaisePropertyChanged("IsTax")
            End If
        End Set
    End Property

    Private _Name As String

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            ' Visual Basic's string <> treats Nothing and "" as equal. Changing Name from Nothing
            ' to "" therefore raises no notification, unlike the Equals check used for Note.
            If _Name <> value Then
                _Name = value
                RaisePropertyChanged("Name")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Starts as an empty string, so an object whose Note was never set inserts "" rather than
    ''' Nothing.
    ''' </summary>
    Private _Note As String = ""

    Public Property Note() As String
        <DebuggerNonUserCode()> Get
            Return _Note
        End Get
        Set(ByVal value As String)
            ' Object.Equals tells Nothing apart from "". Going from "" to Nothing counts as a
            ' change and raises the notification.
            If Equals(_Note, value) = False Then
                _Note = value
                RaisePropertyChanged("Note")
            End If
        End Set
    End Property

    Private _Priority As Integer
    ''' <summary>
    ''' Saved to the priority column.
    ''' </summary>
    Public Property Priority() As Integer
        Get
            Return _Priority
        End Get
        Set(ByVal value As Integer)
            If _Priority <> value Then
                _Priority = value
                RaisePropertyChanged("Priority")
            End If
        End Set
    End Property

    Private _SubjectPercent As Decimal

    Public Property SubjectPercent() As Decimal
        <DebuggerNonUserCode()> Get
            Return _SubjectPercent
        End Get
        Set(ByVal value As Decimal)
            ' Decimal equality is by value, so setting 1.00 when 1.0 is held raises no
            ' notification and keeps the old scale.
            If Not Equals(_SubjectPercent, value) Then
                _SubjectPercent = value
                RaisePropertyChanged("SubjectPercent")
            End If
        End Set
    End Property

#End Region


    ''' <summary>
    ''' 付帯作業を削除する
    ''' </summary>
    Public Shared Sub Delete(ByVal id As Integer)
        ' Opens a connection just for this call. The Using block disposes it whether the delete
        ' commits or throws.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                ' The transaction must begin before ExecuteNonQuery so the Rollback in the Catch
                ' has something to undo.
                db.BeginTransaction(IsolationLevel.RepeatableRead)
                db.ExecuteNonQuery(QueryDeleteAllowance(id))
                db.Commit()
            Catch ex As Exception
                ' Rolls back first, then the bare Throw rethrows the original exception with its
                ' stack, so the caller sees the database error itself.
                db.Rollback()
                Throw
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' 付帯作業を登録する
    ''' </summary>
    Public Shared Sub Regist(ByVal allowance As Allowance)
        ' Same connection and transaction pattern as Delete, wrapped around the insert command.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                db.BeginTransaction(IsolationLevel.RepeatableRead)
                db.ExecuteNonQuery(QueryInsertAllowance(allowance))
                db.Commit()

            Catch ex As Exception
                db.Rollback()
                Throw

            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The row is chosen only by allowance_id. An id with no matching row simply deletes nothing in
    ''' the statement.
    ''' </summary>
    Private Shared Function QueryDeleteAllowance(ByVal id As Integer) As MySqlCommand
        Dim sql As New StringBuilder
        ' Gets the builder and the current method before any SQL is added, so whatever it writes
        ' comes ahead of the statement text.
        SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("delete from m_allowance ")
        sql.AppendLine("where ")
        sql.AppendLine("    allowance_id = @id; ")

        Dim cmd As New MySqlCommand(sql.ToString)
        ' The id travels as a parameter, never spliced into the SQL text.
        cmd.Parameters.AddWithValue("@id", id)

        Return cmd
    End Function

    ''' <summary>
    ''' Eight columns are inserted. allowance_id and IsChecked are not among them.
    ''' </summary>
    Private Shared Function QueryInsertAllowance(ByVal allowance As Allowance) As MySqlCommand

        Dim sql As New StringBuilder
        SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("insert into m_allowance ")
        sql.AppendLine("    ( ")
        sql.AppendLine("        allowance_name, ")
        sql.AppendLine("        priority, ")
        sql.AppendLine("        is_payment, ")
        sql.AppendLine("        is_tax, ")
        sql.AppendLine("        default_price, ")
        sql.AppendLine("        calculate_subject_type, ")
        sql.AppendLine("        subject_percent, ")
        sql.AppendLine("        note ")
        sql.AppendLine("    ) ")
        sql.AppendLine("    values ( ")
        sql.AppendLine("        @allowance_name, ")
        sql.AppendLine("        @priority, ")
        sql.AppendLine("        @is_payment, ")
        sql.AppendLine("        @is_tax, ")
        sql.AppendLine("        @default_price, ")
        sql.AppendLine("        @calculate_subject_type, ")
        sql.AppendLine("        @subject_percent, ")
        sql.AppendLine("        @note ")
        sql.AppendLine("    ); ")

        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("@allowance_name", allowance.Name)
        cmd.Parameters.AddWithValue("@priority", allowance.Priority)
        ' The AllowanceType value is the one bound to the is_payment column.
        cmd.Parameters.AddWithValue("@is_payment", allowance.AllowanceType)
        cmd.Parameters.AddWithValue("@is_tax", allowance.IsTax)
        cmd.Parameters.AddWithValue("@default_price", allowance.DefaultPrice)
        cmd.Parameters.AddWithValue("@calculate_subject_type", allowance.CalculateSubjectType)
        cmd.Parameters.AddWithValue("@subject_percent", allowance.SubjectPercent)
        ' Note is sent as held, so the "" default reaches the note column when nothing was set.
        cmd.Parameters.AddWithValue("@note", allowance.Note)

        Return cmd
    End Function

    ''' <summary>
    ''' Overwrites every saved column of the row from this object, not only the fields the user
    ''' changed.
    ''' </summary>
    Private Shared Function QueryUpdateAllowance(ByVal allowance As Allowance) As MySqlCommand
        Dim sql As New StringBuilder
        SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("update m_allowance ")
        sql.AppendLine("    set ")
        sql.AppendLine("        allowance_name = @allowance_name, ")
        sql.AppendLine("        priority = @priority, ")
        sql.AppendLine("        is_payment = @is_payment, ")
        sql.AppendLine("        is_tax = @is_tax, ")
        sql.AppendLine("        default_price = @default_price, ")
        sql.AppendLine("        calculate_subject_type = @calculate_subject_type, ")
        sql.AppendLine("        subject_percent = @subject_percent, ")
        sql.AppendLine("        note = @note ")
        sql.AppendLine("where ")
        sql.AppendLine("    allowance_id = @id; ")

        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("@allowance_name", allowance.Name)
        cmd.Parameters.AddWithValue("@priority", allowance.Priority)
        cmd.Parameters.AddWithValue("@is_payment", allowance.AllowanceType)
        cmd.Parameters.AddWithValue("@is_tax", allowance.IsTax)
        cmd.Parameters.AddWithValue("@default_price", allowance.DefaultPrice)
        cmd.Parameters.AddWithValue("@calculate_subject_type", allowance.CalculateSubjectType)
        cmd.Parameters.AddWithValue("@subject_percent", allowance.SubjectPercent)
        cmd.Parameters.AddWithValue("@note", allowance.Note)
        ' @id comes from Id and picks the row in the where clause. Every other parameter matches
        ' the insert one for one.
        cmd.Parameters.AddWithValue("@id", allowance.Id)

        Return cmd
    End Function

    ''' <summary>
    ''' 付帯作業を更新する
    ''' </summary>
    Public Shared Sub Update(ByVal allowance As Allowance)
        ' Same connection and transaction pattern as Delete and Regist, wrapped around the update
        ' command.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                db.BeginTransaction(IsolationLevel.RepeatableRead)
                db.ExecuteNonQuery(QueryUpdateAllowance(allowance))
                db.Commit()

            Catch ex As Exception
                db.Rollback()
                Throw

            End Try
        End Using
    End Sub

End Class
