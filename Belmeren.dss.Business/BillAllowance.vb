' Holds one allowance line attached to a bill for a driver and saves it to
' d_seikyuu_driver_allowance. The setters raise change notifications only on a real change, the
' same way the master allowance object does. Unlike that class, the shared Delete, Regist and
' Update here take an existing MySqlFacade and run a single statement with no transaction or error
' handling of their own. The caller therefore opens the connection, begins and ends the
' transaction, and can group several of these calls into one commit or rollback.
Imports System.Reflection
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Livet
Imports Belmeren.Database

''' <summary>
''' まとめ付帯作業
''' </summary>
Public NotInheritable Class BillAllowance
    Inherits NotificationObject


#Region "プロパティ"

    ''' <summary>
    ''' Written as text to allowance_name. The insert carries no master allowance id, so the name is
    ''' stored as a copy.
    ''' </summary>
    Private _AllowanceName As String

    Public Property AllowanceName() As String
        <DebuggerNonUserCode()> Get
            Return _AllowanceName
        End Get
        Set(ByVal value As String)
            If Equals(_AllowanceName, value) = False Then
                _AllowanceName = value
                RaisePropertyChanged("AllowanceName")
            End If
        End Set
    End Property

    Private _AllowanceType As BillAllowanceType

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

    ''' <summary>
    ''' Saved to the seikyuu_id column.
    ''' </summary>
    Private _BillId As Integer

    Public Property BillId() As Integer
        <DebuggerNonUserCode()> Get
            Return _BillId
        End Get
        Set(ByVal value As Integer)
            If _BillId <> value Then
                _BillId = value
                RaisePropertyChanged("BillId")
            End If
        End Set
    End Property

    Private _CalculateSubjectType As CalculateSubjectType

    Public Property CalculateSubjectType() As CalculateSubjectType
        Get
            Return _CalculateSubjectType
        End Get
        Set(ByVal value As CalculateSubjectType)
            If Equals(_CalculateSubjectType, value) = False Then
                _CalculateSubjectType = value
                RaisePropertyChanged("CalculateSubjectType")
            End If
        End Set
    End Property


    ''' <summary>
    ''' DriverCode, GroupName, IsLocked and IsChecked are never sent by the insert or update below,
    ''' so changes to them are not persisted here.
    ''' </summary>
    Private _DriverCode As String

    Public Property DriverCode() As String
        <DebuggerNonUserCode()> Get
            Return _DriverCode
        End Get
        Set(ByVal value As String)
            If Equals(_DriverCode, value) = False Then
                _DriverCode = value
                RaisePropertyChanged("DriverCode")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Saved to the driver_id column.
    ''' </summary>
    Private _DriverId As Integer

    Public Property DriverId() As Integer
        <DebuggerNonUserCode()> Get
            Return _DriverId
        End Get
        Set(ByVal value As Integer)
            If _DriverId <> value Then
                _DriverId = value
                RaisePropertyChanged("DriverId")
            End If
        End Set
    End Property

    Private _GroupName As String

    Public Property GroupName() As String
        <DebuggerNonUserCode()> Get
            Return _GroupName
        End Get
        Set(ByVal value As String)
            If Equals(_GroupName, value) = False Then
                _GroupName = value
                RaisePropertyChanged("GroupName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Key for the where clause of update and delete, on the column id. The insert leaves it out,
    ''' so this value is unchanged after Regist.
    ''' </summary>
    Private _Id As Integer

    Public Property Id() As Integer
        <DebuggerNonUserCode()> Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            If _Id <> value Then
                _Id = value
                RaisePropertyChanged("Id")
            End If
        End Set
    End Property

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

    Private _IsLocked As Boolean

    Public Property IsLocked() As Boolean
        Get
            Return _IsLocked
        End Get
        Set(ByVal value As Boolean)
            If _IsLocked <> value Then
                _IsLocked = value
                RaisePropertyChanged("IsLocked")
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


    ''' <summary>
    ''' Saved to price, whereas the master allowance saves its amount to default_price.
    ''' </summary>
    Private _Price As Decimal

    Public Property Price() As Decimal
        <DebuggerNonUserCode()> Get
            Return _Price
        End Get
        Set(ByVal value As Decimal)
            If _Price <> value Then
                _Price = value
                RaisePropertyChanged("Price")
            End If
        End Set
    End Property

    Private _SubjectPercent As Decimal

    ''' <remarks>
    ''' 対象額の割合。
    ''' </remarks>
    Public Property SubjectPercent() As Decimal
        <DebuggerNonUserCode()> Get
            Return _SubjectPercent
        End Get
        Set(ByVal value As Decimal)
            ' Decimal comparison is by value: replacing 0.5 with 0.50 raises no notification.
            If Not Equals(_SubjectPercent, value) Then
                _SubjectPercent = value
                RaisePropertyChanged("SubjectPercent")
            End If
        End Set
    End Property

#End Region


    ''' <summary>
    ''' まとめ付帯作業を削除する
    ''' </summary>
    Public Shared Sub Delete(ByVal id As Integer, ByVal db As MySqlFacade)
        ' Runs on the caller's connection and inside the caller's transaction, if any. An
        ' exception passes straight out, and rolling back is left to whoever began the
        ' transaction.
        db.ExecuteNonQuery(QueryDeleteAllowance(id))
    End Sub

    ''' <summary>
    ''' まとめ付帯作業を登録する
    ''' </summary>
    Public Shared Sub Regist(ByVal bill As BillAllowance, ByVal db As MySqlFacade)
        ' Same as Delete: nothing is committed here.
        db.ExecuteNonQuery(QueryInsertAllowance(bill))
    End Sub

    ''' <summary>
    ''' まとめ付帯作業を更新する
    ''' </summary>
    Public Shared Sub Update(ByVal bill As BillAllowance, ByVal db As MySqlFacade)
        ' Same as Delete: nothing is committed or rolled back here.
        db.ExecuteNonQuery(QueryUpdateAllowance(bill))
    End Sub

#Region "SQL生成用メソッド"

    Private Shared Function QueryDeleteAllowance(ByVal id As Integer) As MySqlCommand
        Dim sql As New StringBuilder
        ' Called before any SQL is added, as in every builder here, so its output precedes the
        ' statement.
        SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("delete from d_seikyuu_driver_allowance ")
        sql.AppendLine("where ")
        sql.AppendLine("    id = @id; ")

        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("@id", id)

        Return cmd
    End Function

    ''' <summary>
    ''' Eight columns are inserted, from seikyuu_id to subject_percent. The id column is left to the
    ''' table.
    ''' </summary>
    Private Shared Function QueryInsertAllowance(ByVal bill As BillAllowance) As MySqlCommand

        Dim sql As New StringBuilder
        SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("insert into d_seikyuu_driver_allowance ")
        sql.AppendLine("    ( ")
        sql.AppendLine("        seikyuu_id, ")
        sql.AppendLine("        driver_id, ")
        sql.AppendLine("        allowance_name, ")
        sql.AppendLine("        is_payment, ")
        sql.AppendLine("        is_tax, ")
        sql.AppendLine("        price, ")
        sql.AppendLine("        calculate_subject_type, ")
        sql.AppendLine("        subject_percent ")
        sql.AppendLine("    ) ")
        sql.AppendLine("    values ( ")
        sql.AppendLine("        @seikyuu_id, ")
        sql.AppendLine("        @driver_id, ")
        sql.AppendLine("        @allowance_name, ")
        sql.AppendLine("        @is_payment, ")
        sql.AppendLine("        @is_tax, ")
        sql.AppendLine("        @price, ")
        sql.AppendLine("        @calculate_subject_type, ")
        sql.AppendLine("        @subject_percent ")
        sql.AppendLine("    ); ")

        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("@seikyuu_id", bill.BillId)
        cmd.Parameters.AddWithValue("@driver_id", bill.DriverId)
        cmd.Parameters.AddWithValue("@allowance_name", bill.AllowanceName)
        ' AllowanceType goes to is_payment, the same mapping the master allowance uses.
        cmd.Parameters.AddWithValue("@is_payment", bill.AllowanceType)
        cmd.Parameters.AddWithValue("@is_tax", bill.IsTax)
        cmd.Parameters.AddWithValue("@price", bill.Price)
        cmd.Parameters.AddWithValue("@calculate_subject_type", bill.CalculateSubjectType)
        cmd.Parameters.AddWithValue("@subject_percent", bill.SubjectPercent)

        Return cmd
    End Function

    ''' <summary>
    ''' seikyuu_id and driver_id are rewritten too. Changing BillId or DriverId before Update
    ''' therefore moves the row to another bill or driver.
    ''' </summary>
    Private Shared Function QueryUpdateAllowance(ByVal bill As BillAllowance) As MySqlCommand
        Dim sql As New StringBuilder
        SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("update d_seikyuu_driver_allowance ")
        sql.AppendLine("    set ")
        sql.AppendLine("        seikyuu_id = @seikyuu_id, ")
        sql.AppendLine("        driver_id = @driver_id, ")
        sql.AppendLine("        allowance_name = @allowance_name, ")
        sql.AppendLine("        is_payment = @is_payment, ")
        sql.AppendLine("        is_tax = @is_tax, ")
        sql.AppendLine("        price = @price, ")
        sql.AppendLine("        calculate_subject_type = @calculate_subject_type, ")
        sql.AppendLine("        subject_percent = @subject_percent ")
        sql.AppendLine("where ")
        sql.AppendLine("    id = @id; ")

        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("@seikyuu_id", bill.BillId)
        cmd.Parameters.AddWithValue("@driver_id", bill.DriverId)
        cmd.Parameters.AddWithValue("@allowance_name", bill.AllowanceName)
        cmd.Parameters.AddWithValue("@is_payment", bill.AllowanceType)
        cmd.Parameters.AddWithValue("@is_tax", bill.IsTax)
        cmd.Parameters.AddWithValue("@price", bill.Price)
        cmd.Parameters.AddWithValue("@calculate_subject_type", bill.CalculateSubjectType)
        cmd.Parameters.AddWithValue("@subject_percent", bill.SubjectPercent)
        ' Only @id selects the row. The other eight parameters are bound exactly as in the insert.
        cmd.Parameters.AddWithValue("@id", bill.Id)

        Return cmd
    End Function

#End Region

End Class
