Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Microsoft.Win32
Imports MySql.Data.MySqlClient

''' <summary>
''' Rows and settings the window view model tests need: delivery patterns, drivers, and confirmations answered in advance.
''' </summary>
Friend Module WindowTestData

    Private ReadOnly _random As New Random()

    ''' <summary>An id no other test row uses.</summary>
    Friend Function NewId() As Integer
        SyncLock _random
            Return 700000 + _random.Next(1, 99999999)
        End SyncLock
    End Function

    Friend Function NewOperator() As OperatorInfo
        Return New OperatorInfo()
    End Function

    Friend Function RunSql(sql As String, ParamArray values As Object()) As Integer
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Using command As New MySqlCommand(sql)
                For i = 0 To values.Length - 1
                    command.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Return db.ExecuteNonQuery(command)
            End Using
        End Using
    End Function

    Friend Function ReadSql(sql As String, ParamArray values As Object()) As Object
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Using command As New MySqlCommand(sql)
                For i = 0 To values.Length - 1
                    command.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Return db.ExecuteScalar(command)
            End Using
        End Using
    End Function

    ''' <summary>A delivery pattern of the basic price table, with one basic price row.</summary>
    Friend Function NewPattern(name As String) As Integer
        Dim id = NewId()
        RunSql("insert into m_ryoukin_kihon (pattern_id, ryoukin_kbn_id, pattern_name, unit_size, price) values (@p0, 1, @p1, 1, 1000)", id, name)
        Return id
    End Function

    ''' <summary>
    ''' A driver in the master, in service unless retired, in the group (0: none); its code is "T" and an unused
    ''' number unless one is given. Returns its id.
    ''' </summary>
    Friend Function NewDriver(name As String, Optional retired As Boolean = False, Optional code As String = Nothing,
                              Optional kana As String = "テスト", Optional groupId As Integer = 0) As Integer
        If code Is Nothing Then code = "T" & NewId().ToString()
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Using command As New MySqlCommand("insert into m_rider (rider_code, rider_mei, rider_mei_kana, group_id, taishoku_flg) values (@code, @name, @kana, @group, @retired)")
                command.Parameters.AddWithValue("@code", code)
                command.Parameters.AddWithValue("@name", name)
                command.Parameters.AddWithValue("@kana", kana)
                command.Parameters.AddWithValue("@group", groupId)
                command.Parameters.AddWithValue("@retired", If(retired, 1, 0))
                db.ExecuteNonQuery(command)
            End Using
            Return Convert.ToInt32(db.ExecuteScalar("select last_insert_id();"))
        End Using
    End Function

End Module

''' <summary>
''' Answers the named confirmations in advance, as a user who ticked "don't show again": the view model's command then
''' goes on without a dialog. The answers are removed again when disposed.
''' </summary>
Friend NotInheritable Class AnsweredDialogs
    Implements IDisposable

    Private Const Key As String = "Software\Microsoft\Windows\CurrentVersion\Explorer\DontShowMeThisDialogAgain"
    Private ReadOnly _names As String()

    Public Sub New(ParamArray names As String())
        _names = names
        Using registryKey = Registry.CurrentUser.CreateSubKey(Key)
            For Each name In names
                registryKey.SetValue(name, 6)
            Next
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Using registryKey = Registry.CurrentUser.CreateSubKey(Key)
            For Each name In _names
                registryKey.DeleteValue(name, False)
            Next
        End Using
    End Sub

End Class
