' Groups code enumerations under one class that cannot be instantiated. ItemId numbers the code
' categories themselves. The nested enums below list the allowed values for some categories and
' share names with ItemId members such as RegularTypes, Sex, SignTypes and Transfer. Every enum is
' Byte-based, so its values stay within 0 to 255.
Imports System.ComponentModel

Public NotInheritable Class ItemDef
	''' <summary>
	''' The private constructor leaves the class usable only as a holder for its enums.
	''' </summary>
	Private Sub New()
	End Sub

	''' <summary>
	''' Only StraightDistanceArea and RiderState have explicit values, and every other member takes
	''' the previous value plus one. So SlipState is 3, Hai_ku is 5, CustomerTypes is 7, values 8 to
	''' 10 are unused, and HighwayTollTypes ends at 34. Inserting or moving a member shifts every
	''' later value away from the numbers in its summary.
	''' </summary>
	Public Enum ItemId As Byte
		''' <summary>
		''' Zero is what an unset ItemId holds; value 1 has no member.
		''' </summary>
		None = 0
           ''' <summary>(2)直線距離ゾーン</summary>
           StraightDistanceArea = 2
           ''' <summary>(3)乗務状態区分</summary>
           SlipState
           ''' <summary>(4)伝票種類</summary>
           SlipTypes
           ''' <summary>(5)配区</summary>
           Hai_ku
           ''' <summary>(6)配達種別</summary>
           DeliverTypes
           ''' <summary>(7)顧客分類</summary>
           CustomerTypes
           ''' <summary>(11)乗務員状態 《社内データ》</summary>
           RiderState = 11
           ''' <summary>(12)勤務区分 《社内データ》</summary>
           RiderAttendance
           ''' <summary>(13)二種区分 《社内データ》</summary>
		RiderKbn
           ''' <summary>(14)単価種別</summary>
           PriceKbn
           ''' <summary>(15)性別</summary>
           Sex
           ''' <summary>(16)車両区分</summary>
           VehicleKbn
           ''' <summary>(17)支払方法</summary>
           PayWay
           ''' <summary>(18)支払形態</summary>
           PayForm
           ''' <summary>(19)利用者署名</summary>
           SignTypes
           ''' <summary>(20)各種料金</summary>
           OtherPriceTypes
           ''' <summary>(21)金額加算対象</summary>
           OtherAmountTypes
           ''' <summary>(22)情報更新</summary>
           SystemUpdate
           ''' <summary>(23)レギュラー区分</summary>
           RegularTypes
           ''' <summary>(24)都道府県</summary>
           Prefecture
           ''' <summary>(25)割引形態</summary>
           DiscountForm
           ''' <summary>(26)割引適用区分</summary>
           DiscountUseKbn
           ''' <summary>(27)割引種別</summary>
           DiscountTypes
           ''' <summary>(28)曜日</summary>
           DayOfTheWeek
           ''' <summary>(29)ストップマーク配達区分</summary>
           StopAtKbn
           ''' <summary>(30)配達法</summary>
           Transfer
           ''' <summary>(31)レギュラー支払形態</summary>
           RegularPayForm
           ''' <summary>(32)割増種別</summary>
           CalcTypes
           ''' <summary>(33)権限区分</summary>
           Authority
           ''' <summary>(34)通行料種別</summary>
           HighwayTollTypes
       End Enum

       ''' <summary>割引適用区分</summary>
       Public Enum DiscountUseType As Byte
           ''' <summary>
           ''' Zero marks an unset choice, distinct from Rate and Price.
           ''' </summary>
           None = 0
           ''' <summary>割引率</summary>
           Rate = 1
           ''' <summary>割引額</summary>
           Price = 2
       End Enum

       Public Enum RegularTypes As Byte
           None = 0
           ''' <summary>定期</summary>
           Regular = 1
           ''' <summary>貸切</summary>
           Charter = 2
       End Enum

       ''' <summary>
       ''' The Description attributes, from System.ComponentModel, attach display text to each
       ''' value. That attribute is the reason for the Imports line.
       ''' </summary>
       Public Enum Sex As Byte
           <Description("不明")> None = 0
           <Description("男性")> Male = 1
           <Description("女性")> Female = 2
           ''' <summary>
           ''' This member is set explicitly to 9, leaving 3 to 8 unused.
           ''' </summary>
           <Description("適用不能")> NotAapplicable = 9
       End Enum

       Public Enum SignTypes As Byte
           ''' <summary>(選択なし)</summary>
           None = 0
           ''' <summary>署名</summary>
           Sign = 1
           ''' <summary>捺印</summary>
           Seal = 2
       End Enum

       ''' <summary>
       ''' All values are explicit, so reordering these members would not change their numbers; the
       ''' names Transfer1 to Transfer3 carry no meaning of their own.
       ''' </summary>
       Public Enum Transfer As Byte
           ''' <summary>(選択なし)</summary>
           None = 0
           ''' <summary>乗降場</summary>
           Transfer1 = 1
           ''' <summary>指示場所</summary>
           Transfer2 = 2
           ''' <summary>その他(備考)</summary>
           Transfer3 = 3
           ''' <summary>仮設定</summary>
           Other = 4
       End Enum
   End Class
