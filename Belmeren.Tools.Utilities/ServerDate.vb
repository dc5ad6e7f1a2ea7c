' The database server's clock, so every client stamps the same time.
Imports Belmeren.Database

''' <summary>
''' データベースサーバーの現在日時。
''' </summary>
''' <remarks>
''' 最初の呼出しでサーバーとの時刻の差を求め、以後はその差を端末の時刻に足して返す。
''' サーバーに接続できないときは端末の時刻を返し、1 分たってから再び問い合わせる。
''' </remarks>
Public NotInheritable Class ServerDate

    ''' <summary>
    ''' Guards _offset and _lastFailure. The query runs inside the lock, so simultaneous first calls
    ''' make only one query.
    ''' </summary>
    Private Shared ReadOnly _lock As New Object()
    ''' <summary>
    ''' Stays Nothing until a query succeeds; once set, it is never queried again.
    ''' </summary>
    Private Shared _offset As TimeSpan?
    ''' <summary>
    ''' Time of the last failed query, used to wait RetryInterval before the next try.
    ''' </summary>
    Private Shared _lastFailure As DateTime?

    ''' <summary>接続に失敗してから再び問い合わせるまでの時間。</summary>
    Private Shared ReadOnly RetryInterval As TimeSpan = TimeSpan.FromMinutes(1)

    Private Sub New()
    End Sub

    ''' <summary>
    ''' サーバーの現在日時を返す。サーバーの NOW() と同じく秒単位 (1 秒未満は切り捨て)。
    ''' </summary>
    Public Shared Function Now() As DateTime
        Dim offset = GetOffset()
        ' Without an offset, the terminal's own clock is used.
        Dim value = DateTime.Now + offset.GetValueOrDefault()
        ' Drops the fraction of a second and keeps Kind, so 12:00:00.7 becomes 12:00:00.
        Return New DateTime(value.Ticks - value.Ticks Mod TimeSpan.TicksPerSecond, value.Kind)
    End Function

    Private Shared Function GetOffset() As TimeSpan?
        SyncLock _lock
            ' With no connection string, returns without querying and without recording a failure.
            If _offset.HasValue OrElse Not ConnectionInfo.HasConnectionString Then Return _offset
            ' Within a minute of a failure, returns the unset offset without querying.
            If _lastFailure.HasValue AndAlso DateTime.Now - _lastFailure.Value < RetryInterval Then Return _offset
            Try
                Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                    Dim before = DateTime.Now
                    Dim value = db.ExecuteScalar("select now();")
                    Dim after = DateTime.Now
                    If value IsNot Nothing AndAlso Not Convert.IsDBNull(value) Then
                        ' Assumes the server read its clock halfway through the round trip. For
                        ' example, if before is 10:00:00.0 and after is 10:00:00.4, local is
                        ' 10:00:00.2, and a server time of 10:00:05 gives an offset of 4.8
                        ' seconds.
                        Dim local = before + TimeSpan.FromTicks((after - before).Ticks \ 2)
                        _offset = Convert.ToDateTime(value) - local
                        ' サーバーの時刻は秒単位なので、1 秒未満の差は端末の時刻の揺れとみなす。
                        If Math.Abs(_offset.Value.TotalSeconds) < 1 Then _offset = TimeSpan.Zero
                    End If
                End Using
            Catch ex As Exception When TypeOf ex Is MySql.Data.MySqlClient.MySqlException OrElse TypeOf ex Is InvalidOperationException OrElse TypeOf ex Is TimeoutException
                ' Only these exception types are recorded as failures; others pass to the caller.
                ' A Nothing or DBNull result records no failure, so the next call queries again.
                _lastFailure = DateTime.Now
                Trace.TraceWarning("ServerDate: {0}", ex.Message)
            End Try
            Return _offset
        End SyncLock
    End Function

End Class
