' Represents one link between a customer and a delivery service as a bindable object, and writes
' single changes for that link to m_kokyaku_takuhaibin. Each property raises PropertyChanged
' through Livet's NotificationObject only when the new value differs, so assigning the same value
' again causes no UI refresh. Delete, Update and Regist each open their own connection and
' transaction, run one statement keyed on the customer and delivery ids, and commit. An exception
' is rolled back and not rethrown, so callers get no sign of failure.
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database.ConnectionInfo
Imports Belmeren.Database.DbModule
Imports Belmeren.Tools.Win32
Imports Livet
Public Class CustomerDelivery
    Inherits NotificationObject

    Public Property CustomerId As Integer
        Set(value As Integer)
            If Me._CustomerId <> value Then
                Me._CustomerId = value
                RaisePropertyChanged("CustomerId")
            End If
        End Set
        Get
            Return Me._CustomerId
        End Get
    End Property
    Dim _CustomerId As Integer

    Public Property DeliveryId As Integer
        Set(value As Integer)
            If Me._DeliveryId <> value Then
                Me._DeliveryId = value
                RaisePropertyChanged("DeliveryId")
            End If
        End Set
        Get
            Return Me._DeliveryId
        End Get
    End Property
    Dim _DeliveryId As Integer

    ''' <summary>
    ''' No database method here reads or writes this flag. It only carries selection state while the
    ''' object is bound.
    ''' </summary>
    Public Property IsChecked As Boolean
        Set(value As Boolean)
            If Me._IsChecked <> value Then
                Me._IsChecked = value
                RaisePropertyChanged("IsChecked")
            End If
        End Set
        Get
            Return Me._IsChecked
        End Get
    End Property
    Dim _IsChecked As Boolean

    Public Property IsTax As Boolean
        Set(value As Boolean)
            If Me._IsTax <> value Then
                Me._IsTax = value
                RaisePropertyChanged("IsTax")
            End If
        End Set
        Get
            Return Me._IsTax
        End Get
    End Property
    Dim _IsTax As Boolean

    ''' <summary>
    ''' Filled from the delivery service's unit price on load. Update and Regist do not write it
    ''' back.
    ''' </summary>
    Public Property Price As Decimal
        Set(value As Decimal)
            If Me._Price <> value Then
                Me._Price = value
                RaisePropertyChanged("Price")
            End If
        End Set
        Get
            Return Me._Price
        End Get
    End Property
    Dim _Price As Decimal

    ''' <summary>
    ''' Removes the single link for the given pair of ids. It is shared, so it needs no loaded
    ''' instance. If no row matches, the delete affects nothing and still commits.
    ''' </summary>
    Public Overloads Shared Sub Delete(customerId As Integer, deliveryId As Integer)
        Dim sql = New StringBuilder()

        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())

        sql.AppendLine("delete from m_kokyaku_takuhaibin ")
        sql.AppendLine("where kokyaku_id = @kokyaku_id and takuhaibin_id = @takuhaibin_id; ")

        Using com = New MySqlCommand(sql.ToString())

            com.Parameters.AddWithValue("@kokyaku_id", customerId)
            com.Parameters.AddWithValue("@takuhaibin_id", deliveryId)

            Using db = MySqlFacade.Create(ConnectionString)
                Try

                    db.BeginTransaction(IsolationLevel.RepeatableRead)
                    db.ExecuteNonQuery(com)
                    db.Commit()

                Catch ex As Exception
                    db.Rollback()
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Only is_tax changes. The customer and delivery ids form the key in the where clause, so
    ''' changing either property before calling this targets a different row rather than re-keying
    ''' this one. If no row matches, nothing is updated and no error follows.
    ''' </summary>
    Public Overloads Sub Update()
        Dim sql = New StringBuilder()

        sql.AppendLine("update m_kokyaku_takuhaibin ")
        sql.AppendLine("	set is_tax = @is_tax ")
        sql.AppendLine("where ")
        sql.AppendLine("	    kokyaku_id = @kokyaku_id and ")
        sql.AppendLine("	    takuhaibin_id = @takuhaibin_id; ")

        Using com = New MySqlCommand(sql.ToString())

            com.Parameters.AddWithValue("@kokyaku_id", Me.CustomerId)
            com.Parameters.AddWithValue("@takuhaibin_id", Me.DeliveryId)
            com.Parameters.AddWithValue("@is_tax", Me.IsTax)

            Using db = MySqlFacade.Create(ConnectionString)
                Try

                    db.BeginTransaction(IsolationLevel.RepeatableRead)
                    db.ExecuteNonQuery(com)
                    db.Commit()

                Catch ex As Exception
                    db.Rollback()
                End Try
            End Using
        End Using

    End Sub
    ''' <summary>
    ''' Inserts this object as a new link using its current ids and tax flag. Price is not stored,
    ''' because it is read from the delivery service's row on load.
    ''' </summary>
    Public Overloads Sub Regist()

        Dim sql = New StringBuilder()

        sql.AppendLine("insert into m_kokyaku_takuhaibin ( kokyaku_id, takuhaibin_id, is_tax )  ")
        sql.AppendLine("values ( @kokyaku_id, @takuhaibin_id, @is_tax ); ")

        Using com = New MySqlCommand(sql.ToString())

            com.Parameters.AddWithValue("@kokyaku_id", Me.CustomerId)
            com.Parameters.AddWithValue("@takuhaibin_id", Me.DeliveryId)
            com.Parameters.AddWithValue("@is_tax", Me.IsTax)

            Using db = MySqlFacade.Create(ConnectionString)
                Try

                    db.BeginTransaction(IsolationLevel.RepeatableRead)
                    db.ExecuteNonQuery(com)
                    db.Commit()

                Catch ex As Exception
                    db.Rollback()
                End Try
            End Using
        End Using

    End Sub


End Class
