' A delivery pattern (配送種別) of the basic price table, which 021 and the screens choose prices by.
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Map

''' <summary>
''' 配送種別 (料金パターン) 一件分の情報。料金基本マスタ (m_ryoukin_kihon) のパターンを表します。
''' </summary>
Public NotInheritable Class PatternInfo
    Inherits Livet.NotificationObject

    ''' <summary>
    ''' パターンIDを取得、設定します。0 はパターン未選択を表します。
    ''' </summary>
    Public Property Id As Integer

    ''' <summary>
    ''' パターン名を取得、設定します。
    ''' </summary>
    Public Property Name As String = String.Empty

    ''' <summary>
    ''' 料金の計算タイプを取得、設定します。
    ''' </summary>
    Public Property CalculateType As CalculateType

    ''' <summary>
    ''' 表示色 (#RRGGBB または #AARRGGBB) を取得、設定します。空のときは白で表示します。
    ''' </summary>
    Public Property ColorCode As String = String.Empty

    ''' <summary>
    ''' 高速道路の料金の扱い (m_ryoukin_kihon.highway_toll_type、0 は使わない) を取得、設定します。
    ''' </summary>
    Public Property Tallway As Integer

    ''' <summary>
    ''' 表示色を取得します。
    ''' </summary>
    Public ReadOnly Property DisplayColor As System.Windows.Media.Color
        Get
            ' ParseColor turns ColorCode into one 32-bit ARGB number, so this getter yields a
            ' color even when the stored code is empty or not hex.
            Dim argb = ParseColor(ColorCode)
            ' Each shift takes one byte, from alpha in the top eight bits down to blue in the
            ' lowest; for example 0xFF3366CC gives A 255, R 0x33, G 0x66 and B 0xCC.
            Return System.Windows.Media.Color.FromArgb(CByte((argb >> 24) And &HFF), CByte((argb >> 16) And &HFF), CByte((argb >> 8) And &HFF), CByte(argb And &HFF))
        End Get
    End Property

    ''' <summary>
    ''' 距離で料金を計算するパターン (計算タイプが直線距離・ルート・ハイブリッド) かを取得します。
    ''' </summary>
    Public ReadOnly Property IsDistance As Boolean
        Get
            ' Only these three calculation types count as distance based; any other value gives
            ' False, including a number outside the enum that FromRow casts in.
            Return CalculateType = Map.CalculateType.StraightDistance OrElse
                   CalculateType = Map.CalculateType.Route OrElse
                   CalculateType = Map.CalculateType.Hybrid
        End Get
    End Property

    ''' <summary>
    ''' FromRow fills this backing field directly, so a freshly read pattern raises no change
    ''' notification.
    ''' </summary>
    Private _HasDistance As Boolean

    ''' <summary>
    ''' 距離別料金が登録されているかを取得、設定します。
    ''' </summary>
    Public Property HasDistance As Boolean
        Get
            Return _HasDistance
        End Get
        Set(value As Boolean)
            ' Listeners hear only about real changes; setting the same value again is silent.
            If _HasDistance <> value Then
                _HasDistance = value
                RaisePropertyChanged("HasDistance")
            End If
        End Set
    End Property

    Private _IsChecked As Boolean

    ''' <summary>
    ''' 一覧で選ばれている (検索・集計の対象にする) かを取得、設定します。
    ''' </summary>
    Public Property IsChecked As Boolean
        Get
            Return _IsChecked
        End Get
        Set(value As Boolean)
            If _IsChecked <> value Then
                _IsChecked = value
                ' The field changes even while IsLocked is True; only the notification is held
                ' back until RaiseIsChecked is called.
                If Not IsLocked Then RaisePropertyChanged("IsChecked")
            End If
        End Set
    End Property

    ''' <summary>
    ''' True の間は IsChecked の変更を知らせません (選択の一覧を開いている間など)。後で <see cref="RaiseIsChecked"/> でまとめて知らせます。
    ''' </summary>
    Public Property IsLocked As Boolean

    ''' <summary>
    ''' IsChecked の変更を知らせます。
    ''' </summary>
    Public Sub RaiseIsChecked()
        RaisePropertyChanged("IsChecked")
    End Sub

    ''' <summary>
    ''' パターンIDからパターン情報を取得します。該当がないときは Id だけを持つインスタンスを返します。
    ''' </summary>
    Public Shared Function Create(id As Integer) As PatternInfo
        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Using command = GetPatternQuery(id)
                Using table = db.GetDataTable(command)
                    ' A missing pattern still yields an object: Name and ColorCode stay empty and
                    ' CalculateType keeps its default.
                    If table.Rows.Count = 0 Then Return New PatternInfo With {.Id = id}
                    Return FromRow(table.Rows(0))
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' パターン名を返します。
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function

    ''' <summary>
    ''' パターンを取得するクエリ。patternId が Nothing のときは全パターンを返します。
    ''' </summary>
    Friend Shared Function GetPatternQuery(patternId As Integer?) As MySqlCommand
        Dim sql As New StringBuilder()
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        sql.AppendLine("select ")
        sql.AppendLine("    mrk.pattern_id, ")
        ' The basic price table can hold several rows per pattern, so max picks one value per
        ' group. Coalesce turns nulls into '' or 0 so that FromRow can read every column.
        sql.AppendLine("    coalesce(max(mrk.pattern_name), '') as pattern_name, ")
        sql.AppendLine("    coalesce(max(mrk.calculate_type), 0) as calculate_type, ")
        sql.AppendLine("    coalesce(max(mpc.color), '') as color, ")
        sql.AppendLine("    coalesce(max(mrk.highway_toll_type), 0) as highway_toll_type, ")
        ' MySQL evaluates exists to 1 or 0, and FromRow reads that as HasDistance.
        sql.AppendLine("    exists (select * from m_distance_price mdp where mdp.pattern_id = mrk.pattern_id) as has_distance ")
        sql.AppendLine("from m_ryoukin_kihon mrk ")
        ' The left join keeps patterns that have no color row; their color comes back as '' and
        ' shows as white.
        sql.AppendLine("    left join m_pattern_color mpc on mpc.pattern_id = mrk.pattern_id ")
        ' This where clause and the parameter added after it are both guarded by HasValue and must
        ' stay paired.
        If patternId.HasValue Then sql.AppendLine("where mrk.pattern_id = @pattern_id ")
        sql.AppendLine("group by mrk.pattern_id ")
        sql.AppendLine("order by mrk.pattern_id; ")

        Dim command As New MySqlCommand(sql.ToString())
        If patternId.HasValue Then command.Parameters.AddWithValue("@pattern_id", patternId.Value)
        Return command
    End Function

    ''' <summary>
    ''' クエリ結果の行からパターン情報を作ります。
    ''' </summary>
    Friend Shared Function FromRow(row As DataRow) As PatternInfo
        ' Expects the column names that GetPatternQuery produces; _HasDistance is set through the
        ' field, so no PropertyChanged fires while the object is built.
        Return New PatternInfo With {
            .Id = row.ToInt32("pattern_id"),
            .Name = row.Item("pattern_name").ToString(),
            .CalculateType = CType(row.ToInt32("calculate_type"), CalculateType),
            .ColorCode = row.Item("color").ToString(),
            .Tallway = row.ToInt32("highway_toll_type"),
            ._HasDistance = row.ToInt32("has_distance") <> 0}
    End Function

    Private Shared Function ParseColor(code As String) As UInteger
        ' Nothing is treated as empty, and surrounding spaces and leading # signs are removed
        ' before parsing.
        Dim text = If(code, String.Empty).Trim().TrimStart("#"c)
        Dim value As UInteger
        ' Empty text, non-hex characters or more than eight digits make TryParse fail, and the
        ' result is opaque white.
        If Not UInteger.TryParse(text, Globalization.NumberStyles.HexNumber, Globalization.CultureInfo.InvariantCulture, value) Then Return &HFFFFFFFFUI
        ' Codes of up to six digits get full alpha, so #3366CC becomes 0xFF3366CC, while #80FF0000
        ' keeps its alpha of 0x80.
        If text.Length <= 6 Then value = value Or &HFF000000UI
        Return value
    End Function

End Class
