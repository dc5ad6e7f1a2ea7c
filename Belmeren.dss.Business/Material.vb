' Maps the m_material table to a bindable object and writes changes back to it. Each of the shared
' Regist, Update and Delete methods opens a connection from ConnectionInfo.ConnectionString and
' starts a repeatable-read transaction. It then runs one parameterized command built by the
' matching private Query function and commits. Insert and update read the same four properties
' (Name, MaterialType, Priority and Note), and update and delete match rows on material_id.
' Instance properties raise change notifications through Livet's NotificationObject so bound views
' refresh.
Imports Livet
Imports System.Text

Imports Belmeren.Database
Imports MySql.Data.MySqlClient
Imports System.Reflection


Public NotInheritable Class Material
    Inherits NotificationObject

    ''' <summary>
    ''' Removes the row whose material_id equals id. If no row matches, the statement simply affects
    ''' nothing.
    ''' </summary>
    Public Shared Sub Delete(ByVal id As Integer)

        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                db.BeginTransaction(IsolationLevel.RepeatableRead)
                db.ExecuteNonQuery(QueryDeleteMaterial(id))
                db.Commit()
            Catch ex As Exception
                db.Rollback()
                Return
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Inserts a new row from material's properties. material_id is left to the database, and the
    ''' new id is not read back, so material.Id keeps whatever value it had.
    ''' </summary>
    Public Shared Sub Regist(ByVal material As Material)
        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                db.BeginTransaction(IsolationLevel.RepeatableRead)
                db.ExecuteNonQuery(QueryInsertMaterial(material))
                db.Commit()
            Catch ex As Exception
                db.Rollback()
                Return
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' SetMethodAndDatabaseName gets the builder before the statement is appended, so anything it
    ''' writes comes ahead of the SQL text.
    ''' </summary>
    Private Shared Function QueryDeleteMaterial(ByVal id As Integer) As MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)

        sql.AppendLine("delete from m_material ")
        sql.AppendLine("where ")
        sql.AppendLine("    material_id = @id; ")

        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("@id", id)
        Return cmd
    End Function

    Private Shared Function QueryInsertMaterial(ByVal material As Material) As MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)

        sql.AppendLine("insert into m_material ")
        sql.AppendLine("    ( ")
        sql.AppendLine("        material_name, ")
        sql.AppendLine("        material_type, ")
        sql.AppendLine("        priority, ")
        sql.AppendLine("        note ")
        sql.AppendLine("    ) ")
        sql.AppendLine("    values ( ")
        sql.AppendLine("        @material_name, ")
        sql.AppendLine("        @material_type, ")
        sql.AppendLine("        @priority, ")
        sql.AppendLine("        @note ")
        sql.AppendLine("    ); ")

        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("@material_name", material.Name)
        cmd.Parameters.AddWithValue("@material_type", material.MaterialType)
        cmd.Parameters.AddWithValue("@priority", material.Priority)
        cmd.Parameters.AddWithValue("@note", material.Note)
        Return cmd
    End Function

    ''' <summary>
    ''' Overwrites all four editable columns at once, so a caller changing only Priority must still
    ''' hold the current Name, MaterialType and Note. Otherwise those columns are overwritten with
    ''' whatever the object carries.
    ''' </summary>
    Private Shared Function QueryUpdateMaterial(ByVal material As Material) As MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)

        sql.AppendLine("update m_material ")
        sql.AppendLine("    set ")
        sql.AppendLine("        material_name = @material_name, ")
        sql.AppendLine("        material_type = @material_type, ")
        sql.AppendLine("        priority = @priority, ")
        sql.AppendLine("        note = @note ")
        sql.AppendLine("where ")
        sql.AppendLine("    material_id = @id; ")

        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("@material_name", material.Name)
        cmd.Parameters.AddWithValue("@material_type", material.MaterialType)
        cmd.Parameters.AddWithValue("@priority", material.Priority)
        cmd.Parameters.AddWithValue("@note", material.Note)
        cmd.Parameters.AddWithValue("@id", material.Id)
        Return cmd
    End Function

    ''' <summary>
    ''' The row count from ExecuteNonQuery is ignored, so an Id that matches no row raises no error.
    ''' </summary>
    Public Shared Sub Update(ByVal material As Material)

        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                db.BeginTransaction(IsolationLevel.RepeatableRead)
                db.ExecuteNonQuery(QueryUpdateMaterial(material))
                db.Commit()
            Catch ex As Exception
                db.Rollback()
                Return
            End Try
        End Using
    End Sub
    Public Property Id() As Integer
        Get
            Return m_Id
        End Get
        Set(value As Integer)
            If m_Id = value Then Return
            m_Id = value
            Me.RaisePropertyChanged("Id")
        End Set
    End Property
    Private m_Id As Integer

    ''' <summary>
    ''' None of the queries in this class read or write this flag, so it lives only in memory.
    ''' </summary>
    Public Property IsChecked() As Boolean
        Get
            Return m_IsChecked
        End Get
        Set(value As Boolean)
            If m_IsChecked = value Then Return
            m_IsChecked = value
            Me.RaisePropertyChanged("IsChecked")
        End Set
    End Property
    Private m_IsChecked As Boolean
    ''' <summary>
    ''' The enum value is passed straight to AddWithValue in the insert and update commands.
    ''' </summary>
    Public Property MaterialType() As MaterialType
        Get
            Return m_MaterialType
        End Get
        Set(value As MaterialType)
            If m_MaterialType = value Then Return
            m_MaterialType = value
            Me.RaisePropertyChanged("MaterialType")
        End Set
    End Property
    Private m_MaterialType As MaterialType
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(value As String)
            If Object.Equals(Me.m_Name, value) Then Return
            Me.m_Name = value
            Me.RaisePropertyChanged("Name")
        End Set
    End Property
    Private m_Name As String
    ''' <summary>
    ''' The getter returns "" for Nothing, but the setter compares against the raw field. For
    ''' example, with m_Note = Nothing, setting "" stores "" and raises PropertyChanged even though
    ''' the getter's result does not change, while setting Nothing is a no-op.
    ''' </summary>
    Public Property Note() As String
        Get
            If m_Note Is Nothing Then
                Return ""
            End If
            Return m_Note
        End Get
        Set(value As String)
            If Object.Equals(Me.m_Note, value) Then Return
            Me.m_Note = value
            Me.RaisePropertyChanged("Note")
        End Set
    End Property
    Private m_Note As String
    Public Property Priority() As Integer
        Get
            Return m_Priority
        End Get
        Set(value As Integer)
            If m_Priority = value Then Return
            m_Priority = value
            Me.RaisePropertyChanged("Priority")
        End Set
    End Property
    Private m_Priority As Integer
End Class
