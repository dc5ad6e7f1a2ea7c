Imports System.Text
Imports Belmeren.Database
Imports MySql.Data.MySqlClient

''' <summary>
''' 料金パターンの単価 (料金基本マスター m_ryoukin_kihon) を持ち、数量から料金を計算します。
''' 単価は「単位ごとの金額」で、数量は単位で切り上げて数えます (単位 30 分・単価 1,000 円なら 45 分は 2,000 円)。
''' </summary>
Public NotInheritable Class RateManager

    ''' <summary>
    ''' Holds one Rate per price type and is filled only by the constructor. When the query returns
    ''' the same ryoukin_kbn_id twice, the later row replaces the earlier one.
    ''' </summary>
    Private ReadOnly _rates As New Dictionary(Of PriceTypes, Rate)

    ''' <summary>料金パターン ID</summary>
    Public ReadOnly Property PatternId As Integer

    ''' <summary>料金パターンの単価を読み込みます。</summary>
    Public Sub New(ByVal patternId As Integer, ByVal db As MySqlFacade)
        Me.PatternId = patternId
        Dim sql As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sql, Reflection.MethodBase.GetCurrentMethod())
        ' Coalesce turns a NULL unit_size or price into 0, so each Rate is built from a value
        ' rather than DBNull.
        sql.AppendLine("select ryoukin_kbn_id, coalesce(unit_size, 0) as unit_size, coalesce(price, 0) as price ")
        sql.AppendLine("from m_ryoukin_kihon ")
        sql.AppendLine("where pattern_id = @pattern_id ")
        Dim command As New MySqlCommand(sql.ToString())
        command.Parameters.AddWithValue("@pattern_id", patternId)
        For Each row As DataRow In db.GetDataTable(command).Rows
            ' The id is converted to Int32 and cast to PriceTypes with no check, so an id with no
            ' named member still becomes a key.
            _rates(CType(Convert.ToInt32(row("ryoukin_kbn_id")), PriceTypes)) = New Rate(row("unit_size"), row("price"))
        Next
    End Sub

    ''' <summary>料金区分の単価。パターンにない区分は Nothing です。</summary>
    Public Function GetRate(ByVal type As PriceTypes) As Rate
        Dim rate As Rate = Nothing
        _rates.TryGetValue(type, rate)
        Return rate
    End Function

    ''' <summary>料金区分の数量分の料金。単価のない区分と数量 0 以下は 0 円です。</summary>
    Public Function GetPrice(ByVal type As PriceTypes, ByVal quantity As Decimal) As Decimal
        Dim rate = GetRate(type)
        If rate Is Nothing OrElse quantity <= 0D Then
            Return 0D
        End If
        ' The quantity is divided by the unit, rounded up to whole units, then priced. With
        ' SafetyUnit 30 and Price 1000, a quantity of 45 gives 1.5, rounds up to 2 and returns
        ' 2000.
        Return Math.Ceiling(quantity / rate.SafetyUnit) * rate.Price
    End Function

End Class
