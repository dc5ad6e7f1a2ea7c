Imports Livet.Messaging
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports Belmeren.dss.Forms2

Partial Public NotInheritable Class AreaTableWindow
    Inherits Window
    Implements IOperatable

    ''' <summary>
    ''' Holds Nothing until assigned, so any member access before then throws
    ''' NullReferenceException.
    ''' </summary>
    Private _viewModel As AreaTableViewModel
    ''' <summary>
    ''' As a Boolean field this starts as False for every new window, so a check on it reads as not
    ''' yet disposed until code in this class sets it to True. The flag belongs to one instance, so
    ''' each open window keeps its own value.
    ''' </summary>
    Private disposedValue As Boolean   ' 重複する呼び出しを検出するために使用されます

    ''' <summary>
    ''' WithEvents lets methods in this class attach to these objects with a Handles clause.
    ''' Assigning a different object to one of these fields moves those handlers from the old object
    ''' to the new one. Assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents Custom As System.Windows.VisualStateGroup
    ''' <summary>
    ''' Reset is the only state here not named for a ward pair.
    ''' </summary>
    Friend WithEvents Reset As System.Windows.VisualState
    ''' <summary>
    ''' The pair states form a triangle: each pair of different wards has exactly one state, and so
    ''' does each ward with itself. A name reads row ward, "To", column ward. A row ward pairs only
    ''' with wards up to and including itself in the column order (topChiyoda through topSuginami).
    ''' So SuginamiToChiyoda is declared and ChiyodaToSuginami is not. A state name built from two
    ''' wards has to put first the ward that comes later in the column order, whichever way the trip
    ''' goes.
    ''' </summary>
    Friend WithEvents SuginamiToChiyoda As System.Windows.VisualState
    ''' <summary>
    ''' Within a row the ward after "To" steps through the column order one ward at a time, so the
    ''' n-th state of a row names the n-th column ward. SuginamiToChuo is second in its row, just as
    ''' topChuo is the second column label.
    ''' </summary>
    Friend WithEvents SuginamiToChuo As System.Windows.VisualState
    ''' <summary>
    ''' The three number fields gcSuginamiToChiyoda, gcSuginamiToChuo and gcSuginamiToMinato share
    ''' their spelling with the first three states of this row. No declaration here links a number
    ''' field to its state, so only the matching name relates them.
    ''' </summary>
    Friend WithEvents SuginamiToMinato As System.Windows.VisualState
    Friend WithEvents SuginamiToBunkyo As System.Windows.VisualState
    Friend WithEvents SuginamiToShinjuku As System.Windows.VisualState
    Friend WithEvents SuginamiToTaito As System.Windows.VisualState
    Friend WithEvents SuginamiToSumida As System.Windows.VisualState
    Friend WithEvents SuginamiToShibuya As System.Windows.VisualState
    Friend WithEvents SuginamiToKoto As System.Windows.VisualState
    Friend WithEvents SuginamiToToshima As System.Windows.VisualState
    Friend WithEvents SuginamiToArakawa As System.Windows.VisualState
    ''' <summary>
    ''' SuginamiToNakano is the 12th state of the first row because Nakano is 12th in the column
    ''' order. To find any cell, count the position of the ward after "To" among topChiyoda through
    ''' topSuginami.
    ''' </summary>
    Friend WithEvents SuginamiToNakano As System.Windows.VisualState
    Friend WithEvents SuginamiToShinagawa As System.Windows.VisualState
    Friend WithEvents SuginamiToMeguro As System.Windows.VisualState
    Friend WithEvents SuginamiToOta As System.Windows.VisualState
    Friend WithEvents SuginamiToItabashi As System.Windows.VisualState
    Friend WithEvents SuginamiToEdogawa As System.Windows.VisualState
    Friend WithEvents SuginamiToNerima As System.Windows.VisualState
    Friend WithEvents SuginamiToSetagaya As System.Windows.VisualState
    Friend WithEvents SuginamiToKita As System.Windows.VisualState
    Friend WithEvents SuginamiToKatsushika As System.Windows.VisualState
    ''' <summary>
    ''' Adachi is 22nd in the column order, so only rows of length 22 or more reach it. Those are
    ''' the Suginami and Adachi rows, which makes SuginamiToAdachi and AdachiToAdachi the only
    ''' states naming Adachi after "To".
    ''' </summary>
    Friend WithEvents SuginamiToAdachi As System.Windows.VisualState
    ''' <summary>
    ''' The self pair always closes its row. The diagonal is therefore SuginamiToSuginami,
    ''' AdachiToAdachi and so on through ChiyodaToChiyoda, which is the whole of the last row.
    ''' </summary>
    Friend WithEvents SuginamiToSuginami As System.Windows.VisualState
    ''' <summary>
    ''' Each row is one state shorter than the one above. Suginami has 23, Adachi 22 and Katsushika
    ''' 21, down to Chiyoda with 1. That gives 23 + 22 + ... + 1 = 276 states: 23 self pairs and 253
    ''' pairs of two different wards.
    ''' </summary>
    Friend WithEvents AdachiToChiyoda As System.Windows.VisualState
    ''' <summary>
    ''' Take a row ward at position r in the column order. That row and every row below it together
    ''' hold r(r+1)/2 states, so 276 − r(r+1)/2 states are declared above it. For the Adachi row r =
    ''' 22, which gives 276 − 253 = 23. That is exactly the Suginami row, so AdachiToChiyoda is the
    ''' 24th pair state.
    ''' </summary>
    Friend WithEvents AdachiToChuo As System.Windows.VisualState
    Friend WithEvents AdachiToMinato As System.Windows.VisualState
    Friend WithEvents AdachiToBunkyo As System.Windows.VisualState
    Friend WithEvents AdachiToShinjuku As System.Windows.VisualState
    Friend WithEvents AdachiToTaito As System.Windows.VisualState
    Friend WithEvents AdachiToSumida As System.Windows.VisualState
    Friend WithEvents AdachiToShibuya As System.Windows.VisualState
    Friend WithEvents AdachiToKoto As System.Windows.VisualState
    Friend WithEvents AdachiToToshima As System.Windows.VisualState
    Friend WithEvents AdachiToArakawa As System.Windows.VisualState
    Friend WithEvents AdachiToNakano As System.Windows.VisualState
    Friend WithEvents AdachiToShinagawa As System.Windows.VisualState
    Friend WithEvents AdachiToMeguro As System.Windows.VisualState
    Friend WithEvents AdachiToOta As System.Windows.VisualState
    Friend WithEvents AdachiToItabashi As System.Windows.VisualState
    Friend WithEvents AdachiToEdogawa As System.Windows.VisualState
    Friend WithEvents AdachiToNerima As System.Windows.VisualState
    Friend WithEvents AdachiToSetagaya As System.Windows.VisualState
    Friend WithEvents AdachiToKita As System.Windows.VisualState
    Friend WithEvents AdachiToKatsushika As System.Windows.VisualState
    ''' <summary>
    ''' AdachiToAdachi closes the Adachi row as its self pair. Counting from SuginamiToChiyoda it is
    ''' state 23 + 22 = 45.
    ''' </summary>
    Friend WithEvents AdachiToAdachi As System.Windows.VisualState
    ''' <summary>
    ''' Katsushika is 21st in the column order, so its row holds 21 states after 276 − 231 = 45
    ''' earlier ones. KatsushikaToChiyoda is therefore the 46th pair state.
    ''' </summary>
    Friend WithEvents KatsushikaToChiyoda As System.Windows.VisualState
    Friend WithEvents KatsushikaToChuo As System.Windows.VisualState
    Friend WithEvents KatsushikaToMinato As System.Windows.VisualState
    Friend WithEvents KatsushikaToBunkyo As System.Windows.VisualState
    Friend WithEvents KatsushikaToShinjuku As System.Windows.VisualState
    Friend WithEvents KatsushikaToTaito As System.Windows.VisualState
    Friend WithEvents KatsushikaToSumida As System.Windows.VisualState
    Friend WithEvents KatsushikaToShibuya As System.Windows.VisualState
    Friend WithEvents KatsushikaToKoto As System.Windows.VisualState
    Friend WithEvents KatsushikaToToshima As System.Windows.VisualState
    Friend WithEvents KatsushikaToArakawa As System.Windows.VisualState
    Friend WithEvents KatsushikaToNakano As System.Windows.VisualState
    Friend WithEvents KatsushikaToShinagawa As System.Windows.VisualState
    Friend WithEvents KatsushikaToMeguro As System.Windows.VisualState
    Friend WithEvents KatsushikaToOta As System.Windows.VisualState
    Friend WithEvents KatsushikaToItabashi As System.Windows.VisualState
    Friend WithEvents KatsushikaToEdogawa As System.Windows.VisualState
    Friend WithEvents KatsushikaToNerima As System.Windows.VisualState
    Friend WithEvents KatsushikaToSetagaya As System.Windows.VisualState
    Friend WithEvents KatsushikaToKita As System.Windows.VisualState
    ''' <summary>
    ''' After this self pair Katsushika appears only as the ward after "To", in AdachiToKatsushika
    ''' and SuginamiToKatsushika. No KatsushikaToAdachi or KatsushikaToSuginami is declared, because
    ''' both of those wards come later in the column order.
    ''' </summary>
    Friend WithEvents KatsushikaToKatsushika As System.Windows.VisualState
    ''' <summary>
    ''' Kita is 20th, so its row has 20 states and starts after 276 − 210 = 66 others. A trip
    ''' between Kita and Katsushika in either direction reads KatsushikaToKita, since Katsushika
    ''' (21) comes after Kita (20).
    ''' </summary>
    Friend WithEvents KitaToChiyoda As System.Windows.VisualState
    Friend WithEvents KitaToChuo As System.Windows.VisualState
    Friend WithEvents KitaToMinato As System.Windows.VisualState
    Friend WithEvents KitaToBunkyo As System.Windows.VisualState
    Friend WithEvents KitaToShinjuku As System.Windows.VisualState
    Friend WithEvents KitaToTaito As System.Windows.VisualState
    Friend WithEvents KitaToSumida As System.Windows.VisualState
    Friend WithEvents KitaToShibuya As System.Windows.VisualState
    Friend WithEvents KitaToKoto As System.Windows.VisualState
    Friend WithEvents KitaToToshima As System.Windows.VisualState
    Friend WithEvents KitaToArakawa As System.Windows.VisualState
    Friend WithEvents KitaToNakano As System.Windows.VisualState
    Friend WithEvents KitaToShinagawa As System.Windows.VisualState
    Friend WithEvents KitaToMeguro As System.Windows.VisualState
    Friend WithEvents KitaToOta As System.Windows.VisualState
    Friend WithEvents KitaToItabashi As System.Windows.VisualState
    Friend WithEvents KitaToEdogawa As System.Windows.VisualState
    Friend WithEvents KitaToNerima As System.Windows.VisualState
    Friend WithEvents KitaToSetagaya As System.Windows.VisualState
    Friend WithEvents KitaToKita As System.Windows.VisualState
    ''' <summary>
    ''' Setagaya is 19th: 19 states, preceded by 276 − 190 = 86. A trip between Setagaya and Nerima
    ''' uses SetagayaToNerima, because Setagaya (19) comes after Nerima (18) in the column order.
    ''' </summary>
    Friend WithEvents SetagayaToChiyoda As System.Windows.VisualState
    Friend WithEvents SetagayaToChuo As System.Windows.VisualState
    Friend WithEvents SetagayaToMinato As System.Windows.VisualState
    Friend WithEvents SetagayaToBunkyo As System.Windows.VisualState
    Friend WithEvents SetagayaToShinjuku As System.Windows.VisualState
    Friend WithEvents SetagayaToTaito As System.Windows.VisualState
    Friend WithEvents SetagayaToSumida As System.Windows.VisualState
    Friend WithEvents SetagayaToShibuya As System.Windows.VisualState
    Friend WithEvents SetagayaToKoto As System.Windows.VisualState
    Friend WithEvents SetagayaToToshima As System.Windows.VisualState
    Friend WithEvents SetagayaToArakawa As System.Windows.VisualState
    Friend WithEvents SetagayaToNakano As System.Windows.VisualState
    Friend WithEvents SetagayaToShinagawa As System.Windows.VisualState
    Friend WithEvents SetagayaToMeguro As System.Windows.VisualState
    Friend WithEvents SetagayaToOta As System.Windows.VisualState
    Friend WithEvents SetagayaToItabashi As System.Windows.VisualState
    Friend WithEvents SetagayaToEdogawa As System.Windows.VisualState
    Friend WithEvents SetagayaToNerima As System.Windows.VisualState
    Friend WithEvents SetagayaToSetagaya As System.Windows.VisualState
    ''' <summary>
    ''' Nerima is 18th: 18 states after 276 − 171 = 105, so NerimaToChiyoda is state 106.
    ''' </summary>
    Friend WithEvents NerimaToChiyoda As System.Windows.VisualState
    Friend WithEvents NerimaToChuo As System.Windows.VisualState
    Friend WithEvents NerimaToMinato As System.Windows.VisualState
    Friend WithEvents NerimaToBunkyo As System.Windows.VisualState
    Friend WithEvents NerimaToShinjuku As System.Windows.VisualState
    Friend WithEvents NerimaToTaito As System.Windows.VisualState
    Friend WithEvents NerimaToSumida As System.Windows.VisualState
    Friend WithEvents NerimaToShibuya As System.Windows.VisualState
    Friend WithEvents NerimaToKoto As System.Windows.VisualState
    Friend WithEvents NerimaToToshima As System.Windows.VisualState
    Friend WithEvents NerimaToArakawa As System.Windows.VisualState
    Friend WithEvents NerimaToNakano As System.Windows.VisualState
    Friend WithEvents NerimaToShinagawa As System.Windows.VisualState
    Friend WithEvents NerimaToMeguro As System.Windows.VisualState
    Friend WithEvents NerimaToOta As System.Windows.VisualState
    Friend WithEvents NerimaToItabashi As System.Windows.VisualState
    Friend WithEvents NerimaToEdogawa As System.Windows.VisualState
    Friend WithEvents NerimaToNerima As System.Windows.VisualState
    ''' <summary>
    ''' Edogawa is 17th: 17 states after 276 − 153 = 123. Its cells lie in the 7th row label,
    ''' because a ward at column position p labels row 24 − p, and 24 − 17 = 7, which is rowEdogawa.
    ''' </summary>
    Friend WithEvents EdogawaToChiyoda As System.Windows.VisualState
    Friend WithEvents EdogawaToChuo As System.Windows.VisualState
    Friend WithEvents EdogawaToMinato As System.Windows.VisualState
    Friend WithEvents EdogawaToBunkyo As System.Windows.VisualState
    Friend WithEvents EdogawaToShinjuku As System.Windows.VisualState
    Friend WithEvents EdogawaToTaito As System.Windows.VisualState
    Friend WithEvents EdogawaToSumida As System.Windows.VisualState
    Friend WithEvents EdogawaToShibuya As System.Windows.VisualState
    Friend WithEvents EdogawaToKoto As System.Windows.VisualState
    Friend WithEvents EdogawaToToshima As System.Windows.VisualState
    Friend WithEvents EdogawaToArakawa As System.Windows.VisualState
    Friend WithEvents EdogawaToNakano As System.Windows.VisualState
    Friend WithEvents EdogawaToShinagawa As System.Windows.VisualState
    Friend WithEvents EdogawaToMeguro As System.Windows.VisualState
    Friend WithEvents EdogawaToOta As System.Windows.VisualState
    Friend WithEvents EdogawaToItabashi As System.Windows.VisualState
    Friend WithEvents EdogawaToEdogawa As System.Windows.VisualState
    ''' <summary>
    ''' Itabashi is 16th: 16 states after 276 − 136 = 140. An Itabashi and Ota pair reads
    ''' ItabashiToOta, since 16 is later than 15.
    ''' </summary>
    Friend WithEvents ItabashiToChiyoda As System.Windows.VisualState
    Friend WithEvents ItabashiToChuo As System.Windows.VisualState
    Friend WithEvents ItabashiToMinato As System.Windows.VisualState
    Friend WithEvents ItabashiToBunkyo As System.Windows.VisualState
    Friend WithEvents ItabashiToShinjuku As System.Windows.VisualState
    Friend WithEvents ItabashiToTaito As System.Windows.VisualState
    Friend WithEvents ItabashiToSumida As System.Windows.VisualState
    Friend WithEvents ItabashiToShibuya As System.Windows.VisualState
    Friend WithEvents ItabashiToKoto As System.Windows.VisualState
    Friend WithEvents ItabashiToToshima As System.Windows.VisualState
    Friend WithEvents ItabashiToArakawa As System.Windows.VisualState
    Friend WithEvents ItabashiToNakano As System.Windows.VisualState
    Friend WithEvents ItabashiToShinagawa As System.Windows.VisualState
    Friend WithEvents ItabashiToMeguro As System.Windows.VisualState
    Friend WithEvents ItabashiToOta As System.Windows.VisualState
    Friend WithEvents ItabashiToItabashi As System.Windows.VisualState
    ''' <summary>
    ''' Ota is 15th: 15 states after 276 − 120 = 156, so OtaToChiyoda is state 157.
    ''' </summary>
    Friend WithEvents OtaToChiyoda As System.Windows.VisualState
    Friend WithEvents OtaToChuo As System.Windows.VisualState
    Friend WithEvents OtaToMinato As System.Windows.VisualState
    Friend WithEvents OtaToBunkyo As System.Windows.VisualState
    Friend WithEvents OtaToShinjuku As System.Windows.VisualState
    Friend WithEvents OtaToTaito As System.Windows.VisualState
    Friend WithEvents OtaToSumida As System.Windows.VisualState
    Friend WithEvents OtaToShibuya As System.Windows.VisualState
    Friend WithEvents OtaToKoto As System.Windows.VisualState
    Friend WithEvents OtaToToshima As System.Windows.VisualState
    Friend WithEvents OtaToArakawa As System.Windows.VisualState
    Friend WithEvents OtaToNakano As System.Windows.VisualState
    Friend WithEvents OtaToShinagawa As System.Windows.VisualState
    ''' <summary>
    ''' OtaToMeguro stands for a Meguro and Ota trip in either direction. Ota (15) comes after
    ''' Meguro (14), so MeguroToOta is not declared.
    ''' </summary>
    Friend WithEvents OtaToMeguro As System.Windows.VisualState
    Friend WithEvents OtaToOta As System.Windows.VisualState
    ''' <summary>
    ''' Meguro is 14th: 14 states after 276 − 105 = 171. From here down every row is shorter than
    ''' half of the 23 column labels.
    ''' </summary>
    Friend WithEvents MeguroToChiyoda As System.Windows.VisualState
    Friend WithEvents MeguroToChuo As System.Windows.VisualState
    Friend WithEvents MeguroToMinato As System.Windows.VisualState
    Friend WithEvents MeguroToBunkyo As System.Windows.VisualState
    Friend WithEvents MeguroToShinjuku As System.Windows.VisualState
    Friend WithEvents MeguroToTaito As System.Windows.VisualState
    Friend WithEvents MeguroToSumida As System.Windows.VisualState
    Friend WithEvents MeguroToShibuya As System.Windows.VisualState
    Friend WithEvents MeguroToKoto As System.Windows.VisualState
    Friend WithEvents MeguroToToshima As System.Windows.VisualState
    Friend WithEvents MeguroToArakawa As System.Windows.VisualState
    Friend WithEvents MeguroToNakano As System.Windows.VisualState
    Friend WithEvents MeguroToShinagawa As System.Windows.VisualState
    Friend WithEvents MeguroToMeguro As System.Windows.VisualState
    ''' <summary>
    ''' Shinagawa is 13th: 13 states after 276 − 91 = 185. Its row label is the 24 − 13 = 11th,
    ''' rowShinagawa.
    ''' </summary>
    Friend WithEvents ShinagawaToChiyoda As System.Windows.VisualState
    Friend WithEvents ShinagawaToChuo As System.Windows.VisualState
    Friend WithEvents ShinagawaToMinato As System.Windows.VisualState
    Friend WithEvents ShinagawaToBunkyo As System.Windows.VisualState
    Friend WithEvents ShinagawaToShinjuku As System.Windows.VisualState
    Friend WithEvents ShinagawaToTaito As System.Windows.VisualState
    Friend WithEvents ShinagawaToSumida As System.Windows.VisualState
    Friend WithEvents ShinagawaToShibuya As System.Windows.VisualState
    Friend WithEvents ShinagawaToKoto As System.Windows.VisualState
    Friend WithEvents ShinagawaToToshima As System.Windows.VisualState
    Friend WithEvents ShinagawaToArakawa As System.Windows.VisualState
    Friend WithEvents ShinagawaToNakano As System.Windows.VisualState
    Friend WithEvents ShinagawaToShinagawa As System.Windows.VisualState
    ''' <summary>
    ''' Nakano is 12th: 12 states after 276 − 78 = 198, so NakanoToChiyoda is state 199.
    ''' </summary>
    Friend WithEvents NakanoToChiyoda As System.Windows.VisualState
    Friend WithEvents NakanoToChuo As System.Windows.VisualState
    Friend WithEvents NakanoToMinato As System.Windows.VisualState
    Friend WithEvents NakanoToBunkyo As System.Windows.VisualState
    Friend WithEvents NakanoToShinjuku As System.Windows.VisualState
    Friend WithEvents NakanoToTaito As System.Windows.VisualState
    Friend WithEvents NakanoToSumida As System.Windows.VisualState
    Friend WithEvents NakanoToShibuya As System.Windows.VisualState
    Friend WithEvents NakanoToKoto As System.Windows.VisualState
    Friend WithEvents NakanoToToshima As System.Windows.VisualState
    Friend WithEvents NakanoToArakawa As System.Windows.VisualState
    Friend WithEvents NakanoToNakano As System.Windows.VisualState
    ''' <summary>
    ''' Arakawa is 11th: 11 states after 276 − 66 = 210.
    ''' </summary>
    Friend WithEvents ArakawaToChiyoda As System.Windows.VisualState
    Friend WithEvents ArakawaToChuo As System.Windows.VisualState
    Friend WithEvents ArakawaToMinato As System.Windows.VisualState
    Friend WithEvents ArakawaToBunkyo As System.Windows.VisualState
    Friend WithEvents ArakawaToShinjuku As System.Windows.VisualState
    Friend WithEvents ArakawaToTaito As System.Windows.VisualState
    Friend WithEvents ArakawaToSumida As System.Windows.VisualState
    Friend WithEvents ArakawaToShibuya As System.Windows.VisualState
    Friend WithEvents ArakawaToKoto As System.Windows.VisualState
    Friend WithEvents ArakawaToToshima As System.Windows.VisualState
    Friend WithEvents ArakawaToArakawa As System.Windows.VisualState
    ''' <summary>
    ''' Toshima is 10th: 10 states after 276 − 55 = 221, so ToshimaToChiyoda is state 222.
    ''' </summary>
    Friend WithEvents ToshimaToChiyoda As System.Windows.VisualState
    Friend WithEvents ToshimaToChuo As System.Windows.VisualState
    Friend WithEvents ToshimaToMinato As System.Windows.VisualState
    Friend WithEvents ToshimaToBunkyo As System.Windows.VisualState
    Friend WithEvents ToshimaToShinjuku As System.Windows.VisualState
    Friend WithEvents ToshimaToTaito As System.Windows.VisualState
    Friend WithEvents ToshimaToSumida As System.Windows.VisualState
    Friend WithEvents ToshimaToShibuya As System.Windows.VisualState
    Friend WithEvents ToshimaToKoto As System.Windows.VisualState
    Friend WithEvents ToshimaToToshima As System.Windows.VisualState
    ''' <summary>
    ''' Koto is 9th: 9 states after 276 − 45 = 231.
    ''' </summary>
    Friend WithEvents KotoToChiyoda As System.Windows.VisualState
    Friend WithEvents KotoToChuo As System.Windows.VisualState
    Friend WithEvents KotoToMinato As System.Windows.VisualState
    Friend WithEvents KotoToBunkyo As System.Windows.VisualState
    Friend WithEvents KotoToShinjuku As System.Windows.VisualState
    Friend WithEvents KotoToTaito As System.Windows.VisualState
    Friend WithEvents KotoToSumida As System.Windows.VisualState
    ''' <summary>
    ''' KotoToShibuya serves a Shibuya and Koto trip either way, because Koto (9) comes after
    ''' Shibuya (8) in the column order.
    ''' </summary>
    Friend WithEvents KotoToShibuya As System.Windows.VisualState
    Friend WithEvents KotoToKoto As System.Windows.VisualState
    ''' <summary>
    ''' Shibuya is 8th: 8 states after 276 − 36 = 240.
    ''' </summary>
    Friend WithEvents ShibuyaToChiyoda As System.Windows.VisualState
    Friend WithEvents ShibuyaToChuo As System.Windows.VisualState
    Friend WithEvents ShibuyaToMinato As System.Windows.VisualState
    Friend WithEvents ShibuyaToBunkyo As System.Windows.VisualState
    Friend WithEvents ShibuyaToShinjuku As System.Windows.VisualState
    Friend WithEvents ShibuyaToTaito As System.Windows.VisualState
    Friend WithEvents ShibuyaToSumida As System.Windows.VisualState
    Friend WithEvents ShibuyaToShibuya As System.Windows.VisualState
    ''' <summary>
    ''' Sumida is 7th: 7 states after 276 − 28 = 248, so SumidaToChiyoda is state 249.
    ''' </summary>
    Friend WithEvents SumidaToChiyoda As System.Windows.VisualState
    Friend WithEvents SumidaToChuo As System.Windows.VisualState
    Friend WithEvents SumidaToMinato As System.Windows.VisualState
    Friend WithEvents SumidaToBunkyo As System.Windows.VisualState
    Friend WithEvents SumidaToShinjuku As System.Windows.VisualState
    Friend WithEvents SumidaToTaito As System.Windows.VisualState
    Friend WithEvents SumidaToSumida As System.Windows.VisualState
    ''' <summary>
    ''' Taito is 6th: 6 states after 276 − 21 = 255.
    ''' </summary>
    Friend WithEvents TaitoToChiyoda As System.Windows.VisualState
    Friend WithEvents TaitoToChuo As System.Windows.VisualState
    Friend WithEvents TaitoToMinato As System.Windows.VisualState
    Friend WithEvents TaitoToBunkyo As System.Windows.VisualState
    Friend WithEvents TaitoToShinjuku As System.Windows.VisualState
    Friend WithEvents TaitoToTaito As System.Windows.VisualState
    ''' <summary>
    ''' Shinjuku is 5th: 5 states after 276 − 15 = 261.
    ''' </summary>
    Friend WithEvents ShinjukuToChiyoda As System.Windows.VisualState
    Friend WithEvents ShinjukuToChuo As System.Windows.VisualState
    Friend WithEvents ShinjukuToMinato As System.Windows.VisualState
    Friend WithEvents ShinjukuToBunkyo As System.Windows.VisualState
    Friend WithEvents ShinjukuToShinjuku As System.Windows.VisualState
    ''' <summary>
    ''' Bunkyo is 4th: 4 states after 276 − 10 = 266. Its row label is the 24 − 4 = 20th, rowBunkyo.
    ''' </summary>
    Friend WithEvents BunkyoToChiyoda As System.Windows.VisualState
    Friend WithEvents BunkyoToChuo As System.Windows.VisualState
    Friend WithEvents BunkyoToMinato As System.Windows.VisualState
    Friend WithEvents BunkyoToBunkyo As System.Windows.VisualState
    ''' <summary>
    ''' Minato is 3rd: 3 states after 276 − 6 = 270, so MinatoToChiyoda is state 271.
    ''' </summary>
    Friend WithEvents MinatoToChiyoda As System.Windows.VisualState
    Friend WithEvents MinatoToChuo As System.Windows.VisualState
    Friend WithEvents MinatoToMinato As System.Windows.VisualState
    ''' <summary>
    ''' Chuo is 2nd: ChuoToChiyoda and ChuoToChuo are states 274 and 275, after 276 − 3 = 273
    ''' earlier ones.
    ''' </summary>
    Friend WithEvents ChuoToChiyoda As System.Windows.VisualState
    Friend WithEvents ChuoToChuo As System.Windows.VisualState
    ''' <summary>
    ''' With 276 − 1 = 275 states above it, ChiyodaToChiyoda is the 276th and last, which matches
    ''' the triangle total.
    ''' </summary>
    Friend WithEvents ChiyodaToChiyoda As System.Windows.VisualState
    ''' <summary>
    ''' Row labels run Suginami to Chiyoda, the exact reverse of the column labels. So the first row
    ''' is the last column, and the last row, Chiyoda, is the first column. The state rows above
    ''' follow the same row order.
    ''' </summary>
    Friend WithEvents rowSuginami As System.Windows.Controls.Label
    ''' <summary>
    ''' Under the rule row = 24 − column position, Adachi (22nd column) is the 2nd row label.
    ''' Likewise Kita (20th) is the 4th.
    ''' </summary>
    Friend WithEvents rowAdachi As System.Windows.Controls.Label
    Friend WithEvents rowKatsushika As System.Windows.Controls.Label
    Friend WithEvents rowKita As System.Windows.Controls.Label
    Friend WithEvents rowSetagaya As System.Windows.Controls.Label
    Friend WithEvents rowNerima As System.Windows.Controls.Label
    Friend WithEvents rowEdogawa As System.Windows.Controls.Label
    Friend WithEvents rowItabashi As System.Windows.Controls.Label
    Friend WithEvents rowOta As System.Windows.Controls.Label
    Friend WithEvents rowMeguro As System.Windows.Controls.Label
    Friend WithEvents rowShinagawa As System.Windows.Controls.Label
    Friend WithEvents rowNakano As System.Windows.Controls.Label
    Friend WithEvents rowArakawa As System.Windows.Controls.Label
    Friend WithEvents rowToshima As System.Windows.Controls.Label
    Friend WithEvents rowKoto As System.Windows.Controls.Label
    Friend WithEvents rowShibuya As System.Windows.Controls.Label
    Friend WithEvents rowSumida As System.Windows.Controls.Label
    Friend WithEvents rowTaito As System.Windows.Controls.Label
    Friend WithEvents rowShinjuku As System.Windows.Controls.Label
    Friend WithEvents rowBunkyo As System.Windows.Controls.Label
    Friend WithEvents rowMinato As System.Windows.Controls.Label
    Friend WithEvents rowChuo As System.Windows.Controls.Label
    Friend WithEvents rowChiyoda As System.Windows.Controls.Label
    ''' <summary>
    ''' A Grid places each child by its Grid.Row and Grid.Column attached values. The labels' cells
    ''' come from those values, not from this field or from where the labels are declared.
    ''' </summary>
    Friend WithEvents Grid1 As System.Windows.Controls.Grid
    ''' <summary>
    ''' Column labels run Chiyoda to Suginami. This is the same order as the ward after "To" within
    ''' each state row.
    ''' </summary>
    Friend WithEvents topChiyoda As System.Windows.Controls.Label
    ''' <summary>
    ''' The column of a state is labelled by the ward after "To". KitaToKoto, for example, falls
    ''' under topKoto, the 9th column, in rowKita, the 4th row. Every row starts with an XToChiyoda
    ''' state, so topChiyoda's column gathers all 23 rows, while topChuo's gathers 22.
    ''' </summary>
    Friend WithEvents topChuo As System.Windows.Controls.Label
    Friend WithEvents topMinato As System.Windows.Controls.Label
    Friend WithEvents topBunkyo As System.Windows.Controls.Label
    Friend WithEvents topShinjuku As System.Windows.Controls.Label
    Friend WithEvents topTaito As System.Windows.Controls.Label
    Friend WithEvents topSumida As System.Windows.Controls.Label
    Friend WithEvents topShibuya As System.Windows.Controls.Label
    Friend WithEvents topKoto As System.Windows.Controls.Label
    Friend WithEvents topToshima As System.Windows.Controls.Label
    Friend WithEvents topArakawa As System.Windows.Controls.Label
    Friend WithEvents topNakano As System.Windows.Controls.Label
    Friend WithEvents topShinagawa As System.Windows.Controls.Label
    Friend WithEvents topMeguro As System.Windows.Controls.Label
    Friend WithEvents topOta As System.Windows.Controls.Label
    Friend WithEvents topItabashi As System.Windows.Controls.Label
    Friend WithEvents topEdogawa As System.Windows.Controls.Label
    Friend WithEvents topNerima As System.Windows.Controls.Label
    Friend WithEvents topSetagaya As System.Windows.Controls.Label
    Friend WithEvents topKita As System.Windows.Controls.Label
    Friend WithEvents topKatsushika As System.Windows.Controls.Label
    Friend WithEvents topAdachi As System.Windows.Controls.Label
    ''' <summary>
    ''' Suginami, the last column ward, appears after "To" only in SuginamiToSuginami, so this
    ''' column holds a single state. In general the column of the ward at position p holds 24 − p
    ''' states.
    ''' </summary>
    Friend WithEvents topSuginami As System.Windows.Controls.Label
    ''' <summary>
    ''' 26 number fields are declared here against 276 pair states. Only these three carry ward-pair
    ''' names, all in the Suginami row. The rest are gcNumber, GcNumber22 and gcNumber1 to
    ''' gcNumber21, and none of those names gives a pair.
    ''' </summary>
    Friend WithEvents gcSuginamiToChiyoda As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents gcSuginamiToChuo As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents gcSuginamiToMinato As GrapeCity.Windows.InputMan.GcNumber
    ''' <summary>
    ''' Visual Basic ignores letter case in names. So gcNumber and GcNumber22 differ only by their
    ''' digits, and a new field spelled gcnumber22 would clash with GcNumber22 rather than add a
    ''' second control.
    ''' </summary>
    Friend WithEvents gcNumber As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents GcNumber22 As GrapeCity.Windows.InputMan.GcNumber
    ''' <summary>
    ''' In declaration order every bottom label except bottomChiyoda directly follows a number
    ''' field. GcNumber22 comes before bottomSuginami, then gcNumber1 before bottomAdachi, through
    ''' gcNumber21 before bottomChuo. The order of fields here has no effect on where a control is
    ''' laid out.
    ''' </summary>
    Friend WithEvents bottomSuginami As System.Windows.Controls.Label
    Friend WithEvents gcNumber1 As GrapeCity.Windows.InputMan.GcNumber
    ''' <summary>
    ''' Bottom labels follow the same order as the row labels, Suginami down to Chiyoda, and there
    ''' are 23 of them. A bottom label and the row label of the same ward therefore share a
    ''' position: bottomKita and rowKita are both 4th.
    ''' </summary>
    Friend WithEvents bottomAdachi As System.Windows.Controls.Label
    Friend WithEvents gcNumber2 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomKatsushika As System.Windows.Controls.Label
    Friend WithEvents gcNumber3 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomKita As System.Windows.Controls.Label
    Friend WithEvents gcNumber4 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomSetagaya As System.Windows.Controls.Label
    Friend WithEvents gcNumber5 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomNerima As System.Windows.Controls.Label
    Friend WithEvents gcNumber6 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomEdogawa As System.Windows.Controls.Label
    Friend WithEvents gcNumber7 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomItabashi As System.Windows.Controls.Label
    Friend WithEvents gcNumber8 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomOta As System.Windows.Controls.Label
    Friend WithEvents gcNumber9 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomMeguro As System.Windows.Controls.Label
    ''' <summary>
    ''' Number field gcNumber k comes directly before the bottom label in row position k + 1. So
    ''' gcNumber10 comes before bottomShinagawa, the 11th, and gcNumber14 before bottomKoto, the
    ''' 15th.
    ''' </summary>
    Friend WithEvents gcNumber10 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomShinagawa As System.Windows.Controls.Label
    Friend WithEvents gcNumber11 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomNakano As System.Windows.Controls.Label
    Friend WithEvents gcNumber12 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomArakawa As System.Windows.Controls.Label
    Friend WithEvents gcNumber13 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomToshima As System.Windows.Controls.Label
    Friend WithEvents gcNumber14 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomKoto As System.Windows.Controls.Label
    Friend WithEvents gcNumber15 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomShibuya As System.Windows.Controls.Label
    Friend WithEvents gcNumber16 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomSumida As System.Windows.Controls.Label
    Friend WithEvents gcNumber17 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomTaito As System.Windows.Controls.Label
    Friend WithEvents gcNumber18 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomShinjuku As System.Windows.Controls.Label
    Friend WithEvents gcNumber19 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomBunkyo As System.Windows.Controls.Label
    Friend WithEvents gcNumber20 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomMinato As System.Windows.Controls.Label
    Friend WithEvents gcNumber21 As GrapeCity.Windows.InputMan.GcNumber
    Friend WithEvents bottomChuo As System.Windows.Controls.Label
    ''' <summary>
    ''' Chiyoda takes the 23rd and last place in the bottom labels, the row labels and the state
    ''' rows alike. The same position therefore names the same ward in all three lists.
    ''' </summary>
    Friend WithEvents bottomChiyoda As System.Windows.Controls.Label

End Class
