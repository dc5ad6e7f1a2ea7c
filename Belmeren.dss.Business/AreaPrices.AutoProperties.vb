Option Explicit On
Option Strict On

Partial Public NotInheritable Class AreaPrices
    Inherits Livet.NotificationObject
    Implements IDisposable
    ''' <summary>
    ''' The wards follow this order: Chiyoda, Chuo, Minato, Bunkyo, Shinjuku, Taito, Sumida,
    ''' Shibuya, Koto, Toshima, Arakawa, Nakano, Shinagawa, Meguro, Ota, Itabashi, Edogawa, Nerima,
    ''' Setagaya, Kita, Katsushika, Adachi, Suginami. Each ward has one entry to itself and one to
    ''' every ward before it in that order. That makes 23 same-ward entries plus 23 × 22 / 2 = 253
    ''' cross-ward entries, 276 in all. No reverse-direction property exists, so a pair is always
    ''' read under the name that starts with the later ward: a trip from Chiyoda to Suginami and one
    ''' from Suginami to Chiyoda both use SuginamiToChiyoda. Blocks are declared from Suginami, with
    ''' 23 entries, down to Chiyoda, with 1.
    ''' </summary>
    Public Property SuginamiToChiyoda As AreaPrice
    ''' <summary>
    ''' Destinations inside a block run in the ward order, so a destination's place in the block
    ''' equals its place in that order: SuginamiToChuo is second because Chuo is second, and
    ''' SuginamiToAdachi is 22nd. Suginami is last in the order, so any trip with Suginami at either
    ''' end is read from this block and from no other. For example, a trip from Nerima to Suginami
    ''' and one from Suginami to Nerima both read SuginamiToNerima.
    ''' </summary>
    Public Property SuginamiToChuo As AreaPrice
    Public Property SuginamiToMinato As AreaPrice
    Public Property SuginamiToBunkyo As AreaPrice
    Public Property SuginamiToShinjuku As AreaPrice
    Public Property SuginamiToTaito As AreaPrice
    Public Property SuginamiToSumida As AreaPrice
    Public Property SuginamiToShibuya As AreaPrice
    Public Property SuginamiToKoto As AreaPrice
    Public Property SuginamiToToshima As AreaPrice
    Public Property SuginamiToArakawa As AreaPrice
    Public Property SuginamiToNakano As AreaPrice
    Public Property SuginamiToShinagawa As AreaPrice
    Public Property SuginamiToMeguro As AreaPrice
    Public Property SuginamiToOta As AreaPrice
    Public Property SuginamiToItabashi As AreaPrice
    Public Property SuginamiToEdogawa As AreaPrice
    Public Property SuginamiToNerima As AreaPrice
    Public Property SuginamiToSetagaya As AreaPrice
    Public Property SuginamiToKita As AreaPrice
    Public Property SuginamiToKatsushika As AreaPrice
    ''' <summary>
    ''' Adachi is 22nd and Suginami 23rd, so the Adachi and Suginami pair is stored only here. A
    ''' trip that starts in Adachi and ends in Suginami reads SuginamiToAdachi, since no
    ''' Adachi-prefixed name for that pair is declared.
    ''' </summary>
    Public Property SuginamiToAdachi As AreaPrice
    ''' <summary>
    ''' This is a same-ward trip. Every block ends with one, and these 23 are the only entries whose
    ''' two ward names match.
    ''' </summary>
    Public Property SuginamiToSuginami As AreaPrice
    ''' <summary>
    ''' Adachi has 22 entries and no AdachiToSuginami, because that pair is SuginamiToAdachi above.
    ''' Each following block is one entry shorter in the same way, dropping the ward that precedes
    ''' it here.
    ''' </summary>
    Public Property AdachiToChiyoda As AreaPrice
    ''' <summary>
    ''' A ward at position n in the order owns n entries, and the blocks declared before it hold the
    ''' entries of every later ward, which is 276 − n(n+1)/2. For Adachi, n = 22 gives 276 − 253 =
    ''' 23, which is exactly the Suginami block above. The same formula finds where any block starts
    ''' when adding or moving a ward.
    ''' </summary>
    Public Property AdachiToChuo As AreaPrice
    Public Property AdachiToMinato As AreaPrice
    Public Property AdachiToBunkyo As AreaPrice
    Public Property AdachiToShinjuku As AreaPrice
    Public Property AdachiToTaito As AreaPrice
    Public Property AdachiToSumida As AreaPrice
    Public Property AdachiToShibuya As AreaPrice
    Public Property AdachiToKoto As AreaPrice
    Public Property AdachiToToshima As AreaPrice
    Public Property AdachiToArakawa As AreaPrice
    Public Property AdachiToNakano As AreaPrice
    Public Property AdachiToShinagawa As AreaPrice
    Public Property AdachiToMeguro As AreaPrice
    Public Property AdachiToOta As AreaPrice
    Public Property AdachiToItabashi As AreaPrice
    Public Property AdachiToEdogawa As AreaPrice
    Public Property AdachiToNerima As AreaPrice
    Public Property AdachiToSetagaya As AreaPrice
    Public Property AdachiToKita As AreaPrice
    ''' <summary>
    ''' Katsushika is 21st, one place before Adachi, so this is the last cross-ward entry in the
    ''' Adachi block. KatsushikaToAdachi is not declared, and the pair is read only under this name.
    ''' </summary>
    Public Property AdachiToKatsushika As AreaPrice
    Public Property AdachiToAdachi As AreaPrice
    ''' <summary>
    ''' Katsushika, 21st in the order, has 21 entries: Chiyoda through Kita, then itself. The 23 +
    ''' 22 = 45 Suginami and Adachi entries precede it. A trip from Katsushika to Adachi or to
    ''' Suginami is read in those later wards' blocks, as AdachiToKatsushika or
    ''' SuginamiToKatsushika.
    ''' </summary>
    Public Property KatsushikaToChiyoda As AreaPrice
    Public Property KatsushikaToChuo As AreaPrice
    Public Property KatsushikaToMinato As AreaPrice
    Public Property KatsushikaToBunkyo As AreaPrice
    Public Property KatsushikaToShinjuku As AreaPrice
    Public Property KatsushikaToTaito As AreaPrice
    Public Property KatsushikaToSumida As AreaPrice
    Public Property KatsushikaToShibuya As AreaPrice
    Public Property KatsushikaToKoto As AreaPrice
    Public Property KatsushikaToToshima As AreaPrice
    Public Property KatsushikaToArakawa As AreaPrice
    Public Property KatsushikaToNakano As AreaPrice
    Public Property KatsushikaToShinagawa As AreaPrice
    Public Property KatsushikaToMeguro As AreaPrice
    Public Property KatsushikaToOta As AreaPrice
    Public Property KatsushikaToItabashi As AreaPrice
    Public Property KatsushikaToEdogawa As AreaPrice
    Public Property KatsushikaToNerima As AreaPrice
    Public Property KatsushikaToSetagaya As AreaPrice
    Public Property KatsushikaToKita As AreaPrice
    Public Property KatsushikaToKatsushika As AreaPrice
    ''' <summary>
    ''' Kita is 20th, so its block has 20 entries and begins after 276 − 210 = 66 others. Kita and
    ''' Nerima are 20th and 18th, so a trip in either direction between them reads KitaToNerima. A
    ''' trip from Kita to Katsushika instead reads KatsushikaToKita.
    ''' </summary>
    Public Property KitaToChiyoda As AreaPrice
    Public Property KitaToChuo As AreaPrice
    Public Property KitaToMinato As AreaPrice
    Public Property KitaToBunkyo As AreaPrice
    Public Property KitaToShinjuku As AreaPrice
    Public Property KitaToTaito As AreaPrice
    Public Property KitaToSumida As AreaPrice
    Public Property KitaToShibuya As AreaPrice
    Public Property KitaToKoto As AreaPrice
    Public Property KitaToToshima As AreaPrice
    Public Property KitaToArakawa As AreaPrice
    Public Property KitaToNakano As AreaPrice
    Public Property KitaToShinagawa As AreaPrice
    Public Property KitaToMeguro As AreaPrice
    Public Property KitaToOta As AreaPrice
    Public Property KitaToItabashi As AreaPrice
    Public Property KitaToEdogawa As AreaPrice
    Public Property KitaToNerima As AreaPrice
    Public Property KitaToSetagaya As AreaPrice
    Public Property KitaToKita As AreaPrice
    ''' <summary>
    ''' Setagaya is 19th, with 19 entries. Its trips to Kita, Katsushika, Adachi and Suginami are
    ''' read under those wards, for example KitaToSetagaya, because each of them comes later in the
    ''' order.
    ''' </summary>
    Public Property SetagayaToChiyoda As AreaPrice
    Public Property SetagayaToChuo As AreaPrice
    Public Property SetagayaToMinato As AreaPrice
    Public Property SetagayaToBunkyo As AreaPrice
    Public Property SetagayaToShinjuku As AreaPrice
    Public Property SetagayaToTaito As AreaPrice
    Public Property SetagayaToSumida As AreaPrice
    Public Property SetagayaToShibuya As AreaPrice
    Public Property SetagayaToKoto As AreaPrice
    Public Property SetagayaToToshima As AreaPrice
    Public Property SetagayaToArakawa As AreaPrice
    Public Property SetagayaToNakano As AreaPrice
    Public Property SetagayaToShinagawa As AreaPrice
    Public Property SetagayaToMeguro As AreaPrice
    Public Property SetagayaToOta As AreaPrice
    Public Property SetagayaToItabashi As AreaPrice
    Public Property SetagayaToEdogawa As AreaPrice
    Public Property SetagayaToNerima As AreaPrice
    Public Property SetagayaToSetagaya As AreaPrice
    ''' <summary>
    ''' Nerima, 18th, has 18 entries ending at NerimaToNerima. A trip from Nerima to Edogawa stays
    ''' here as NerimaToEdogawa because Edogawa is 17th. A trip from Nerima to Setagaya is read as
    ''' SetagayaToNerima in the block above.
    ''' </summary>
    Public Property NerimaToChiyoda As AreaPrice
    Public Property NerimaToChuo As AreaPrice
    Public Property NerimaToMinato As AreaPrice
    Public Property NerimaToBunkyo As AreaPrice
    Public Property NerimaToShinjuku As AreaPrice
    Public Property NerimaToTaito As AreaPrice
    Public Property NerimaToSumida As AreaPrice
    Public Property NerimaToShibuya As AreaPrice
    Public Property NerimaToKoto As AreaPrice
    Public Property NerimaToToshima As AreaPrice
    Public Property NerimaToArakawa As AreaPrice
    Public Property NerimaToNakano As AreaPrice
    Public Property NerimaToShinagawa As AreaPrice
    Public Property NerimaToMeguro As AreaPrice
    Public Property NerimaToOta As AreaPrice
    Public Property NerimaToItabashi As AreaPrice
    Public Property NerimaToEdogawa As AreaPrice
    Public Property NerimaToNerima As AreaPrice
    ''' <summary>
    ''' Edogawa, 17th, holds 17 entries. A trip from Edogawa to Itabashi, which is 16th, reads
    ''' EdogawaToItabashi. A trip from Edogawa to Nerima, which is 18th, reads NerimaToEdogawa.
    ''' </summary>
    Public Property EdogawaToChiyoda As AreaPrice
    Public Property EdogawaToChuo As AreaPrice
    Public Property EdogawaToMinato As AreaPrice
    Public Property EdogawaToBunkyo As AreaPrice
    Public Property EdogawaToShinjuku As AreaPrice
    Public Property EdogawaToTaito As AreaPrice
    Public Property EdogawaToSumida As AreaPrice
    Public Property EdogawaToShibuya As AreaPrice
    Public Property EdogawaToKoto As AreaPrice
    Public Property EdogawaToToshima As AreaPrice
    Public Property EdogawaToArakawa As AreaPrice
    Public Property EdogawaToNakano As AreaPrice
    Public Property EdogawaToShinagawa As AreaPrice
    Public Property EdogawaToMeguro As AreaPrice
    Public Property EdogawaToOta As AreaPrice
    Public Property EdogawaToItabashi As AreaPrice
    Public Property EdogawaToEdogawa As AreaPrice
    ''' <summary>
    ''' Itabashi is 16th: it has 16 entries, preceded by 276 − 136 = 140 declarations. A trip
    ''' between Itabashi and Ota reads ItabashiToOta, since Ota is 15th.
    ''' </summary>
    Public Property ItabashiToChiyoda As AreaPrice
    Public Property ItabashiToChuo As AreaPrice
    Public Property ItabashiToMinato As AreaPrice
    Public Property ItabashiToBunkyo As AreaPrice
    Public Property ItabashiToShinjuku As AreaPrice
    Public Property ItabashiToTaito As AreaPrice
    Public Property ItabashiToSumida As AreaPrice
    Public Property ItabashiToShibuya As AreaPrice
    Public Property ItabashiToKoto As AreaPrice
    Public Property ItabashiToToshima As AreaPrice
    Public Property ItabashiToArakawa As AreaPrice
    Public Property ItabashiToNakano As AreaPrice
    Public Property ItabashiToShinagawa As AreaPrice
    Public Property ItabashiToMeguro As AreaPrice
    Public Property ItabashiToOta As AreaPrice
    Public Property ItabashiToItabashi As AreaPrice
    ''' <summary>
    ''' Ota, 15th, has 15 entries. The blocks before it add up to 23 + 22 + 21 + 20 + 19 + 18 + 17 +
    ''' 16 = 156, which matches 276 − 15 × 16 / 2.
    ''' </summary>
    Public Property OtaToChiyoda As AreaPrice
    Public Property OtaToChuo As AreaPrice
    Public Property OtaToMinato As AreaPrice
    Public Property OtaToBunkyo As AreaPrice
    Public Property OtaToShinjuku As AreaPrice
    Public Property OtaToTaito As AreaPrice
    Public Property OtaToSumida As AreaPrice
    Public Property OtaToShibuya As AreaPrice
    Public Property OtaToKoto As AreaPrice
    Public Property OtaToToshima As AreaPrice
    Public Property OtaToArakawa As AreaPrice
    Public Property OtaToNakano As AreaPrice
    Public Property OtaToShinagawa As AreaPrice
    Public Property OtaToMeguro As AreaPrice
    Public Property OtaToOta As AreaPrice
    ''' <summary>
    ''' Meguro, 14th, has 14 entries. A trip between Meguro and Ota reads OtaToMeguro and not an
    ''' entry here, because Ota is 15th.
    ''' </summary>
    Public Property MeguroToChiyoda As AreaPrice
    Public Property MeguroToChuo As AreaPrice
    Public Property MeguroToMinato As AreaPrice
    Public Property MeguroToBunkyo As AreaPrice
    Public Property MeguroToShinjuku As AreaPrice
    Public Property MeguroToTaito As AreaPrice
    Public Property MeguroToSumida As AreaPrice
    Public Property MeguroToShibuya As AreaPrice
    Public Property MeguroToKoto As AreaPrice
    Public Property MeguroToToshima As AreaPrice
    Public Property MeguroToArakawa As AreaPrice
    Public Property MeguroToNakano As AreaPrice
    Public Property MeguroToShinagawa As AreaPrice
    Public Property MeguroToMeguro As AreaPrice
    ''' <summary>
    ''' Shinagawa, 13th, has 13 entries. A trip from Shinagawa to Nakano, which is 12th, reads
    ''' ShinagawaToNakano. A trip to Meguro, which is 14th, reads MeguroToShinagawa.
    ''' </summary>
    Public Property ShinagawaToChiyoda As AreaPrice
    Public Property ShinagawaToChuo As AreaPrice
    Public Property ShinagawaToMinato As AreaPrice
    Public Property ShinagawaToBunkyo As AreaPrice
    Public Property ShinagawaToShinjuku As AreaPrice
    Public Property ShinagawaToTaito As AreaPrice
    Public Property ShinagawaToSumida As AreaPrice
    Public Property ShinagawaToShibuya As AreaPrice
    Public Property ShinagawaToKoto As AreaPrice
    Public Property ShinagawaToToshima As AreaPrice
    Public Property ShinagawaToArakawa As AreaPrice
    Public Property ShinagawaToNakano As AreaPrice
    Public Property ShinagawaToShinagawa As AreaPrice
    ''' <summary>
    ''' Nakano, 12th, holds 12 entries: Chiyoda through Arakawa, then itself. Its pairs with
    ''' Shinagawa and every later ward live in those wards' blocks.
    ''' </summary>
    Public Property NakanoToChiyoda As AreaPrice
    Public Property NakanoToChuo As AreaPrice
    Public Property NakanoToMinato As AreaPrice
    Public Property NakanoToBunkyo As AreaPrice
    Public Property NakanoToShinjuku As AreaPrice
    Public Property NakanoToTaito As AreaPrice
    Public Property NakanoToSumida As AreaPrice
    Public Property NakanoToShibuya As AreaPrice
    Public Property NakanoToKoto As AreaPrice
    Public Property NakanoToToshima As AreaPrice
    Public Property NakanoToArakawa As AreaPrice
    Public Property NakanoToNakano As AreaPrice
    ''' <summary>
    ''' Arakawa is 11th, with 11 entries, and 276 − 66 = 210 entries are declared before it.
    ''' </summary>
    Public Property ArakawaToChiyoda As AreaPrice
    Public Property ArakawaToChuo As AreaPrice
    Public Property ArakawaToMinato As AreaPrice
    Public Property ArakawaToBunkyo As AreaPrice
    Public Property ArakawaToShinjuku As AreaPrice
    Public Property ArakawaToTaito As AreaPrice
    Public Property ArakawaToSumida As AreaPrice
    Public Property ArakawaToShibuya As AreaPrice
    Public Property ArakawaToKoto As AreaPrice
    Public Property ArakawaToToshima As AreaPrice
    Public Property ArakawaToArakawa As AreaPrice
    ''' <summary>
    ''' Toshima, 10th, has 10 entries. A trip between Toshima and Koto reads ToshimaToKoto, since
    ''' Koto is 9th. A trip between Toshima and Arakawa reads ArakawaToToshima.
    ''' </summary>
    Public Property ToshimaToChiyoda As AreaPrice
    Public Property ToshimaToChuo As AreaPrice
    Public Property ToshimaToMinato As AreaPrice
    Public Property ToshimaToBunkyo As AreaPrice
    Public Property ToshimaToShinjuku As AreaPrice
    Public Property ToshimaToTaito As AreaPrice
    Public Property ToshimaToSumida As AreaPrice
    Public Property ToshimaToShibuya As AreaPrice
    Public Property ToshimaToKoto As AreaPrice
    Public Property ToshimaToToshima As AreaPrice
    ''' <summary>
    ''' Koto is 9th, with 9 entries. From here down, the nine remaining blocks, Koto through
    ''' Chiyoda, hold 9 + 8 + ... + 1 = 45 entries in all. A Koto and Shibuya trip is ShibuyaToKoto
    ''' in the next block.
    ''' </summary>
    Public Property KotoToChiyoda As AreaPrice
    Public Property KotoToChuo As AreaPrice
    Public Property KotoToMinato As AreaPrice
    Public Property KotoToBunkyo As AreaPrice
    Public Property KotoToShinjuku As AreaPrice
    Public Property KotoToTaito As AreaPrice
    Public Property KotoToSumida As AreaPrice
    Public Property KotoToShibuya As AreaPrice
    Public Property KotoToKoto As AreaPrice
    ''' <summary>
    ''' Shibuya, 8th, has 8 entries. A trip from Shibuya to Shinjuku reads ShibuyaToShinjuku because
    ''' Shinjuku is 5th.
    ''' </summary>
    Public Property ShibuyaToChiyoda As AreaPrice
    Public Property ShibuyaToChuo As AreaPrice
    Public Property ShibuyaToMinato As AreaPrice
    Public Property ShibuyaToBunkyo As AreaPrice
    Public Property ShibuyaToShinjuku As AreaPrice
    Public Property ShibuyaToTaito As AreaPrice
    Public Property ShibuyaToSumida As AreaPrice
    Public Property ShibuyaToShibuya As AreaPrice
    ''' <summary>
    ''' Sumida is 7th, so its block holds 7 entries. A trip between Sumida and Shibuya reads
    ''' ShibuyaToSumida in the block above.
    ''' </summary>
    Public Property SumidaToChiyoda As AreaPrice
    Public Property SumidaToChuo As AreaPrice
    Public Property SumidaToMinato As AreaPrice
    Public Property SumidaToBunkyo As AreaPrice
    Public Property SumidaToShinjuku As AreaPrice
    Public Property SumidaToTaito As AreaPrice
    Public Property SumidaToSumida As AreaPrice
    ''' <summary>
    ''' Taito, 6th, has 6 entries. A trip between Taito and Sumida reads SumidaToTaito.
    ''' </summary>
    Public Property TaitoToChiyoda As AreaPrice
    Public Property TaitoToChuo As AreaPrice
    Public Property TaitoToMinato As AreaPrice
    Public Property TaitoToBunkyo As AreaPrice
    Public Property TaitoToShinjuku As AreaPrice
    Public Property TaitoToTaito As AreaPrice
    ''' <summary>
    ''' Shinjuku is 5th, with 5 entries. A trip from Shinjuku to Minato reads ShinjukuToMinato, and
    ''' the reverse trip reads the same property.
    ''' </summary>
    Public Property ShinjukuToChiyoda As AreaPrice
    Public Property ShinjukuToChuo As AreaPrice
    Public Property ShinjukuToMinato As AreaPrice
    Public Property ShinjukuToBunkyo As AreaPrice
    Public Property ShinjukuToShinjuku As AreaPrice
    ''' <summary>
    ''' Bunkyo, 4th, has 4 entries, and 276 − 10 = 266 entries come before it.
    ''' </summary>
    Public Property BunkyoToChiyoda As AreaPrice
    Public Property BunkyoToChuo As AreaPrice
    Public Property BunkyoToMinato As AreaPrice
    Public Property BunkyoToBunkyo As AreaPrice
    ''' <summary>
    ''' Minato, 3rd, and Chuo, 2nd, close the table with 3 and 2 entries. Only ChiyodaToChiyoda
    ''' follows them.
    ''' </summary>
    Public Property MinatoToChiyoda As AreaPrice
    Public Property MinatoToChuo As AreaPrice
    Public Property MinatoToMinato As AreaPrice
    Public Property ChuoToChiyoda As AreaPrice
    Public Property ChuoToChuo As AreaPrice
    ''' <summary>
    ''' Chiyoda is first in the order, so its only entry is the trip within Chiyoda. Every other
    ''' pair that includes Chiyoda is stored under the other ward's name.
    ''' </summary>
    Public Property ChiyodaToChiyoda As AreaPrice

    ''' <summary>
    ''' Sets Price to zero on each of the 276 entries. It changes the existing AreaPrice objects in
    ''' place and does not assign new ones, so any holder of an entry keeps the same object.
    ''' Assigning a new entry through these auto-properties would raise no change notification from
    ''' this class, because their setters never call into NotificationObject. Every entry must
    ''' already be assigned. One left as Nothing throws NullReferenceException at its line: the
    ''' entries listed before it are already zeroed and those after it stay as they were.
    ''' </summary>
    Public Sub Clear()
        ' This list is sorted alphabetically by starting ward, not in declaration order, so
        ' compare it block by block by count: 22 Adachi lines, 23 Suginami lines, 1 Chiyoda line,
        ' and so on. An entry missing from this list keeps its old price after Clear. A 24th ward
        ' placed last in the order would need 24 new properties, one to each existing ward plus
        ' itself, and the same 24 lines here.
        AdachiToAdachi.Price = Decimal.Zero
        ' Within each block here, destinations are alphabetical. The same-ward line therefore sits
        ' wherever its name sorts: first for Adachi, fourth for Koto, and last for Toshima.
        ' Comparing this list with the declarations line by line will not line up; compare each
        ' block's membership and count instead.
        AdachiToArakawa.Price = Decimal.Zero
        AdachiToBunkyo.Price = Decimal.Zero
        AdachiToChiyoda.Price = Decimal.Zero
        AdachiToChuo.Price = Decimal.Zero
        AdachiToEdogawa.Price = Decimal.Zero
        AdachiToItabashi.Price = Decimal.Zero
        ' Only Adachi and Suginami come after Katsushika in the order. So this line and
        ' SuginamiToKatsushika are the only two Katsushika pairs cleared outside the Katsushika
        ' block.
        AdachiToKatsushika.Price = Decimal.Zero
        AdachiToKita.Price = Decimal.Zero
        AdachiToKoto.Price = Decimal.Zero
        AdachiToMeguro.Price = Decimal.Zero
        AdachiToMinato.Price = Decimal.Zero
        AdachiToNakano.Price = Decimal.Zero
        AdachiToNerima.Price = Decimal.Zero
        AdachiToOta.Price = Decimal.Zero
        AdachiToSetagaya.Price = Decimal.Zero
        AdachiToShibuya.Price = Decimal.Zero
        AdachiToShinagawa.Price = Decimal.Zero
        AdachiToShinjuku.Price = Decimal.Zero
        AdachiToSumida.Price = Decimal.Zero
        AdachiToTaito.Price = Decimal.Zero
        ' This is the 22nd Adachi line, matching the 22 Adachi properties.
        AdachiToToshima.Price = Decimal.Zero
        ' The Arakawa block has 11 lines. Nothing in this method reads an entry back, so
        ' reordering lines here changes only which entries are already zeroed when an entry left
        ' as Nothing throws.
        ArakawaToArakawa.Price = Decimal.Zero
        ArakawaToBunkyo.Price = Decimal.Zero
        ArakawaToChiyoda.Price = Decimal.Zero
        ArakawaToChuo.Price = Decimal.Zero
        ArakawaToKoto.Price = Decimal.Zero
        ArakawaToMinato.Price = Decimal.Zero
        ArakawaToShibuya.Price = Decimal.Zero
        ArakawaToShinjuku.Price = Decimal.Zero
        ArakawaToSumida.Price = Decimal.Zero
        ArakawaToTaito.Price = Decimal.Zero
        ArakawaToToshima.Price = Decimal.Zero
        ' Bunkyo has 4 lines: itself, plus Chiyoda, Chuo and Minato, the three wards before it in
        ' the order.
        BunkyoToBunkyo.Price = Decimal.Zero
        BunkyoToChiyoda.Price = Decimal.Zero
        BunkyoToChuo.Price = Decimal.Zero
        BunkyoToMinato.Price = Decimal.Zero
        ' If ChiyodaToChiyoda were Nothing, the exception here would leave the 37 Adachi, Arakawa
        ' and Bunkyo entries above at zero. The remaining 239 entries, this one included, would
        ' stay as they were.
        ChiyodaToChiyoda.Price = Decimal.Zero
        ' Chuo has 2 lines. No ChiyodaToChuo is declared, so the price between Chiyoda and Chuo is
        ' cleared here as ChuoToChiyoda.
        ChuoToChiyoda.Price = Decimal.Zero
        ChuoToChuo.Price = Decimal.Zero
        ' Edogawa has 17 lines. In alphabetical order its same-ward line falls fifth, after Chuo.
        EdogawaToArakawa.Price = Decimal.Zero
        EdogawaToBunkyo.Price = Decimal.Zero
        EdogawaToChiyoda.Price = Decimal.Zero
        EdogawaToChuo.Price = Decimal.Zero
        EdogawaToEdogawa.Price = Decimal.Zero
        EdogawaToItabashi.Price = Decimal.Zero
        EdogawaToKoto.Price = Decimal.Zero
        EdogawaToMeguro.Price = Decimal.Zero
        EdogawaToMinato.Price = Decimal.Zero
        EdogawaToNakano.Price = Decimal.Zero
        EdogawaToOta.Price = Decimal.Zero
        EdogawaToShibuya.Price = Decimal.Zero
        EdogawaToShinagawa.Price = Decimal.Zero
        EdogawaToShinjuku.Price = Decimal.Zero
        EdogawaToSumida.Price = Decimal.Zero
        EdogawaToTaito.Price = Decimal.Zero
        EdogawaToToshima.Price = Decimal.Zero
        ' Itabashi has 16 lines. The alphabetical run skips Edogawa, Nerima and the other wards
        ' that come after Itabashi in the ward order.
        ItabashiToArakawa.Price = Decimal.Zero
        ItabashiToBunkyo.Price = Decimal.Zero
        ItabashiToChiyoda.Price = Decimal.Zero
        ItabashiToChuo.Price = Decimal.Zero
        ItabashiToItabashi.Price = Decimal.Zero
        ItabashiToKoto.Price = Decimal.Zero
        ItabashiToMeguro.Price = Decimal.Zero
        ItabashiToMinato.Price = Decimal.Zero
        ItabashiToNakano.Price = Decimal.Zero
        ItabashiToOta.Price = Decimal.Zero
        ItabashiToShibuya.Price = Decimal.Zero
        ItabashiToShinagawa.Price = Decimal.Zero
        ItabashiToShinjuku.Price = Decimal.Zero
        ItabashiToSumida.Price = Decimal.Zero
        ItabashiToTaito.Price = Decimal.Zero
        ItabashiToToshima.Price = Decimal.Zero
        ' Katsushika has 21 lines, covering every ward except Adachi and Suginami.
        KatsushikaToArakawa.Price = Decimal.Zero
        KatsushikaToBunkyo.Price = Decimal.Zero
        KatsushikaToChiyoda.Price = Decimal.Zero
        KatsushikaToChuo.Price = Decimal.Zero
        KatsushikaToEdogawa.Price = Decimal.Zero
        KatsushikaToItabashi.Price = Decimal.Zero
        KatsushikaToKatsushika.Price = Decimal.Zero
        KatsushikaToKita.Price = Decimal.Zero
        KatsushikaToKoto.Price = Decimal.Zero
        KatsushikaToMeguro.Price = Decimal.Zero
        KatsushikaToMinato.Price = Decimal.Zero
        KatsushikaToNakano.Price = Decimal.Zero
        KatsushikaToNerima.Price = Decimal.Zero
        KatsushikaToOta.Price = Decimal.Zero
        KatsushikaToSetagaya.Price = Decimal.Zero
        KatsushikaToShibuya.Price = Decimal.Zero
        KatsushikaToShinagawa.Price = Decimal.Zero
        KatsushikaToShinjuku.Price = Decimal.Zero
        KatsushikaToSumida.Price = Decimal.Zero
        KatsushikaToTaito.Price = Decimal.Zero
        KatsushikaToToshima.Price = Decimal.Zero
        ' Kita has 20 lines, covering every ward except Katsushika, Adachi and Suginami.
        KitaToArakawa.Price = Decimal.Zero
        KitaToBunkyo.Price = Decimal.Zero
        KitaToChiyoda.Price = Decimal.Zero
        KitaToChuo.Price = Decimal.Zero
        KitaToEdogawa.Price = Decimal.Zero
        KitaToItabashi.Price = Decimal.Zero
        KitaToKita.Price = Decimal.Zero
        KitaToKoto.Price = Decimal.Zero
        KitaToMeguro.Price = Decimal.Zero
        KitaToMinato.Price = Decimal.Zero
        KitaToNakano.Price = Decimal.Zero
        KitaToNerima.Price = Decimal.Zero
        KitaToOta.Price = Decimal.Zero
        KitaToSetagaya.Price = Decimal.Zero
        KitaToShibuya.Price = Decimal.Zero
        KitaToShinagawa.Price = Decimal.Zero
        KitaToShinjuku.Price = Decimal.Zero
        KitaToSumida.Price = Decimal.Zero
        KitaToTaito.Price = Decimal.Zero
        KitaToToshima.Price = Decimal.Zero
        ' Koto has 9 lines: Chiyoda, Chuo, Minato, Bunkyo, Shinjuku, Taito, Sumida, Shibuya, and
        ' Koto itself.
        KotoToBunkyo.Price = Decimal.Zero
        KotoToChiyoda.Price = Decimal.Zero
        KotoToChuo.Price = Decimal.Zero
        KotoToKoto.Price = Decimal.Zero
        KotoToMinato.Price = Decimal.Zero
        KotoToShibuya.Price = Decimal.Zero
        KotoToShinjuku.Price = Decimal.Zero
        KotoToSumida.Price = Decimal.Zero
        KotoToTaito.Price = Decimal.Zero
        ' Meguro has 14 lines. The pair between Meguro and Ota is cleared in the Ota block as
        ' OtaToMeguro.
        MeguroToArakawa.Price = Decimal.Zero
        MeguroToBunkyo.Price = Decimal.Zero
        MeguroToChiyoda.Price = Decimal.Zero
        MeguroToChuo.Price = Decimal.Zero
        MeguroToKoto.Price = Decimal.Zero
        MeguroToMeguro.Price = Decimal.Zero
        MeguroToMinato.Price = Decimal.Zero
        MeguroToNakano.Price = Decimal.Zero
        MeguroToShibuya.Price = Decimal.Zero
        MeguroToShinagawa.Price = Decimal.Zero
        MeguroToShinjuku.Price = Decimal.Zero
        MeguroToSumida.Price = Decimal.Zero
        MeguroToTaito.Price = Decimal.Zero
        MeguroToToshima.Price = Decimal.Zero
        ' Minato has 3 lines: Chiyoda, Chuo and itself.
        MinatoToChiyoda.Price = Decimal.Zero
        MinatoToChuo.Price = Decimal.Zero
        MinatoToMinato.Price = Decimal.Zero
        ' Nakano has 12 lines. The pair with Shinagawa is cleared further down as
        ' ShinagawaToNakano.
        NakanoToArakawa.Price = Decimal.Zero
        NakanoToBunkyo.Price = Decimal.Zero
        NakanoToChiyoda.Price = Decimal.Zero
        NakanoToChuo.Price = Decimal.Zero
        NakanoToKoto.Price = Decimal.Zero
        NakanoToMinato.Price = Decimal.Zero
        NakanoToNakano.Price = Decimal.Zero
        NakanoToShibuya.Price = Decimal.Zero
        NakanoToShinjuku.Price = Decimal.Zero
        NakanoToSumida.Price = Decimal.Zero
        NakanoToTaito.Price = Decimal.Zero
        NakanoToToshima.Price = Decimal.Zero
        ' Nerima has 18 lines, covering every ward up to Edogawa, plus itself.
        NerimaToArakawa.Price = Decimal.Zero
        NerimaToBunkyo.Price = Decimal.Zero
        NerimaToChiyoda.Price = Decimal.Zero
        NerimaToChuo.Price = Decimal.Zero
        NerimaToEdogawa.Price = Decimal.Zero
        NerimaToItabashi.Price = Decimal.Zero
        NerimaToKoto.Price = Decimal.Zero
        NerimaToMeguro.Price = Decimal.Zero
        NerimaToMinato.Price = Decimal.Zero
        NerimaToNakano.Price = Decimal.Zero
        NerimaToNerima.Price = Decimal.Zero
        NerimaToOta.Price = Decimal.Zero
        NerimaToShibuya.Price = Decimal.Zero
        NerimaToShinagawa.Price = Decimal.Zero
        NerimaToShinjuku.Price = Decimal.Zero
        NerimaToSumida.Price = Decimal.Zero
        NerimaToTaito.Price = Decimal.Zero
        NerimaToToshima.Price = Decimal.Zero
        ' Ota has 15 lines. Sorted, OtaToOta falls ninth, right after OtaToNakano.
        OtaToArakawa.Price = Decimal.Zero
        OtaToBunkyo.Price = Decimal.Zero
        OtaToChiyoda.Price = Decimal.Zero
        OtaToChuo.Price = Decimal.Zero
        OtaToKoto.Price = Decimal.Zero
        OtaToMeguro.Price = Decimal.Zero
        OtaToMinato.Price = Decimal.Zero
        OtaToNakano.Price = Decimal.Zero
        OtaToOta.Price = Decimal.Zero
        OtaToShibuya.Price = Decimal.Zero
        OtaToShinagawa.Price = Decimal.Zero
        OtaToShinjuku.Price = Decimal.Zero
        OtaToSumida.Price = Decimal.Zero
        OtaToTaito.Price = Decimal.Zero
        OtaToToshima.Price = Decimal.Zero
        ' Setagaya has 19 lines. Only Suginami, Adachi, Katsushika and Kita have longer blocks
        ' here.
        SetagayaToArakawa.Price = Decimal.Zero
        SetagayaToBunkyo.Price = Decimal.Zero
        SetagayaToChiyoda.Price = Decimal.Zero
        SetagayaToChuo.Price = Decimal.Zero
        SetagayaToEdogawa.Price = Decimal.Zero
        SetagayaToItabashi.Price = Decimal.Zero
        SetagayaToKoto.Price = Decimal.Zero
        SetagayaToMeguro.Price = Decimal.Zero
        SetagayaToMinato.Price = Decimal.Zero
        SetagayaToNakano.Price = Decimal.Zero
        SetagayaToNerima.Price = Decimal.Zero
        SetagayaToOta.Price = Decimal.Zero
        SetagayaToSetagaya.Price = Decimal.Zero
        SetagayaToShibuya.Price = Decimal.Zero
        SetagayaToShinagawa.Price = Decimal.Zero
        SetagayaToShinjuku.Price = Decimal.Zero
        SetagayaToSumida.Price = Decimal.Zero
        SetagayaToTaito.Price = Decimal.Zero
        SetagayaToToshima.Price = Decimal.Zero
        ' Shibuya has 8 lines. ShibuyaToShibuya sorts ahead of ShibuyaToShinjuku, so the same-ward
        ' line is not last in this block.
        ShibuyaToBunkyo.Price = Decimal.Zero
        ShibuyaToChiyoda.Price = Decimal.Zero
        ShibuyaToChuo.Price = Decimal.Zero
        ShibuyaToMinato.Price = Decimal.Zero
        ShibuyaToShibuya.Price = Decimal.Zero
        ShibuyaToShinjuku.Price = Decimal.Zero
        ShibuyaToSumida.Price = Decimal.Zero
        ShibuyaToTaito.Price = Decimal.Zero
        ' Shinagawa has 13 lines, including the pair with Nakano that the Nakano block does not
        ' hold.
        ShinagawaToArakawa.Price = Decimal.Zero
        ShinagawaToBunkyo.Price = Decimal.Zero
        ShinagawaToChiyoda.Price = Decimal.Zero
        ShinagawaToChuo.Price = Decimal.Zero
        ShinagawaToKoto.Price = Decimal.Zero
        ShinagawaToMinato.Price = Decimal.Zero
        ShinagawaToNakano.Price = Decimal.Zero
        ShinagawaToShibuya.Price = Decimal.Zero
        ShinagawaToShinagawa.Price = Decimal.Zero
        ShinagawaToShinjuku.Price = Decimal.Zero
        ShinagawaToSumida.Price = Decimal.Zero
        ShinagawaToTaito.Price = Decimal.Zero
        ShinagawaToToshima.Price = Decimal.Zero
        ' Shinjuku has 5 lines and is the last block before Suginami in alphabetical order.
        ShinjukuToBunkyo.Price = Decimal.Zero
        ShinjukuToChiyoda.Price = Decimal.Zero
        ShinjukuToChuo.Price = Decimal.Zero
        ShinjukuToMinato.Price = Decimal.Zero
        ShinjukuToShinjuku.Price = Decimal.Zero
        ' Suginami is the only block that reaches every ward, including itself. SuginamiToAdachi
        ' and SuginamiToKatsushika appear nowhere else in this list.
        SuginamiToAdachi.Price = Decimal.Zero
        SuginamiToArakawa.Price = Decimal.Zero
        SuginamiToBunkyo.Price = Decimal.Zero
        SuginamiToChiyoda.Price = Decimal.Zero
        SuginamiToChuo.Price = Decimal.Zero
        SuginamiToEdogawa.Price = Decimal.Zero
        SuginamiToItabashi.Price = Decimal.Zero
        SuginamiToKatsushika.Price = Decimal.Zero
        SuginamiToKita.Price = Decimal.Zero
        SuginamiToKoto.Price = Decimal.Zero
        SuginamiToMeguro.Price = Decimal.Zero
        SuginamiToMinato.Price = Decimal.Zero
        SuginamiToNakano.Price = Decimal.Zero
        SuginamiToNerima.Price = Decimal.Zero
        SuginamiToOta.Price = Decimal.Zero
        SuginamiToSetagaya.Price = Decimal.Zero
        SuginamiToShibuya.Price = Decimal.Zero
        SuginamiToShinagawa.Price = Decimal.Zero
        SuginamiToShinjuku.Price = Decimal.Zero
        ' SuginamiToSuginami sorts between SuginamiToShinjuku and SuginamiToSumida, so the
        ' same-ward line is 20th of the 23 here.
        SuginamiToSuginami.Price = Decimal.Zero
        SuginamiToSumida.Price = Decimal.Zero
        SuginamiToTaito.Price = Decimal.Zero
        SuginamiToToshima.Price = Decimal.Zero
        ' Sumida has 7 lines: the six wards before it in the order, Chiyoda through Taito, and
        ' itself.
        SumidaToBunkyo.Price = Decimal.Zero
        SumidaToChiyoda.Price = Decimal.Zero
        SumidaToChuo.Price = Decimal.Zero
        SumidaToMinato.Price = Decimal.Zero
        SumidaToShinjuku.Price = Decimal.Zero
        SumidaToSumida.Price = Decimal.Zero
        SumidaToTaito.Price = Decimal.Zero
        ' Taito has 6 lines: Chiyoda, Chuo, Minato, Bunkyo, Shinjuku and itself.
        TaitoToBunkyo.Price = Decimal.Zero
        TaitoToChiyoda.Price = Decimal.Zero
        TaitoToChuo.Price = Decimal.Zero
        TaitoToMinato.Price = Decimal.Zero
        TaitoToShinjuku.Price = Decimal.Zero
        TaitoToTaito.Price = Decimal.Zero
        ' Toshima has 10 lines and is the last block alphabetically.
        ToshimaToBunkyo.Price = Decimal.Zero
        ToshimaToChiyoda.Price = Decimal.Zero
        ToshimaToChuo.Price = Decimal.Zero
        ToshimaToKoto.Price = Decimal.Zero
        ToshimaToMinato.Price = Decimal.Zero
        ToshimaToShibuya.Price = Decimal.Zero
        ToshimaToShinjuku.Price = Decimal.Zero
        ToshimaToSumida.Price = Decimal.Zero
        ToshimaToTaito.Price = Decimal.Zero
        ' This is the final assignment. Reaching it means all 276 entries were set, which is the
        ' block counts in this list's order, 22 + 11 + 4 + ... + 10, added up.
        ToshimaToToshima.Price = Decimal.Zero
    End Sub

End Class
