' Keeps one AreaPrice for each start/goal pair of areas, plus a PatternInfo and a HasData flag, on
' a Livet NotificationObject so that bound views are told about each change. Each public property
' wraps a backing field and raises PropertyChanged under its own name, but only when the new value
' differs from the stored one. The pair fields form a triangle over one fixed area order (Chiyoda,
' Chuo, Minato, Bunkyo, Shinjuku, Taito, Sumida, Shibuya, Koto, Toshima, Arakawa, Nakano,
' Shinagawa, Meguro, Ota, Itabashi, Edogawa, Nerima, Setagaya, Kita, Katsushika, Adachi,
' Suginami). Each start area is paired with every area from Chiyoda up to itself, which gives 1 +
' 2 + ... + 23 = 276 AreaPrice fields. Dispose drops those references only once, guarded by
' disposedValue.
Option Explicit On

Partial NotInheritable Public Class AreaPrices
    Inherits Livet.NotificationObject
    Implements IDisposable

    ''' <summary>
    ''' Set at the end of the first Dispose(disposing) call so that later calls skip the clearing.
    ''' The property setters in this class do not check it, so values can still be assigned after
    ''' disposal.
    ''' </summary>
    Private disposedValue As Boolean

    ''' <summary>
    ''' Fields are grouped by start area. Each group runs through the fixed area order up to the
    ''' start area itself. For two different areas, the field is named with the area that comes
    ''' later in the order as the start. Suginami is last, so its row is the full 23: these five
    ''' fields plus the eighteen wrapped by the properties below (SuginamiToChiyoda through
    ''' SuginamiToNerima). The pair Adachi and Suginami is therefore held only as SuginamiToAdachi,
    ''' and the same-area entry is SuginamiToSuginami.
    ''' </summary>
    Private _SuginamiToSetagaya As AreaPrice
    Private _SuginamiToKita As AreaPrice
    Private _SuginamiToKatsushika As AreaPrice
    Private _SuginamiToAdachi As AreaPrice
    Private _SuginamiToSuginami As AreaPrice
    ''' <summary>
    ''' Adachi is 22nd in the order, so its row has 22 fields, from AdachiToChiyoda to
    ''' AdachiToAdachi. A pair of Adachi with any earlier area, such as Koto, is looked up here as
    ''' AdachiToKoto, never under the other area's name.
    ''' </summary>
    Private _AdachiToChiyoda As AreaPrice
    Private _AdachiToChuo As AreaPrice
    Private _AdachiToMinato As AreaPrice
    Private _AdachiToBunkyo As AreaPrice
    Private _AdachiToShinjuku As AreaPrice
    Private _AdachiToTaito As AreaPrice
    Private _AdachiToSumida As AreaPrice
    Private _AdachiToShibuya As AreaPrice
    Private _AdachiToKoto As AreaPrice
    Private _AdachiToToshima As AreaPrice
    Private _AdachiToArakawa As AreaPrice
    Private _AdachiToNakano As AreaPrice
    Private _AdachiToShinagawa As AreaPrice
    Private _AdachiToMeguro As AreaPrice
    Private _AdachiToOta As AreaPrice
    Private _AdachiToItabashi As AreaPrice
    Private _AdachiToEdogawa As AreaPrice
    Private _AdachiToNerima As AreaPrice
    Private _AdachiToSetagaya As AreaPrice
    Private _AdachiToKita As AreaPrice
    Private _AdachiToKatsushika As AreaPrice
    Private _AdachiToAdachi As AreaPrice
    ''' <summary>
    ''' Katsushika's row is 21 long and stops at KatsushikaToKatsushika. Its pairs with Adachi and
    ''' Suginami sit in those two later rows, as AdachiToKatsushika and SuginamiToKatsushika.
    ''' </summary>
    Private _KatsushikaToChiyoda As AreaPrice
    Private _KatsushikaToChuo As AreaPrice
    Private _KatsushikaToMinato As AreaPrice
    Private _KatsushikaToBunkyo As AreaPrice
    Private _KatsushikaToShinjuku As AreaPrice
    Private _KatsushikaToTaito As AreaPrice
    Private _KatsushikaToSumida As AreaPrice
    Private _KatsushikaToShibuya As AreaPrice
    Private _KatsushikaToKoto As AreaPrice
    Private _KatsushikaToToshima As AreaPrice
    Private _KatsushikaToArakawa As AreaPrice
    Private _KatsushikaToNakano As AreaPrice
    Private _KatsushikaToShinagawa As AreaPrice
    Private _KatsushikaToMeguro As AreaPrice
    Private _KatsushikaToOta As AreaPrice
    Private _KatsushikaToItabashi As AreaPrice
    Private _KatsushikaToEdogawa As AreaPrice
    Private _KatsushikaToNerima As AreaPrice
    Private _KatsushikaToSetagaya As AreaPrice
    Private _KatsushikaToKita As AreaPrice
    Private _KatsushikaToKatsushika As AreaPrice
    ''' <summary>
    ''' Kita is 20th, giving 20 fields that end with KitaToKita. Worked lookup: for Kita and
    ''' Setagaya the later area is Kita, so the entry is KitaToSetagaya.
    ''' </summary>
    Private _KitaToChiyoda As AreaPrice
    Private _KitaToChuo As AreaPrice
    Private _KitaToMinato As AreaPrice
    Private _KitaToBunkyo As AreaPrice
    Private _KitaToShinjuku As AreaPrice
    Private _KitaToTaito As AreaPrice
    Private _KitaToSumida As AreaPrice
    Private _KitaToShibuya As AreaPrice
    Private _KitaToKoto As AreaPrice
    Private _KitaToToshima As AreaPrice
    Private _KitaToArakawa As AreaPrice
    Private _KitaToNakano As AreaPrice
    Private _KitaToShinagawa As AreaPrice
    Private _KitaToMeguro As AreaPrice
    Private _KitaToOta As AreaPrice
    Private _KitaToItabashi As AreaPrice
    Private _KitaToEdogawa As AreaPrice
    Private _KitaToNerima As AreaPrice
    Private _KitaToSetagaya As AreaPrice
    Private _KitaToKita As AreaPrice
    ''' <summary>
    ''' Setagaya's row has 19 fields. For Setagaya and Nerima the later area is Setagaya, so the
    ''' entry is SetagayaToNerima. For Setagaya and Kita it is KitaToSetagaya in the row above.
    ''' </summary>
    Private _SetagayaToChiyoda As AreaPrice
    Private _SetagayaToChuo As AreaPrice
    Private _SetagayaToMinato As AreaPrice
    Private _SetagayaToBunkyo As AreaPrice
    Private _SetagayaToShinjuku As AreaPrice
    Private _SetagayaToTaito As AreaPrice
    Private _SetagayaToSumida As AreaPrice
    Private _SetagayaToShibuya As AreaPrice
    Private _SetagayaToKoto As AreaPrice
    Private _SetagayaToToshima As AreaPrice
    Private _SetagayaToArakawa As AreaPrice
    Private _SetagayaToNakano As AreaPrice
    Private _SetagayaToShinagawa As AreaPrice
    Private _SetagayaToMeguro As AreaPrice
    Private _SetagayaToOta As AreaPrice
    Private _SetagayaToItabashi As AreaPrice
    Private _SetagayaToEdogawa As AreaPrice
    Private _SetagayaToNerima As AreaPrice
    Private _SetagayaToSetagaya As AreaPrice
    ''' <summary>
    ''' Nerima is 18th, giving 18 fields that end at NerimaToNerima. The Suginami–Nerima pair is the
    ''' last property in this class, SuginamiToNerima.
    ''' </summary>
    Private _NerimaToChiyoda As AreaPrice
    Private _NerimaToChuo As AreaPrice
    Private _NerimaToMinato As AreaPrice
    Private _NerimaToBunkyo As AreaPrice
    Private _NerimaToShinjuku As AreaPrice
    Private _NerimaToTaito As AreaPrice
    Private _NerimaToSumida As AreaPrice
    Private _NerimaToShibuya As AreaPrice
    Private _NerimaToKoto As AreaPrice
    Private _NerimaToToshima As AreaPrice
    Private _NerimaToArakawa As AreaPrice
    Private _NerimaToNakano As AreaPrice
    Private _NerimaToShinagawa As AreaPrice
    Private _NerimaToMeguro As AreaPrice
    Private _NerimaToOta As AreaPrice
    Private _NerimaToItabashi As AreaPrice
    Private _NerimaToEdogawa As AreaPrice
    Private _NerimaToNerima As AreaPrice
    ''' <summary>
    ''' Edogawa's row has 17 entries. Edogawa comes after Itabashi in the order, so their shared
    ''' price is EdogawaToItabashi.
    ''' </summary>
    Private _EdogawaToChiyoda As AreaPrice
    Private _EdogawaToChuo As AreaPrice
    Private _EdogawaToMinato As AreaPrice
    Private _EdogawaToBunkyo As AreaPrice
    Private _EdogawaToShinjuku As AreaPrice
    Private _EdogawaToTaito As AreaPrice
    Private _EdogawaToSumida As AreaPrice
    Private _EdogawaToShibuya As AreaPrice
    Private _EdogawaToKoto As AreaPrice
    Private _EdogawaToToshima As AreaPrice
    Private _EdogawaToArakawa As AreaPrice
    Private _EdogawaToNakano As AreaPrice
    Private _EdogawaToShinagawa As AreaPrice
    Private _EdogawaToMeguro As AreaPrice
    Private _EdogawaToOta As AreaPrice
    Private _EdogawaToItabashi As AreaPrice
    Private _EdogawaToEdogawa As AreaPrice
    ''' <summary>
    ''' Itabashi is 16th, so its row has 16 entries from ItabashiToChiyoda to ItabashiToItabashi.
    ''' </summary>
    Private _ItabashiToChiyoda As AreaPrice
    Private _ItabashiToChuo As AreaPrice
    Private _ItabashiToMinato As AreaPrice
    Private _ItabashiToBunkyo As AreaPrice
    Private _ItabashiToShinjuku As AreaPrice
    Private _ItabashiToTaito As AreaPrice
    Private _ItabashiToSumida As AreaPrice
    Private _ItabashiToShibuya As AreaPrice
    Private _ItabashiToKoto As AreaPrice
    Private _ItabashiToToshima As AreaPrice
    Private _ItabashiToArakawa As AreaPrice
    Private _ItabashiToNakano As AreaPrice
    Private _ItabashiToShinagawa As AreaPrice
    Private _ItabashiToMeguro As AreaPrice
    Private _ItabashiToOta As AreaPrice
    Private _ItabashiToItabashi As AreaPrice
    ''' <summary>
    ''' Ota's row has 15 entries. Ota and Meguro share OtaToMeguro, because Ota is 15th and Meguro
    ''' is 14th.
    ''' </summary>
    Private _OtaToChiyoda As AreaPrice
    Private _OtaToChuo As AreaPrice
    Private _OtaToMinato As AreaPrice
    Private _OtaToBunkyo As AreaPrice
    Private _OtaToShinjuku As AreaPrice
    Private _OtaToTaito As AreaPrice
    Private _OtaToSumida As AreaPrice
    Private _OtaToShibuya As AreaPrice
    Private _OtaToKoto As AreaPrice
    Private _OtaToToshima As AreaPrice
    Private _OtaToArakawa As AreaPrice
    Private _OtaToNakano As AreaPrice
    Private _OtaToShinagawa As AreaPrice
    Private _OtaToMeguro As AreaPrice
    Private _OtaToOta As AreaPrice
    ''' <summary>
    ''' Meguro's row has 14 entries, ending at MeguroToMeguro.
    ''' </summary>
    Private _MeguroToChiyoda As AreaPrice
    Private _MeguroToChuo As AreaPrice
    Private _MeguroToMinato As AreaPrice
    Private _MeguroToBunkyo As AreaPrice
    Private _MeguroToShinjuku As AreaPrice
    Private _MeguroToTaito As AreaPrice
    Private _MeguroToSumida As AreaPrice
    Private _MeguroToShibuya As AreaPrice
    Private _MeguroToKoto As AreaPrice
    Private _MeguroToToshima As AreaPrice
    Private _MeguroToArakawa As AreaPrice
    Private _MeguroToNakano As AreaPrice
    Private _MeguroToShinagawa As AreaPrice
    Private _MeguroToMeguro As AreaPrice
    ''' <summary>
    ''' Shinagawa's row has 13 entries, ending at ShinagawaToShinagawa.
    ''' </summary>
    Private _ShinagawaToChiyoda As AreaPrice
    Private _ShinagawaToChuo As AreaPrice
    Private _ShinagawaToMinato As AreaPrice
    Private _ShinagawaToBunkyo As AreaPrice
    Private _ShinagawaToShinjuku As AreaPrice
    Private _ShinagawaToTaito As AreaPrice
    Private _ShinagawaToSumida As AreaPrice
    Private _ShinagawaToShibuya As AreaPrice
    Private _ShinagawaToKoto As AreaPrice
    Private _ShinagawaToToshima As AreaPrice
    Private _ShinagawaToArakawa As AreaPrice
    Private _ShinagawaToNakano As AreaPrice
    Private _ShinagawaToShinagawa As AreaPrice
    ''' <summary>
    ''' Nakano's row has 12 entries, ending at NakanoToNakano.
    ''' </summary>
    Private _NakanoToChiyoda As AreaPrice
    Private _NakanoToChuo As AreaPrice
    Private _NakanoToMinato As AreaPrice
    Private _NakanoToBunkyo As AreaPrice
    Private _NakanoToShinjuku As AreaPrice
    Private _NakanoToTaito As AreaPrice
    Private _NakanoToSumida As AreaPrice
    Private _NakanoToShibuya As AreaPrice
    Private _NakanoToKoto As AreaPrice
    Private _NakanoToToshima As AreaPrice
    Private _NakanoToArakawa As AreaPrice
    Private _NakanoToNakano As AreaPrice
    ''' <summary>
    ''' Arakawa's row has 11 entries. Arakawa and Toshima share ArakawaToToshima, because Toshima is
    ''' 10th.
    ''' </summary>
    Private _ArakawaToChiyoda As AreaPrice
    Private _ArakawaToChuo As AreaPrice
    Private _ArakawaToMinato As AreaPrice
    Private _ArakawaToBunkyo As AreaPrice
    Private _ArakawaToShinjuku As AreaPrice
    Private _ArakawaToTaito As AreaPrice
    Private _ArakawaToSumida As AreaPrice
    Private _ArakawaToShibuya As AreaPrice
    Private _ArakawaToKoto As AreaPrice
    Private _ArakawaToToshima As AreaPrice
    Private _ArakawaToArakawa As AreaPrice
    ''' <summary>
    ''' Toshima's row has 10 entries, ending at ToshimaToToshima.
    ''' </summary>
    Private _ToshimaToChiyoda As AreaPrice
    Private _ToshimaToChuo As AreaPrice
    Private _ToshimaToMinato As AreaPrice
    Private _ToshimaToBunkyo As AreaPrice
    Private _ToshimaToShinjuku As AreaPrice
    Private _ToshimaToTaito As AreaPrice
    Private _ToshimaToSumida As AreaPrice
    Private _ToshimaToShibuya As AreaPrice
    Private _ToshimaToKoto As AreaPrice
    Private _ToshimaToToshima As AreaPrice
    ''' <summary>
    ''' Koto's row has 9 entries, ending at KotoToKoto.
    ''' </summary>
    Private _KotoToChiyoda As AreaPrice
    Private _KotoToChuo As AreaPrice
    Private _KotoToMinato As AreaPrice
    Private _KotoToBunkyo As AreaPrice
    Private _KotoToShinjuku As AreaPrice
    Private _KotoToTaito As AreaPrice
    Private _KotoToSumida As AreaPrice
    Private _KotoToShibuya As AreaPrice
    Private _KotoToKoto As AreaPrice
    ''' <summary>
    ''' Shibuya's row has 8 entries, ending at ShibuyaToShibuya.
    ''' </summary>
    Private _ShibuyaToChiyoda As AreaPrice
    Private _ShibuyaToChuo As AreaPrice
    Private _ShibuyaToMinato As AreaPrice
    Private _ShibuyaToBunkyo As AreaPrice
    Private _ShibuyaToShinjuku As AreaPrice
    Private _ShibuyaToTaito As AreaPrice
    Private _ShibuyaToSumida As AreaPrice
    Private _ShibuyaToShibuya As AreaPrice
    ''' <summary>
    ''' Sumida's row has 7 entries, ending at SumidaToSumida.
    ''' </summary>
    Private _SumidaToChiyoda As AreaPrice
    Private _SumidaToChuo As AreaPrice
    Private _SumidaToMinato As AreaPrice
    Private _SumidaToBunkyo As AreaPrice
    Private _SumidaToShinjuku As AreaPrice
    Private _SumidaToTaito As AreaPrice
    Private _SumidaToSumida As AreaPrice
    ''' <summary>
    ''' Taito's row has 6 entries, ending at TaitoToTaito.
    ''' </summary>
    Private _TaitoToChiyoda As AreaPrice
    Private _TaitoToChuo As AreaPrice
    Private _TaitoToMinato As AreaPrice
    Private _TaitoToBunkyo As AreaPrice
    Private _TaitoToShinjuku As AreaPrice
    Private _TaitoToTaito As AreaPrice
    ''' <summary>
    ''' Shinjuku's row has 5 entries, ending at ShinjukuToShinjuku.
    ''' </summary>
    Private _ShinjukuToChiyoda As AreaPrice
    Private _ShinjukuToChuo As AreaPrice
    Private _ShinjukuToMinato As AreaPrice
    Private _ShinjukuToBunkyo As AreaPrice
    Private _ShinjukuToShinjuku As AreaPrice
    ''' <summary>
    ''' Bunkyo's row has 4 entries, ending at BunkyoToBunkyo.
    ''' </summary>
    Private _BunkyoToChiyoda As AreaPrice
    Private _BunkyoToChuo As AreaPrice
    Private _BunkyoToMinato As AreaPrice
    Private _BunkyoToBunkyo As AreaPrice
    ''' <summary>
    ''' Minato's row has 3 entries, ending at MinatoToMinato.
    ''' </summary>
    Private _MinatoToChiyoda As AreaPrice
    Private _MinatoToChuo As AreaPrice
    Private _MinatoToMinato As AreaPrice
    ''' <summary>
    ''' Chuo's row has 2 entries: ChuoToChiyoda and ChuoToChuo.
    ''' </summary>
    Private _ChuoToChiyoda As AreaPrice
    Private _ChuoToChuo As AreaPrice
    ''' <summary>
    ''' Chiyoda is first in the order, so its row holds only the same-area entry. Every other pair
    ''' involving Chiyoda is found under the other area, for example ShinjukuToChiyoda.
    ''' </summary>
    Private _ChiyodaToChiyoda As AreaPrice

#Region "解放処理"
    ''' <summary>
    ''' Runs the release only on the first call. disposedValue is checked first and set at the end
    ''' whatever disposing is, so a second call, or an earlier call with disposing False, leaves the
    ''' references as they are. With disposing True it sets PatternInfo and the pair fields to
    ''' Nothing by writing the backing fields directly, not the properties. No PropertyChanged is
    ''' raised, so a view bound to these properties is not told that they now return Nothing.
    ''' HasData is not changed here.
    ''' </summary>
    Protected Sub Dispose(disposing As Boolean)
        ' Guard for repeated calls. Dispose() may be invoked more than once, and only the first
        ' call reaches the assignments below.
        If Not disposedValue Then
            ' Reaching the clearing requires disposing True, which Dispose() always passes.
            If disposing Then
                ' Written to the field rather than through the PatternInfo setter, which is why no
                ' PatternInfo change event fires during disposal.
                _PatternInfo = Nothing

                ' This list runs alphabetically by start area and then by goal, not in declaration
                ' order. There is one assignment per pair field, and the group sizes match the
                ' declarations (Adachi 22 here, Suginami 23 further down). When a pair field is
                ' added, add its clearing line at the matching alphabetical spot. A field not
                ' listed keeps its reference after Dispose.
                _AdachiToAdachi = Nothing
                _AdachiToArakawa = Nothing
                _AdachiToBunkyo = Nothing
                _AdachiToChiyoda = Nothing
                _AdachiToChuo = Nothing
                _AdachiToEdogawa = Nothing
                _AdachiToItabashi = Nothing
                _AdachiToKatsushika = Nothing
                _AdachiToKita = Nothing
                _AdachiToKoto = Nothing
                _AdachiToMeguro = Nothing
                _AdachiToMinato = Nothing
                _AdachiToNakano = Nothing
                _AdachiToNerima = Nothing
                _AdachiToOta = Nothing
                _AdachiToSetagaya = Nothing
                _AdachiToShibuya = Nothing
                _AdachiToShinagawa = Nothing
                _AdachiToShinjuku = Nothing
                _AdachiToSumida = Nothing
                _AdachiToTaito = Nothing
                _AdachiToToshima = Nothing
                _ArakawaToArakawa = Nothing
                _ArakawaToBunkyo = Nothing
                _ArakawaToChiyoda = Nothing
                _ArakawaToChuo = Nothing
                _ArakawaToKoto = Nothing
                _ArakawaToMinato = Nothing
                _ArakawaToShibuya = Nothing
                _ArakawaToShinjuku = Nothing
                _ArakawaToSumida = Nothing
                _ArakawaToTaito = Nothing
                _ArakawaToToshima = Nothing
                _BunkyoToBunkyo = Nothing
                _BunkyoToChiyoda = Nothing
                _BunkyoToChuo = Nothing
                _BunkyoToMinato = Nothing
                _ChiyodaToChiyoda = Nothing
                _ChuoToChiyoda = Nothing
                _ChuoToChuo = Nothing
                _EdogawaToArakawa = Nothing
                _EdogawaToBunkyo = Nothing
                _EdogawaToChiyoda = Nothing
                _EdogawaToChuo = Nothing
                _EdogawaToEdogawa = Nothing
                _EdogawaToItabashi = Nothing
                _EdogawaToKoto = Nothing
                _EdogawaToMeguro = Nothing
                _EdogawaToMinato = Nothing
                _EdogawaToNakano = Nothing
                _EdogawaToOta = Nothing
                _EdogawaToShibuya = Nothing
                _EdogawaToShinagawa = Nothing
                _EdogawaToShinjuku = Nothing
                _EdogawaToSumida = Nothing
                _EdogawaToTaito = Nothing
                _EdogawaToToshima = Nothing
                _ItabashiToArakawa = Nothing
                _ItabashiToBunkyo = Nothing
                _ItabashiToChiyoda = Nothing
                _ItabashiToChuo = Nothing
                _ItabashiToItabashi = Nothing
                _ItabashiToKoto = Nothing
                _ItabashiToMeguro = Nothing
                _ItabashiToMinato = Nothing
                _ItabashiToNakano = Nothing
                _ItabashiToOta = Nothing
                _ItabashiToShibuya = Nothing
                _ItabashiToShinagawa = Nothing
                _ItabashiToShinjuku = Nothing
                _ItabashiToSumida = Nothing
                _ItabashiToTaito = Nothing
                _ItabashiToToshima = Nothing
                _KatsushikaToArakawa = Nothing
                _KatsushikaToBunkyo = Nothing
                _KatsushikaToChiyoda = Nothing
                _KatsushikaToChuo = Nothing
                _KatsushikaToEdogawa = Nothing
                _KatsushikaToItabashi = Nothing
                _KatsushikaToKatsushika = Nothing
                _KatsushikaToKita = Nothing
                _KatsushikaToKoto = Nothing
                _KatsushikaToMeguro = Nothing
                _KatsushikaToMinato = Nothing
                _KatsushikaToNakano = Nothing
                _KatsushikaToNerima = Nothing
                _KatsushikaToOta = Nothing
                _KatsushikaToSetagaya = Nothing
                _KatsushikaToShibuya = Nothing
                _KatsushikaToShinagawa = Nothing
                _KatsushikaToShinjuku = Nothing
                _KatsushikaToSumida = Nothing
                _KatsushikaToTaito = Nothing
                _KatsushikaToToshima = Nothing
                _KitaToArakawa = Nothing
                _KitaToBunkyo = Nothing
                _KitaToChiyoda = Nothing
                _KitaToChuo = Nothing
                _KitaToEdogawa = Nothing
                _KitaToItabashi = Nothing
                _KitaToKita = Nothing
                _KitaToKoto = Nothing
                _KitaToMeguro = Nothing
                _KitaToMinato = Nothing
                _KitaToNakano = Nothing
                _KitaToNerima = Nothing
                _KitaToOta = Nothing
                _KitaToSetagaya = Nothing
                _KitaToShibuya = Nothing
                _KitaToShinagawa = Nothing
                _KitaToShinjuku = Nothing
                _KitaToSumida = Nothing
                _KitaToTaito = Nothing
                _KitaToToshima = Nothing
                _KotoToBunkyo = Nothing
                _KotoToChiyoda = Nothing
                _KotoToChuo = Nothing
                _KotoToKoto = Nothing
                _KotoToMinato = Nothing
                _KotoToShibuya = Nothing
                _KotoToShinjuku = Nothing
                _KotoToSumida = Nothing
                _KotoToTaito = Nothing
                _MeguroToArakawa = Nothing
                _MeguroToBunkyo = Nothing
                _MeguroToChiyoda = Nothing
                _MeguroToChuo = Nothing
                _MeguroToKoto = Nothing
                _MeguroToMeguro = Nothing
                _MeguroToMinato = Nothing
                _MeguroToNakano = Nothing
                _MeguroToShibuya = Nothing
                _MeguroToShinagawa = Nothing
                _MeguroToShinjuku = Nothing
                _MeguroToSumida = Nothing
                _MeguroToTaito = Nothing
                _MeguroToToshima = Nothing
                _MinatoToChiyoda = Nothing
                _MinatoToChuo = Nothing
                _MinatoToMinato = Nothing
                _NakanoToArakawa = Nothing
                _NakanoToBunkyo = Nothing
                _NakanoToChiyoda = Nothing
                _NakanoToChuo = Nothing
                _NakanoToKoto = Nothing
                _NakanoToMinato = Nothing
                _NakanoToNakano = Nothing
                _NakanoToShibuya = Nothing
                _NakanoToShinjuku = Nothing
                _NakanoToSumida = Nothing
                _NakanoToTaito = Nothing
                _NakanoToToshima = Nothing
                _NerimaToArakawa = Nothing
                _NerimaToBunkyo = Nothing
                _NerimaToChiyoda = Nothing
                _NerimaToChuo = Nothing
                _NerimaToEdogawa = Nothing
                _NerimaToItabashi = Nothing
                _NerimaToKoto = Nothing
                _NerimaToMeguro = Nothing
                _NerimaToMinato = Nothing
                _NerimaToNakano = Nothing
                _NerimaToNerima = Nothing
                _NerimaToOta = Nothing
                _NerimaToShibuya = Nothing
                _NerimaToShinagawa = Nothing
                _NerimaToShinjuku = Nothing
                _NerimaToSumida = Nothing
                _NerimaToTaito = Nothing
                _NerimaToToshima = Nothing
                _OtaToArakawa = Nothing
                _OtaToBunkyo = Nothing
                _OtaToChiyoda = Nothing
                _OtaToChuo = Nothing
                _OtaToKoto = Nothing
                _OtaToMeguro = Nothing
                _OtaToMinato = Nothing
                _OtaToNakano = Nothing
                _OtaToOta = Nothing
                _OtaToShibuya = Nothing
                _OtaToShinagawa = Nothing
                _OtaToShinjuku = Nothing
                _OtaToSumida = Nothing
                _OtaToTaito = Nothing
                _OtaToToshima = Nothing
                _SetagayaToArakawa = Nothing
                _SetagayaToBunkyo = Nothing
                _SetagayaToChiyoda = Nothing
                _SetagayaToChuo = Nothing
                _SetagayaToEdogawa = Nothing
                _SetagayaToItabashi = Nothing
                _SetagayaToKoto = Nothing
                _SetagayaToMeguro = Nothing
                _SetagayaToMinato = Nothing
                _SetagayaToNakano = Nothing
                _SetagayaToNerima = Nothing
                _SetagayaToOta = Nothing
                _SetagayaToSetagaya = Nothing
                _SetagayaToShibuya = Nothing
                _SetagayaToShinagawa = Nothing
                _SetagayaToShinjuku = Nothing
                _SetagayaToSumida = Nothing
                _SetagayaToTaito = Nothing
                _SetagayaToToshima = Nothing
                _ShibuyaToBunkyo = Nothing
                _ShibuyaToChiyoda = Nothing
                _ShibuyaToChuo = Nothing
                _ShibuyaToMinato = Nothing
                _ShibuyaToShibuya = Nothing
                _ShibuyaToShinjuku = Nothing
                _ShibuyaToSumida = Nothing
                _ShibuyaToTaito = Nothing
                _ShinagawaToArakawa = Nothing
                _ShinagawaToBunkyo = Nothing
                _ShinagawaToChiyoda = Nothing
                _ShinagawaToChuo = Nothing
                _ShinagawaToKoto = Nothing
                _ShinagawaToMinato = Nothing
                _ShinagawaToNakano = Nothing
                _ShinagawaToShibuya = Nothing
                _ShinagawaToShinagawa = Nothing
                _ShinagawaToShinjuku = Nothing
                _ShinagawaToSumida = Nothing
                _ShinagawaToTaito = Nothing
                _ShinagawaToToshima = Nothing
                _ShinjukuToBunkyo = Nothing
                _ShinjukuToChiyoda = Nothing
                _ShinjukuToChuo = Nothing
                _ShinjukuToMinato = Nothing
                _ShinjukuToShinjuku = Nothing
                ' The Suginami block also clears the eighteen backing fields of the properties
                ' below, so after Dispose their getters return Nothing, for example
                ' SuginamiToChiyoda.
                _SuginamiToAdachi = Nothing
                _SuginamiToArakawa = Nothing
                _SuginamiToBunkyo = Nothing
                _SuginamiToChiyoda = Nothing
                _SuginamiToChuo = Nothing
                _SuginamiToEdogawa = Nothing
                _SuginamiToItabashi = Nothing
                _SuginamiToKatsushika = Nothing
                _SuginamiToKita = Nothing
                _SuginamiToKoto = Nothing
                _SuginamiToMeguro = Nothing
                _SuginamiToMinato = Nothing
                _SuginamiToNakano = Nothing
                _SuginamiToNerima = Nothing
                _SuginamiToOta = Nothing
                _SuginamiToSetagaya = Nothing
                _SuginamiToShibuya = Nothing
                _SuginamiToShinagawa = Nothing
                _SuginamiToShinjuku = Nothing
                _SuginamiToSuginami = Nothing
                _SuginamiToSumida = Nothing
                _SuginamiToTaito = Nothing
                _SuginamiToToshima = Nothing
                _SumidaToBunkyo = Nothing
                _SumidaToChiyoda = Nothing
                _SumidaToChuo = Nothing
                _SumidaToMinato = Nothing
                _SumidaToShinjuku = Nothing
                _SumidaToSumida = Nothing
                _SumidaToTaito = Nothing
                _TaitoToBunkyo = Nothing
                _TaitoToChiyoda = Nothing
                _TaitoToChuo = Nothing
                _TaitoToMinato = Nothing
                _TaitoToShinjuku = Nothing
                _TaitoToTaito = Nothing
                _ToshimaToBunkyo = Nothing
                _ToshimaToChiyoda = Nothing
                _ToshimaToChuo = Nothing
                _ToshimaToKoto = Nothing
                _ToshimaToMinato = Nothing
                _ToshimaToShibuya = Nothing
                _ToshimaToShinjuku = Nothing
                _ToshimaToSumida = Nothing
                _ToshimaToTaito = Nothing
                _ToshimaToToshima = Nothing

            End If
        End If
        ' Set outside both Ifs. Even a call with disposing False marks the instance as disposed,
        ' and any later Dispose() then skips the clearing.
        disposedValue = True
    End Sub
    ''' <summary>
    ''' メンバーを解放します.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
        ' Runs after Dispose(True) has cleared the references and tells the runtime not to
        ' finalize this instance. Repeated Dispose() calls repeat both steps, but the guard makes
        ' the inner call do nothing.
        GC.SuppressFinalize(Me)
    End Sub


#End Region

#Region "プロパティ"
    ''' <summary>
    ''' データが存在するか
    ''' </summary>
    Private _HasData As Boolean
    ''' <summary>
    ''' Boolean is a value type, so the &lt;&gt; comparison in the setter is exact. Setting True
    ''' twice in a row raises HasData once, and setting it back to False raises it again.
    ''' </summary>
    Public Property HasData() As Boolean
        Get
            Return Me._HasData
        End Get
        Set(ByVal value As Boolean)
            ' An unchanged value skips both the store and the notification, so listeners see one
            ' HasData event per real change.
            If Me._HasData <> value Then
                Me._HasData = value
                RaisePropertyChanged("HasData")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 地域料金パターン
    ''' </summary>
    Private _PatternInfo As PatternInfo
    ''' <summary>
    ''' Unlike the pair properties, this value has no start or goal. Dispose sets its backing field
    ''' to Nothing directly, bypassing this setter.
    ''' </summary>
    Public Property PatternInfo() As PatternInfo
        Get
            Return Me._PatternInfo
        End Get
        Set(ByVal value As PatternInfo)
            ' Object.Equals returns True when both sides are the same reference or both are
            ' Nothing, and otherwise calls Equals on the stored value. Replacing Nothing with
            ' Nothing is silent, while a change between Nothing and an instance, in either
            ' direction, always notifies.
            If Not Object.Equals(Me._PatternInfo, value) Then
                Me._PatternInfo = value
                RaisePropertyChanged("PatternInfo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 杉並スタート 千代田ゴール
    ''' </summary>
    Private _SuginamiToChiyoda As AreaPrice
    ''' <summary>
    ''' Goal 1 of 23 in Suginami's row. The getter returns the field as stored, which is Nothing
    ''' until something is assigned and again after Dispose.
    ''' </summary>
    Public Property SuginamiToChiyoda() As AreaPrice
        Get
            Return Me._SuginamiToChiyoda
        End Get
        Set(ByVal value As AreaPrice)
            ' Assigning the instance already held does nothing. Assigning a different instance, or
            ' Nothing over an instance, stores it and raises PropertyChanged.
            If Not Object.Equals(Me._SuginamiToChiyoda, value) Then
                Me._SuginamiToChiyoda = value
                ' The string must match the property name exactly, because bindings listen by
                ' name. Renaming the property without changing this literal leaves the new name
                ' unannounced.
                RaisePropertyChanged("SuginamiToChiyoda")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 杉並スタート 中央区ゴール
    ''' </summary>
    Private _SuginamiToChuo As AreaPrice
    ''' <summary>
    ''' Goal 2 in Suginami's row. The Chuo–Suginami price lives only here, since Suginami is later
    ''' in the order than Chuo.
    ''' </summary>
    Public Property SuginamiToChuo() As AreaPrice
        Get
            Return Me._SuginamiToChuo
        End Get
        Set(ByVal value As AreaPrice)
            ' Same rule as the other pair setters: reassigning the held instance is ignored, so no
            ' duplicate event reaches the view.
            If Not Object.Equals(Me._SuginamiToChuo, value) Then
                Me._SuginamiToChuo = value
                RaisePropertyChanged("SuginamiToChuo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 杉並スタート 港区ゴール
    ''' </summary>
    Private _SuginamiToMinato As AreaPrice
    ''' <summary>
    ''' Goal 3 in Suginami's row, after Chiyoda and Chuo.
    ''' </summary>
    Public Property SuginamiToMinato() As AreaPrice
        Get
            Return Me._SuginamiToMinato
        End Get
        Set(ByVal value As AreaPrice)
            If Not Object.Equals(Me._SuginamiToMinato, value) Then
                Me._SuginamiToMinato = value
                ' Notifies under "SuginamiToMinato". Any caller that reacts to this name depends
                ' on the exact spelling.
                RaisePropertyChanged("SuginamiToMinato")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 杉並スタート 文京区ゴール
    ''' </summary>
    Private _SuginamiToBunkyo As AreaPrice
    ''' <summary>
    ''' Goal 4 in Suginami's row. Bunkyo's own row ends at BunkyoToBunkyo with 4 entries.
    ''' </summary>
    Public Property SuginamiToBunkyo() As AreaPrice
        Get
            Return Me._SuginamiToBunkyo
        End Get
        Set(ByVal value As AreaPrice)
            ' Setting Nothing when the field is already Nothing passes through Object.Equals as
            ' equal and raises nothing.
            If Not Object.Equals(Me._SuginamiToBunkyo, value) Then
                Me._SuginamiToBunkyo = value
                RaisePropertyChanged("SuginamiToBunkyo")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 杉並スタート 新宿区ゴール
    ''' </summary>
    Private _SuginamiToShinjuku As AreaPrice
    ''' <summary>
    ''' Goal 5 in Suginami's row. For Shinjuku with any area before it, the entry sits in Shinjuku's
    ''' own row, such as ShinjukuToMinato.
    ''' </summary>
    Public Property SuginamiToShinjuku() As AreaPrice
        Get
            Return Me._SuginamiToShinjuku
        End Get
        Set(ByVal value As AreaPrice)
            If Not Object.Equals(Me._SuginamiToShinjuku, value) Then
                Me._SuginamiToShinjuku = value
                ' Raised after the field is updated, so a handler that reads SuginamiToShinjuku
                ' sees the new value.
                RaisePropertyChanged("SuginamiToShinjuku")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 杉並スタート 台東区ゴール
    ''' </summary>
    Private _SuginamiToTaito As AreaPrice
    ''' <summary>
    ''' Goal 6 in Suginami's row. Taito's own row holds 6 entries, from TaitoToChiyoda to
    ''' TaitoToTaito.
    ''' </summary>
    Public Property SuginamiToTaito() As AreaPrice
        Get
            Return Me._SuginamiToTaito
        End Get
        Set(ByVal value As AreaPrice)
            If Not Object.Equals(Me._SuginamiToTaito, value) Then
                Me._SuginamiToTaito = value
                ' The event fires only once the new value has been stored, never for an equal
                ' value.
                RaisePropertyChanged("SuginamiToTaito")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 杉並スタート 墨田区ゴール
    ''' </summary>
    Private _SuginamiToSumida As AreaPrice
    ''' <summary>
    ''' Goal 7 in Suginami's row.
    ''' </summary>
    Public Property SuginamiToSumida() As AreaPrice
        Get
            Return Me._SuginamiToSumida
        End Get
        Set(ByVal value As AreaPrice)
            If Not Object.Equals(Me._SuginamiToSumida, value) Then
                Me._SuginamiToSumida = value
                ' Same store-then-notify order as the other setters. A listener reading the
                ' property inside its handler gets the value just stored.
                RaisePropertyChanged("SuginamiToSumida")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 杉並スタート 渋谷区ゴール
    ''' </summary>
    Private _SuginamiToShibuya As AreaPrice
    ''' <summary>
    ''' Goal 8 in Suginami's row. Shibuya's own row stops at ShibuyaToShibuya.
    ''' </summary>
    Public Property SuginamiToShibuya() As AreaPrice
        Get
            Return Me._SuginamiToShibuya
        End Get
        Set(ByVal value As AreaPrice)
            If Not Object.Equals(Me._SuginamiToShibuya, value) Then
                Me._SuginamiToShibuya = value
                ' Named "SuginamiToShibuya". Bindings for the other Suginami goals are not
                ' refreshed by this event.
                RaisePropertyChanged("SuginamiToShibuya")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 杉並スタート 江東区ゴール
    ''' </summary>
    Private _SuginamiToKoto As AreaPrice
    ''' <summary>
    ''' Goal 9 in Suginami's row. Koto has 9 entries in its own row.
    ''' </summary>
    Public Property SuginamiToKoto() As AreaPrice
        Get
            Return Me._SuginamiToKoto
        End Get
        Set(ByVal value As AreaPrice)
            ' Equality is checked with Object.Equals, so whether two distinct AreaPrice instances
            ' count as equal depends on AreaPrice's own Equals.
            If Not Object.Equals(Me._SuginamiToKoto, value) Then
                Me._SuginamiToKoto = value
                RaisePropertyChanged("SuginamiToKoto")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 杉並スタート 豊島区ゴール
    ''' </summary>
    Private _SuginamiToToshima As AreaPrice
    ''' <summary>
    ''' Goal 10 in Suginami's row.
    ''' </summary>
    Public Property SuginamiToToshima() As AreaPrice
        Get
            Return Me._SuginamiToToshima
        End Get
        Set(ByVal value As AreaPrice)
            If Not Object.Equals(Me._SuginamiToToshima, value) Then
                Me._SuginamiToToshima = value
                ' Fires once per actual change, so a view bound here updates only when the stored
                ' reference or value differs.
                RaisePropertyChanged("SuginamiToToshima")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 杉並スタート 荒川区ゴール
    ''' </summary>
    Private _SuginamiToArakawa As AreaPrice
    ''' <summary>
    ''' Goal 11 in Suginami's row. Arakawa's own row also has 11 entries.
    ''' </summary>
    Public Property SuginamiToArakawa() As AreaPrice
        Get
            Return Me._SuginamiToArakawa
        End Get
        Set(ByVal value As AreaPrice)
            If Not Object.Equals(Me._SuginamiToArakawa, value) Then
                Me._SuginamiToArakawa = value
                ' Announces only this pair. HasData is not raised or changed by setting any price.
                RaisePropertyChanged("SuginamiToArakawa")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 杉並スタート 中野区ゴール
    ''' </summary>
    Private _SuginamiToNakano As AreaPrice
    ''' <summary>
    ''' Goal 12 in Suginami's row. The Nakano–Suginami price exists only under this name.
    ''' </summary>
    Public Property SuginamiToNakano() As AreaPrice
        Get
            Return Me._SuginamiToNakano
        End Get
        Set(ByVal value As AreaPrice)
            If Not Object.Equals(Me._SuginamiToNakano, value) Then
                Me._SuginamiToNakano = value
                ' Notification uses the literal "SuginamiToNakano", matching the property declared
                ' above.
                RaisePropertyChanged("SuginamiToNakano")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 杉並スタート 品川区ゴール
    ''' </summary>
    Private _SuginamiToShinagawa As AreaPrice
    ''' <summary>
    ''' Goal 13 in Suginami's row.
    ''' </summary>
    Public Property SuginamiToShinagawa() As AreaPrice
        Get
            Return Me._SuginamiToShinagawa
        End Get
        Set(ByVal value As AreaPrice)
            If Not Object.Equals(Me._SuginamiToShinagawa, value) Then
                Me._SuginamiToShinagawa = value
                ' Same pattern as the other pair setters: compare, store, then notify.
                RaisePropertyChanged("SuginamiToShinagawa")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 杉並スタート 目黒区ゴール
    ''' </summary>
    Private _SuginamiToMeguro As AreaPrice
    ''' <summary>
    ''' Goal 14 in Suginami's row. Meguro's own row ends at MeguroToMeguro with 14 entries.
    ''' </summary>
    Public Property SuginamiToMeguro() As AreaPrice
        Get
            Return Me._SuginamiToMeguro
        End Get
        Set(ByVal value As AreaPrice)
            If Not Object.Equals(Me._SuginamiToMeguro, value) Then
                Me._SuginamiToMeguro = value
                ' An equal value returns without storing, so the original instance stays in place.
                RaisePropertyChanged("SuginamiToMeguro")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 杉並スタート 大田区ゴール
    ''' </summary>
    Private _SuginamiToOta As AreaPrice
    ''' <summary>
    ''' Goal 15 in Suginami's row.
    ''' </summary>
    Public Property SuginamiToOta() As AreaPrice
        Get
            Return Me._SuginamiToOta
        End Get
        Set(ByVal value As AreaPrice)
            If Not Object.Equals(Me._SuginamiToOta, value) Then
                Me._SuginamiToOta = value
                ' Raised only after a change, so assigning the value already held does not raise
                ' "SuginamiToOta" again.
                RaisePropertyChanged("SuginamiToOta")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 杉並スタート 板橋区ゴール
    ''' </summary>
    Private _SuginamiToItabashi As AreaPrice
    ''' <summary>
    ''' Goal 16 in Suginami's row. Itabashi's own row has 16 entries.
    ''' </summary>
    Public Property SuginamiToItabashi() As AreaPrice
        Get
            Return Me._SuginamiToItabashi
        End Get
        Set(ByVal value As AreaPrice)
            If Not Object.Equals(Me._SuginamiToItabashi, value) Then
                Me._SuginamiToItabashi = value
                ' Notifies with this property's name, after the field has been set.
                RaisePropertyChanged("SuginamiToItabashi")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 杉並スタート 江戸川区ゴール
    ''' </summary>
    Private _SuginamiToEdogawa As AreaPrice
    ''' <summary>
    ''' Goal 17 in Suginami's row. Edogawa's own row ends at EdogawaToEdogawa.
    ''' </summary>
    Public Property SuginamiToEdogawa() As AreaPrice
        Get
            Return Me._SuginamiToEdogawa
        End Get
        Set(ByVal value As AreaPrice)
            If Not Object.Equals(Me._SuginamiToEdogawa, value) Then
                Me._SuginamiToEdogawa = value
                ' Same compare-then-notify rule. Nothing over Nothing stays silent.
                RaisePropertyChanged("SuginamiToEdogawa")
            End If
        End Set
    End Property
    ''' <summary>
    ''' 杉並スタート 練馬区ゴール
    ''' </summary>
    Private _SuginamiToNerima As AreaPrice
    ''' <summary>
    ''' Goal 18 in Suginami's row, the last one wrapped here. The row continues with Setagaya (19),
    ''' Kita (20), Katsushika (21), Adachi (22) and Suginami (23) in the fields at the top of the
    ''' class, and Dispose clears those as well.
    ''' </summary>
    Public Property SuginamiToNerima() As AreaPrice
        Get
            Return Me._SuginamiToNerima
        End Get
        Set(ByVal value As AreaPrice)
            If Not Object.Equals(Me._SuginamiToNerima, value) Then
                Me._SuginamiToNerima = value
                ' The last notification name in this class. Adding a property for another pair
                ' needs its own literal here, a backing field and a clearing line in Dispose.
                RaisePropertyChanged("SuginamiToNerima")
            End If
        End Set
    End Property
#End Region

End Class
