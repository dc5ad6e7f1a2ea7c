' Stores the full table of area-to-area prices for the current pattern in the MySQL table
' m_area_price, one row per AreaPrice property of this class. Insert shows a wait cursor, opens a
' single MySqlFacade from ConnectionInfo.ConnectionString, and calls InsertPrice for each pair in
' a fixed order; the facade is shared by every call and disposed when the sequence ends.
' InsertPrice builds a parameterized INSERT for one pair and takes the pattern id from
' Me.PatternInfo, so PatternInfo must be set before Insert runs. An exception from any InsertPrice
' ends the remaining calls, disposes the facade through Using and still passes through the Finally
' that restores the cursor.
Option Strict Off
Imports MySql.Data.MySqlClient
Imports System.Text
Imports System.Windows.Input
Imports Belmeren.Database
Imports Belmeren.Tools
Imports Belmeren.dss.Common

Partial Public NotInheritable Class AreaPrices
    Inherits Livet.NotificationObject
    Implements IDisposable

#Region "DB登録"

    ''' <summary>
    ''' 料金情報をDBに登録します。
    ''' </summary>
    Public Sub Insert()

        ' The override is set before the Try on purpose: once it is in place, the Finally at the
        ' end is guaranteed to clear it, even if opening the connection or any insert throws.
        Mouse.OverrideCursor = Cursors.Wait
        Try

            ' One facade serves every row of this run, so connection setup happens once rather
            ' than per pair; leaving the Using block, normally or by exception, disposes it.
            Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)

                '区域単位区域料金設定

                InsertPrice(db, AdachiToAdachi)
                ' Each call writes exactly one row, so the number of calls here is the number of
                ' rows added per Insert: 276, counting the AdachiToAdachi call just above. A pair
                ' property not listed here is never stored, so a newly added pair needs its own
                ' line in this sequence.
                InsertPrice(db, AdachiToArakawa)
                InsertPrice(db, AdachiToBunkyo)
                InsertPrice(db, AdachiToChiyoda)
                InsertPrice(db, AdachiToChuo)
                InsertPrice(db, AdachiToEdogawa)
                InsertPrice(db, AdachiToItabashi)
                InsertPrice(db, AdachiToKatsushika)
                InsertPrice(db, AdachiToKita)
                InsertPrice(db, AdachiToKoto)
                InsertPrice(db, AdachiToMeguro)
                InsertPrice(db, AdachiToMinato)
                InsertPrice(db, AdachiToNakano)
                InsertPrice(db, AdachiToNerima)
                InsertPrice(db, AdachiToOta)
                InsertPrice(db, AdachiToSetagaya)
                InsertPrice(db, AdachiToShibuya)
                InsertPrice(db, AdachiToShinagawa)
                InsertPrice(db, AdachiToShinjuku)
                InsertPrice(db, AdachiToSumida)
                InsertPrice(db, AdachiToTaito)
                InsertPrice(db, AdachiToToshima)
                ' The list is not a full square of every area against every other: each origin has
                ' its own set of destinations. Arakawa, for example, has 11 destinations starting
                ' here, while Adachi above has 22. Rows for a direction that does not appear in
                ' the list are simply never written.
                InsertPrice(db, ArakawaToArakawa)
                InsertPrice(db, ArakawaToBunkyo)
                InsertPrice(db, ArakawaToChiyoda)
                InsertPrice(db, ArakawaToChuo)
                InsertPrice(db, ArakawaToKoto)
                InsertPrice(db, ArakawaToMinato)
                InsertPrice(db, ArakawaToShibuya)
                InsertPrice(db, ArakawaToShinjuku)
                InsertPrice(db, ArakawaToSumida)
                InsertPrice(db, ArakawaToTaito)
                InsertPrice(db, ArakawaToToshima)
                InsertPrice(db, BunkyoToBunkyo)
                InsertPrice(db, BunkyoToChiyoda)
                InsertPrice(db, BunkyoToChuo)
                InsertPrice(db, BunkyoToMinato)
                ' Chiyoda has only its same-area entry as an origin; every other Chiyoda price in
                ' this list is written through an XToChiyoda property of another area.
                InsertPrice(db, ChiyodaToChiyoda)
                InsertPrice(db, ChuoToChiyoda)
                InsertPrice(db, ChuoToChuo)
                InsertPrice(db, EdogawaToArakawa)
                InsertPrice(db, EdogawaToBunkyo)
                InsertPrice(db, EdogawaToChiyoda)
                InsertPrice(db, EdogawaToChuo)
                InsertPrice(db, EdogawaToEdogawa)
                InsertPrice(db, EdogawaToItabashi)
                InsertPrice(db, EdogawaToKoto)
                InsertPrice(db, EdogawaToMeguro)
                InsertPrice(db, EdogawaToMinato)
                InsertPrice(db, EdogawaToNakano)
                InsertPrice(db, EdogawaToOta)
                InsertPrice(db, EdogawaToShibuya)
                InsertPrice(db, EdogawaToShinagawa)
                InsertPrice(db, EdogawaToShinjuku)
                InsertPrice(db, EdogawaToSumida)
                InsertPrice(db, EdogawaToTaito)
                InsertPrice(db, EdogawaToToshima)
                InsertPrice(db, ItabashiToArakawa)
                InsertPrice(db, ItabashiToBunkyo)
                InsertPrice(db, ItabashiToChiyoda)
                InsertPrice(db, ItabashiToChuo)
                InsertPrice(db, ItabashiToItabashi)
                InsertPrice(db, ItabashiToKoto)
                InsertPrice(db, ItabashiToMeguro)
                InsertPrice(db, ItabashiToMinato)
                InsertPrice(db, ItabashiToNakano)
                InsertPrice(db, ItabashiToOta)
                InsertPrice(db, ItabashiToShibuya)
                InsertPrice(db, ItabashiToShinagawa)
                InsertPrice(db, ItabashiToShinjuku)
                InsertPrice(db, ItabashiToSumida)
                InsertPrice(db, ItabashiToTaito)
                InsertPrice(db, ItabashiToToshima)
                InsertPrice(db, KatsushikaToArakawa)
                InsertPrice(db, KatsushikaToBunkyo)
                InsertPrice(db, KatsushikaToChiyoda)
                InsertPrice(db, KatsushikaToChuo)
                InsertPrice(db, KatsushikaToEdogawa)
                InsertPrice(db, KatsushikaToItabashi)
                InsertPrice(db, KatsushikaToKatsushika)
                InsertPrice(db, KatsushikaToKita)
                InsertPrice(db, KatsushikaToKoto)
                InsertPrice(db, KatsushikaToMeguro)
                InsertPrice(db, KatsushikaToMinato)
                InsertPrice(db, KatsushikaToNakano)
                InsertPrice(db, KatsushikaToNerima)
                InsertPrice(db, KatsushikaToOta)
                InsertPrice(db, KatsushikaToSetagaya)
                InsertPrice(db, KatsushikaToShibuya)
                InsertPrice(db, KatsushikaToShinagawa)
                InsertPrice(db, KatsushikaToShinjuku)
                InsertPrice(db, KatsushikaToSumida)
                InsertPrice(db, KatsushikaToTaito)
                InsertPrice(db, KatsushikaToToshima)
                InsertPrice(db, KitaToArakawa)
                InsertPrice(db, KitaToBunkyo)
                InsertPrice(db, KitaToChiyoda)
                InsertPrice(db, KitaToChuo)
                InsertPrice(db, KitaToEdogawa)
                InsertPrice(db, KitaToItabashi)
                InsertPrice(db, KitaToKita)
                InsertPrice(db, KitaToKoto)
                InsertPrice(db, KitaToMeguro)
                InsertPrice(db, KitaToMinato)
                InsertPrice(db, KitaToNakano)
                InsertPrice(db, KitaToNerima)
                InsertPrice(db, KitaToOta)
                InsertPrice(db, KitaToSetagaya)
                InsertPrice(db, KitaToShibuya)
                InsertPrice(db, KitaToShinagawa)
                InsertPrice(db, KitaToShinjuku)
                InsertPrice(db, KitaToSumida)
                InsertPrice(db, KitaToTaito)
                InsertPrice(db, KitaToToshima)
                InsertPrice(db, KotoToBunkyo)
                InsertPrice(db, KotoToChiyoda)
                InsertPrice(db, KotoToChuo)
                InsertPrice(db, KotoToKoto)
                InsertPrice(db, KotoToMinato)
                InsertPrice(db, KotoToShibuya)
                InsertPrice(db, KotoToShinjuku)
                InsertPrice(db, KotoToSumida)
                InsertPrice(db, KotoToTaito)
                InsertPrice(db, MeguroToArakawa)
                InsertPrice(db, MeguroToBunkyo)
                InsertPrice(db, MeguroToChiyoda)
                InsertPrice(db, MeguroToChuo)
                InsertPrice(db, MeguroToKoto)
                InsertPrice(db, MeguroToMeguro)
                InsertPrice(db, MeguroToMinato)
                InsertPrice(db, MeguroToNakano)
                InsertPrice(db, MeguroToShibuya)
                InsertPrice(db, MeguroToShinagawa)
                InsertPrice(db, MeguroToShinjuku)
                InsertPrice(db, MeguroToSumida)
                InsertPrice(db, MeguroToTaito)
                InsertPrice(db, MeguroToToshima)
                InsertPrice(db, MinatoToChiyoda)
                InsertPrice(db, MinatoToChuo)
                InsertPrice(db, MinatoToMinato)
                InsertPrice(db, NakanoToArakawa)
                InsertPrice(db, NakanoToBunkyo)
                InsertPrice(db, NakanoToChiyoda)
                InsertPrice(db, NakanoToChuo)
                InsertPrice(db, NakanoToKoto)
                InsertPrice(db, NakanoToMinato)
                InsertPrice(db, NakanoToNakano)
                InsertPrice(db, NakanoToShibuya)
                InsertPrice(db, NakanoToShinjuku)
                InsertPrice(db, NakanoToSumida)
                InsertPrice(db, NakanoToTaito)
                InsertPrice(db, NakanoToToshima)
                InsertPrice(db, NerimaToArakawa)
                InsertPrice(db, NerimaToBunkyo)
                InsertPrice(db, NerimaToChiyoda)
                InsertPrice(db, NerimaToChuo)
                InsertPrice(db, NerimaToEdogawa)
                InsertPrice(db, NerimaToItabashi)
                InsertPrice(db, NerimaToKoto)
                InsertPrice(db, NerimaToMeguro)
                InsertPrice(db, NerimaToMinato)
                InsertPrice(db, NerimaToNakano)
                InsertPrice(db, NerimaToNerima)
                InsertPrice(db, NerimaToOta)
                InsertPrice(db, NerimaToShibuya)
                InsertPrice(db, NerimaToShinagawa)
                InsertPrice(db, NerimaToShinjuku)
                InsertPrice(db, NerimaToSumida)
                InsertPrice(db, NerimaToTaito)
                InsertPrice(db, NerimaToToshima)
                InsertPrice(db, OtaToArakawa)
                InsertPrice(db, OtaToBunkyo)
                InsertPrice(db, OtaToChiyoda)
                InsertPrice(db, OtaToChuo)
                InsertPrice(db, OtaToKoto)
                InsertPrice(db, OtaToMeguro)
                InsertPrice(db, OtaToMinato)
                InsertPrice(db, OtaToNakano)
                InsertPrice(db, OtaToOta)
                InsertPrice(db, OtaToShibuya)
                InsertPrice(db, OtaToShinagawa)
                InsertPrice(db, OtaToShinjuku)
                InsertPrice(db, OtaToSumida)
                InsertPrice(db, OtaToTaito)
                InsertPrice(db, OtaToToshima)
                InsertPrice(db, SetagayaToArakawa)
                InsertPrice(db, SetagayaToBunkyo)
                InsertPrice(db, SetagayaToChiyoda)
                InsertPrice(db, SetagayaToChuo)
                InsertPrice(db, SetagayaToEdogawa)
                InsertPrice(db, SetagayaToItabashi)
                InsertPrice(db, SetagayaToKoto)
                InsertPrice(db, SetagayaToMeguro)
                InsertPrice(db, SetagayaToMinato)
                InsertPrice(db, SetagayaToNakano)
                InsertPrice(db, SetagayaToNerima)
                InsertPrice(db, SetagayaToOta)
                InsertPrice(db, SetagayaToSetagaya)
                InsertPrice(db, SetagayaToShibuya)
                InsertPrice(db, SetagayaToShinagawa)
                InsertPrice(db, SetagayaToShinjuku)
                InsertPrice(db, SetagayaToSumida)
                InsertPrice(db, SetagayaToTaito)
                InsertPrice(db, SetagayaToToshima)
                InsertPrice(db, ShibuyaToBunkyo)
                InsertPrice(db, ShibuyaToChiyoda)
                InsertPrice(db, ShibuyaToChuo)
                InsertPrice(db, ShibuyaToMinato)
                InsertPrice(db, ShibuyaToShibuya)
                InsertPrice(db, ShibuyaToShinjuku)
                InsertPrice(db, ShibuyaToSumida)
                InsertPrice(db, ShibuyaToTaito)
                InsertPrice(db, ShinagawaToArakawa)
                InsertPrice(db, ShinagawaToBunkyo)
                InsertPrice(db, ShinagawaToChiyoda)
                InsertPrice(db, ShinagawaToChuo)
                InsertPrice(db, ShinagawaToKoto)
                InsertPrice(db, ShinagawaToMinato)
                InsertPrice(db, ShinagawaToNakano)
                InsertPrice(db, ShinagawaToShibuya)
                InsertPrice(db, ShinagawaToShinagawa)
                InsertPrice(db, ShinagawaToShinjuku)
                InsertPrice(db, ShinagawaToSumida)
                InsertPrice(db, ShinagawaToTaito)
                InsertPrice(db, ShinagawaToToshima)
                InsertPrice(db, ShinjukuToBunkyo)
                InsertPrice(db, ShinjukuToChiyoda)
                InsertPrice(db, ShinjukuToChuo)
                InsertPrice(db, ShinjukuToMinato)
                InsertPrice(db, ShinjukuToShinjuku)
                ' Suginami appears only in this group. SuginamiToSuginami is the only entry with
                ' Suginami as destination, and SuginamiToAdachi is, together with AdachiToAdachi,
                ' the only one with Adachi as destination.
                InsertPrice(db, SuginamiToAdachi)
                InsertPrice(db, SuginamiToArakawa)
                InsertPrice(db, SuginamiToBunkyo)
                InsertPrice(db, SuginamiToChiyoda)
                InsertPrice(db, SuginamiToChuo)
                InsertPrice(db, SuginamiToEdogawa)
                InsertPrice(db, SuginamiToItabashi)
                InsertPrice(db, SuginamiToKatsushika)
                InsertPrice(db, SuginamiToKita)
                InsertPrice(db, SuginamiToKoto)
                InsertPrice(db, SuginamiToMeguro)
                InsertPrice(db, SuginamiToMinato)
                InsertPrice(db, SuginamiToNakano)
                InsertPrice(db, SuginamiToNerima)
                InsertPrice(db, SuginamiToOta)
                InsertPrice(db, SuginamiToSetagaya)
                InsertPrice(db, SuginamiToShibuya)
                InsertPrice(db, SuginamiToShinagawa)
                InsertPrice(db, SuginamiToShinjuku)
                InsertPrice(db, SuginamiToSuginami)
                InsertPrice(db, SuginamiToSumida)
                InsertPrice(db, SuginamiToTaito)
                InsertPrice(db, SuginamiToToshima)
                InsertPrice(db, SumidaToBunkyo)
                InsertPrice(db, SumidaToChiyoda)
                InsertPrice(db, SumidaToChuo)
                InsertPrice(db, SumidaToMinato)
                InsertPrice(db, SumidaToShinjuku)
                InsertPrice(db, SumidaToSumida)
                InsertPrice(db, SumidaToTaito)
                InsertPrice(db, TaitoToBunkyo)
                InsertPrice(db, TaitoToChiyoda)
                InsertPrice(db, TaitoToChuo)
                InsertPrice(db, TaitoToMinato)
                InsertPrice(db, TaitoToShinjuku)
                InsertPrice(db, TaitoToTaito)
                InsertPrice(db, ToshimaToBunkyo)
                InsertPrice(db, ToshimaToChiyoda)
                InsertPrice(db, ToshimaToChuo)
                InsertPrice(db, ToshimaToKoto)
                InsertPrice(db, ToshimaToMinato)
                InsertPrice(db, ToshimaToShibuya)
                InsertPrice(db, ToshimaToShinjuku)
                InsertPrice(db, ToshimaToSumida)
                InsertPrice(db, ToshimaToTaito)
                ' This is the last pair. The End Using that follows disposes the facade only after
                ' every insert above has run.
                InsertPrice(db, ToshimaToToshima)
            End Using

        Finally
            ' Setting Nothing removes the application-wide override so controls show their own
            ' cursors again; this runs whether Insert finished or threw.
            Mouse.OverrideCursor = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' 料金情報をDBに登録します。
    ''' </summary>
    ''' <param name="db">DB接続</param>
    ''' <param name="price">料金</param>
    ''' <remarks></remarks>
    Private Sub InsertPrice(ByVal db As MySqlFacade, ByVal price As AreaPrice)

        ' The SQL text is rebuilt for each pair. Only the parameter values differ between calls,
        ' and the text is identical every time.
        Dim sql As New StringBuilder()
        ' This is called on the empty builder before the INSERT text is appended, so anything it
        ' writes for the current method ends up ahead of the statement itself.
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        ' The column list and the VALUES list must stay in the same order (pattern_id,
        ' area_name_1, area_name_2, price). Swapping one without the other would store the wrong
        ' value in the wrong column, and no error would be raised.
        sql.AppendLine("insert into m_area_price ")
        sql.AppendLine("	(pattern_id, area_name_1, area_name_2, price) ")
        sql.AppendLine("values  ")
        sql.AppendLine("	(@pattern_id, @area_name_1, @area_name_2, @price); ")

        ' The command is built from text only and handed to db.ExecuteNonQuery for execution.
        ' Using disposes it after that call returns or throws, so no command outlives a single
        ' row.
        Using cmd As New MySqlCommand(sql.ToString())

            ' Every row from one Insert run gets the same pattern_id, so the table holds one
            ' complete price set per pattern. If PatternInfo is Nothing, reading Id throws
            ' NullReferenceException on the very first pair, and no rows are written.
            cmd.Parameters.AddWithValue("@pattern_id", Me.PatternInfo.Id)
            ' The area names are taken from the AreaPrice object itself, not from the property
            ' name it was read from. A property such as AdachiToKita therefore stores whatever
            ' AreaName1 and AreaName2 it holds.
            cmd.Parameters.AddWithValue("@area_name_1", price.AreaName1)
            cmd.Parameters.AddWithValue("@area_name_2", price.AreaName2)
            ' AddWithValue gives the parameter a type inferred from the runtime value of Price, so
            ' the column type in m_area_price must accept whatever that value is.
            cmd.Parameters.AddWithValue("@price", price.Price)

            ' Each pair is sent as a separate statement on the shared facade. A full Insert
            ' therefore makes 276 executions, and an exception here ends InsertPrice and with it
            ' the remaining calls in Insert.
            db.ExecuteNonQuery(cmd)
        End Using

    End Sub

#End Region

End Class
