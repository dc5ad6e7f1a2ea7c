Imports Livet

''' <summary>
''' Price pattern held under one pattern name. Every setter raises PropertyChanged on each
''' assignment, even when the value is unchanged, so bound screens refresh on any write.
''' </summary>
Public NotInheritable Class PriceBasic
	Inherits NotificationObject
	''' <summary>
	''' PatternName starts as an empty string rather than Nothing, and Clear writes String.Empty
	''' back, so a new or cleared pattern reads "" unless a caller assigns Nothing through the
	''' setter.
	''' </summary>
	Private m_PatternName As String = ""
	''' <summary>
	''' StraightDistance is also the value Clear writes back, so the calculation type is the same
	''' for a new and a cleared pattern, unlike the toll type below.
	''' </summary>
	Private m_CalcType As Belmeren.dss.Map.CalculateType = Map.CalculateType.StraightDistance
	Private m_HighwayTollType As Belmeren.dss.Business.HighwayTollTypes = HighwayTollTypes.None
	''' <summary>
	''' Seven distance tiers, each an independent unit and price pair. A tier that is never set
	''' stays at unit 0 and price 0.
	''' </summary>
	Private m_BasicDistanceUnit1 As Integer
	''' <summary>
	''' The explicit = 0 on each price does the same as the Decimal default, and the Integer unit
	''' beside it gets 0 from the language default with no initialiser.
	''' </summary>
	Private m_BasicDistancePrice1 As Decimal = 0
	Private m_BasicDistanceUnit2 As Integer
	Private m_BasicDistancePrice2 As Decimal = 0
	Private m_BasicDistanceUnit3 As Integer
	Private m_BasicDistancePrice3 As Decimal = 0
	Private m_BasicDistanceUnit4 As Integer
	Private m_BasicDistancePrice4 As Decimal = 0
	Private m_BasicDistanceUnit5 As Integer
	Private m_BasicDistancePrice5 As Decimal = 0
	Private m_BasicDistanceUnit6 As Integer
	Private m_BasicDistancePrice6 As Decimal = 0
	Private m_BasicDistanceUnit7 As Integer
	''' <summary>
	''' Tier 7 is the last one, and the tiers are separate fields, not a collection. An eighth tier
	''' therefore needs a field pair, a property pair and two more resets in Clear.
	''' </summary>
	Private m_BasicDistancePrice7 As Decimal = 0
	''' <summary>
	''' Units are whole numbers and prices are Decimal, so rates keep their fractions without
	''' floating-point rounding.
	''' </summary>
	Private m_BasicTimeUnit As Integer
	''' <summary>
	''' Time has a single unit and price pair, not a tiered list like distance.
	''' </summary>
	Private m_BasicTimePrice As Decimal = 0
	Private m_BasicCountUnit As Integer
	Private m_BasicCountPrice As Decimal = 0
	''' <summary>
	''' The pairs from WaitLoad through CharterExtraDistance all follow one shape: an Integer unit
	''' next to a Decimal price, declared, exposed and reset in the same order.
	''' </summary>
	Private m_WaitLoadUnit As Integer
	Private m_WaitLoadPrice As Decimal = 0
	Private m_AgentFeeUnit As Integer
	Private m_AgentFeePrice As Decimal = 0
	Private m_HandleLoadUnit As Integer
	Private m_HandleLoadPrice As Decimal = 0
	Private m_KeepStorageUnit As Integer
	Private m_KeepStoragePrice As Decimal = 0
	Private m_StopAtUnit As Integer
	Private m_StopAtPrice As Decimal = 0
	Private m_CharterExtraTimeUnit As Integer
	Private m_CharterExtraTimePrice As Decimal = 0
	Private m_CharterExtraDistanceUnit As Integer
	Private m_CharterExtraDistancePrice As Decimal = 0
	''' <summary>
	''' Cancellation has a price only, with no matching unit field.
	''' </summary>
	Private m_CancelPrice As Decimal = 0
	''' <summary>
	''' Names and dates start differently: the operator names are empty strings, while the matching
	''' dates are Nullable and stay without a value.
	''' </summary>
	Private m_RegOperatorName As String = ""
	''' <summary>
	''' Both dates stay Nothing until assigned, and Clear returns them to Nothing.
	''' </summary>
	Private m_RegDate As Nullable(Of Date)
	Private m_UpdOperatorName As String = ""
	''' <summary>
	''' Only the UpdateDate setter and Clear write this field. No code here stamps it when another
	''' property changes.
	''' </summary>
	Private m_UpdDate As Nullable(Of Date)
	''' <summary>
	''' 優先順位管理
	''' </summary>
	Private _OrderNo As Integer

	'Visualバインディング用プロパティ
	Public Property PatternName() As String
		Get
			Return Me.m_PatternName
		End Get
		Set(ByVal value As String)
			' The setter stores the value as given, so Nothing can end up here even though the
			' initialiser and Clear both use String.Empty.
			Me.m_PatternName = value
			' The string passed here must match the property name exactly. A misspelt name still
			' compiles, but bindings to PatternName would not refresh.
			RaisePropertyChanged("PatternName")
		End Set
	End Property
	''' <summary>
	''' Notifies under the property name CalculateType, not the field name, because bindings listen
	''' for that name. A rename on either side must keep the string in step.
	''' </summary>
	Public Property CalculateType() As Belmeren.dss.Map.CalculateType
		Get
			Return Me.m_CalcType
		End Get
		Set(ByVal value As Belmeren.dss.Map.CalculateType)
			Me.m_CalcType = value
			RaisePropertyChanged("CalculateType")
		End Set
	End Property
	''' <summary>
	''' Backs m_HighwayTollType but notifies as TollwayType, the name screens bind to.
	''' </summary>
	Public Property TollwayType() As Belmeren.dss.Business.HighwayTollTypes
		Get
			Return Me.m_HighwayTollType
		End Get
		Set(ByVal value As Belmeren.dss.Business.HighwayTollTypes)
			Me.m_HighwayTollType = value
			RaisePropertyChanged("TollwayType")
		End Set
	End Property
	''' <summary>
	''' 登録者
	''' </summary>
	Public Property RegisterName() As String
		Get
			Return Me.m_RegOperatorName
		End Get
		Set(ByVal value As String)
			Me.m_RegOperatorName = value
			' The notified name is RegisterName, the property name, not the field name
			' m_RegOperatorName. Bindings see only this string.
			RaisePropertyChanged("RegisterName")
		End Set
	End Property
	''' <summary>
	''' 登録日時
	''' </summary>
	Public Property RegistDate() As Nullable(Of Date)
		Get
			' Returns the Nullable unchanged, so an unset or cleared date comes back with HasValue
			' False, and reading Value without checking it throws.
			Return Me.m_RegDate
		End Get
		Set(ByVal value As Nullable(Of Date))
			' Assigning Nothing is stored and notified like a real date. This lets a caller blank
			' one date with a notification, which Clear does not give.
			Me.m_RegDate = value
			RaisePropertyChanged("RegistDate")
		End Set
	End Property
	''' <summary>
	''' 更新者
	''' </summary>
	Public Property UpdaterName() As String
		Get
			Return Me.m_UpdOperatorName
		End Get
		Set(ByVal value As String)
			Me.m_UpdOperatorName = value
			RaisePropertyChanged("UpdaterName")
		End Set
	End Property
	''' <summary>
	''' 更新日時
	''' </summary>
	Public Property UpdateDate() As Nullable(Of Date)
		Get
			Return Me.m_UpdDate
		End Get
		Set(ByVal value As Nullable(Of Date))
			Me.m_UpdDate = value
			RaisePropertyChanged("UpdateDate")
		End Set
	End Property
	''' <summary>
	''' The unit and the price of a tier are independent properties. Setting one neither changes nor
	''' notifies the other, so each half of a tier is edited and bound on its own.
	''' </summary>
	Public Property BasicDistanceUnit1() As Integer
		Get
			Return Me.m_BasicDistanceUnit1
		End Get
		Set(ByVal value As Integer)
			' No check links the tiers, so units need not rise from tier 1 to tier 7, and zero or
			' negative values are stored as given.
			Me.m_BasicDistanceUnit1 = value
			RaisePropertyChanged("BasicDistanceUnit1")
		End Set
	End Property
	Public Property BasicDistancePrice1() As Decimal
		Get
			Return Me.m_BasicDistancePrice1
		End Get
		Set(ByVal value As Decimal)
			Me.m_BasicDistancePrice1 = value
			RaisePropertyChanged("BasicDistancePrice1")
		End Set
	End Property
	Public Property BasicDistanceUnit2() As Integer
		Get
			Return Me.m_BasicDistanceUnit2
		End Get
		Set(ByVal value As Integer)
			Me.m_BasicDistanceUnit2 = value
			RaisePropertyChanged("BasicDistanceUnit2")
		End Set
	End Property
	Public Property BasicDistancePrice2() As Decimal
		Get
			Return Me.m_BasicDistancePrice2
		End Get
		Set(ByVal value As Decimal)
			Me.m_BasicDistancePrice2 = value
			RaisePropertyChanged("BasicDistancePrice2")
		End Set
	End Property
	Public Property BasicDistanceUnit3() As Integer
		Get
			Return Me.m_BasicDistanceUnit3
		End Get
		Set(ByVal value As Integer)
			Me.m_BasicDistanceUnit3 = value
			RaisePropertyChanged("BasicDistanceUnit3")
		End Set
	End Property
	Public Property BasicDistancePrice3() As Decimal
		Get
			Return Me.m_BasicDistancePrice3
		End Get
		Set(ByVal value As Decimal)
			Me.m_BasicDistancePrice3 = value
			RaisePropertyChanged("BasicDistancePrice3")
		End Set
	End Property
	Public Property BasicDistanceUnit4() As Integer
		Get
			Return Me.m_BasicDistanceUnit4
		End Get
		Set(ByVal value As Integer)
			Me.m_BasicDistanceUnit4 = value
			RaisePropertyChanged("BasicDistanceUnit4")
		End Set
	End Property
	Public Property BasicDistancePrice4() As Decimal
		Get
			Return Me.m_BasicDistancePrice4
		End Get
		Set(ByVal value As Decimal)
			Me.m_BasicDistancePrice4 = value
			RaisePropertyChanged("BasicDistancePrice4")
		End Set
	End Property
	Public Property BasicDistanceUnit5() As Integer
		Get
			Return Me.m_BasicDistanceUnit5
		End Get
		Set(ByVal value As Integer)
			Me.m_BasicDistanceUnit5 = value
			RaisePropertyChanged("BasicDistanceUnit5")
		End Set
	End Property
	Public Property BasicDistancePrice5() As Decimal
		Get
			Return Me.m_BasicDistancePrice5
		End Get
		Set(ByVal value As Decimal)
			Me.m_BasicDistancePrice5 = value
			RaisePropertyChanged("BasicDistancePrice5")
		End Set
	End Property
	Public Property BasicDistanceUnit6() As Integer
		Get
			Return Me.m_BasicDistanceUnit6
		End Get
		Set(ByVal value As Integer)
			Me.m_BasicDistanceUnit6 = value
			RaisePropertyChanged("BasicDistanceUnit6")
		End Set
	End Property
	Public Property BasicDistancePrice6() As Decimal
		Get
			Return Me.m_BasicDistancePrice6
		End Get
		Set(ByVal value As Decimal)
			Me.m_BasicDistancePrice6 = value
			RaisePropertyChanged("BasicDistancePrice6")
		End Set
	End Property
	Public Property BasicDistanceUnit7() As Integer
		Get
			Return Me.m_BasicDistanceUnit7
		End Get
		Set(ByVal value As Integer)
			Me.m_BasicDistanceUnit7 = value
			RaisePropertyChanged("BasicDistanceUnit7")
		End Set
	End Property
	Public Property BasicDistancePrice7() As Decimal
		Get
			Return Me.m_BasicDistancePrice7
		End Get
		Set(ByVal value As Decimal)
			Me.m_BasicDistancePrice7 = value
			RaisePropertyChanged("BasicDistancePrice7")
		End Set
	End Property

	''' <summary>
	''' The time unit is an Integer, so any fractional unit must be scaled by the caller before it
	''' is stored here.
	''' </summary>
	Public Property BasicTimeUnit() As Integer
		Get
			Return Me.m_BasicTimeUnit
		End Get
		Set(ByVal value As Integer)
			Me.m_BasicTimeUnit = value
			RaisePropertyChanged("BasicTimeUnit")
		End Set
	End Property
	Public Property BasicTimePrice() As Decimal
		Get
			Return Me.m_BasicTimePrice
		End Get
		Set(ByVal value As Decimal)
			Me.m_BasicTimePrice = value
			RaisePropertyChanged("BasicTimePrice")
		End Set
	End Property
	''' <summary>
	''' Count pricing is a single unit and price pair with the same unchecked setters as the other
	''' pairs.
	''' </summary>
	Public Property BasicCountUnit() As Integer
		Get
			Return Me.m_BasicCountUnit
		End Get
		Set(ByVal value As Integer)
			Me.m_BasicCountUnit = value
			RaisePropertyChanged("BasicCountUnit")
		End Set
	End Property
	Public Property BasicCountPrice() As Decimal
		Get
			Return Me.m_BasicCountPrice
		End Get
		Set(ByVal value As Decimal)
			Me.m_BasicCountPrice = value
			RaisePropertyChanged("BasicCountPrice")
		End Set
	End Property

	''' <summary>
	''' WaitLoad, AgentFee, HandleLoad, KeepStorage and StopAt each expose a unit and a price that
	''' are notified separately under their own property names.
	''' </summary>
	Public Property WaitLoadUnit() As Integer
		Get
			Return Me.m_WaitLoadUnit
		End Get
		Set(ByVal value As Integer)
			Me.m_WaitLoadUnit = value
			RaisePropertyChanged("WaitLoadUnit")
		End Set
	End Property
	Public Property WaitLoadPrice() As Decimal
		Get
			Return Me.m_WaitLoadPrice
		End Get
		Set(ByVal value As Decimal)
			Me.m_WaitLoadPrice = value
			RaisePropertyChanged("WaitLoadPrice")
		End Set
	End Property
	Public Property AgentFeeUnit() As Integer
		Get
			Return Me.m_AgentFeeUnit
		End Get
		Set(ByVal value As Integer)
			Me.m_AgentFeeUnit = value
			RaisePropertyChanged("AgentFeeUnit")
		End Set
	End Property
	Public Property AgentFeePrice() As Decimal
		Get
			Return Me.m_AgentFeePrice
		End Get
		Set(ByVal value As Decimal)
			Me.m_AgentFeePrice = value
			RaisePropertyChanged("AgentFeePrice")
		End Set
	End Property
	Public Property HandleLoadUnit() As Integer
		Get
			Return Me.m_HandleLoadUnit
		End Get
		Set(ByVal value As Integer)
			Me.m_HandleLoadUnit = value
			RaisePropertyChanged("HandleLoadUnit")
		End Set
	End Property
	Public Property HandleLoadPrice() As Decimal
		Get
			Return Me.m_HandleLoadPrice
		End Get
		Set(ByVal value As Decimal)
			Me.m_HandleLoadPrice = value
			RaisePropertyChanged("HandleLoadPrice")
		End Set
	End Property
	Public Property KeepStorageUnit() As Integer
		Get
			Return Me.m_KeepStorageUnit
		End Get
		Set(ByVal value As Integer)
			Me.m_KeepStorageUnit = value
			RaisePropertyChanged("KeepStorageUnit")
		End Set
	End Property
	Public Property KeepStoragePrice() As Decimal
		Get
			Return Me.m_KeepStoragePrice
		End Get
		Set(ByVal value As Decimal)
			Me.m_KeepStoragePrice = value
			RaisePropertyChanged("KeepStoragePrice")
		End Set
	End Property
	Public Property StopAtUnit() As Integer
		Get
			Return Me.m_StopAtUnit
		End Get
		Set(ByVal value As Integer)
			Me.m_StopAtUnit = value
			RaisePropertyChanged("StopAtUnit")
		End Set
	End Property
	Public Property StopAtPrice() As Decimal
		Get
			Return Me.m_StopAtPrice
		End Get
		Set(ByVal value As Decimal)
			Me.m_StopAtPrice = value
			RaisePropertyChanged("StopAtPrice")
		End Set
	End Property
	''' <summary>
	''' チャーター追加料金単位：時間
	''' </summary>
	Public Property CharterExtraTimeUnit() As Integer
		Get
			Return Me.m_CharterExtraTimeUnit
		End Get
		Set(ByVal value As Integer)
			Me.m_CharterExtraTimeUnit = value
			RaisePropertyChanged("CharterExtraTimeUnit")
		End Set
	End Property
	''' <summary>
	''' チャーター追加料金：時間
	''' </summary>
	Public Property CharterExtraTimePrice() As Decimal
		Get
			Return Me.m_CharterExtraTimePrice
		End Get
		Set(ByVal value As Decimal)
			Me.m_CharterExtraTimePrice = value
			RaisePropertyChanged("CharterExtraTimePrice")
		End Set
	End Property
	''' <summary>
	''' チャーター追加料金単位：距離
	''' </summary>
	Public Property CharterExtraDistanceUnit() As Integer
		Get
			Return Me.m_CharterExtraDistanceUnit
		End Get
		Set(ByVal value As Integer)
			Me.m_CharterExtraDistanceUnit = value
			RaisePropertyChanged("CharterExtraDistanceUnit")
		End Set
	End Property
	''' <summary>
	''' チャーター追加料金：距離
	''' </summary>
	Public Property CharterExtraDistancePrice() As Decimal
		Get
			Return Me.m_CharterExtraDistancePrice
		End Get
		Set(ByVal value As Decimal)
			Me.m_CharterExtraDistancePrice = value
			RaisePropertyChanged("CharterExtraDistancePrice")
		End Set
	End Property
	''' <summary>
	''' CancelPrice is the only price with no unit partner. Code that walks unit and price pairs
	''' must handle it on its own, as Clear does.
	''' </summary>
	Public Property CancelPrice() As Decimal
		Get
			Return Me.m_CancelPrice
		End Get
		Set(ByVal value As Decimal)
			Me.m_CancelPrice = value
			RaisePropertyChanged("CancelPrice")
		End Set
	End Property
	''' <summary>
	''' This class never compares OrderNo or keeps it unique, so any number of patterns may hold the
	''' same value, and negatives are accepted.
	''' </summary>
	Public Property OrderNo() As Integer
		Get
			Return _OrderNo
		End Get
		Set(ByVal value As Integer)
			_OrderNo = value
			' The notified name OrderNo matches the property, even though the backing field uses
			' the underscore prefix rather than m_.
			RaisePropertyChanged("OrderNo")
		End Set
	End Property
	''' <summary>
	''' Resets every value by writing the fields directly, so no PropertyChanged is raised. Bound
	''' screens keep the old values until each property is raised again or reassigned through its
	''' setter.
	''' </summary>
	Public Sub Clear()
		' Writes the field directly, so even a PatternName that went to Nothing through the setter
		' comes back to String.Empty without notification.
		Me.m_PatternName = String.Empty
		Me.m_CalcType = Map.CalculateType.StraightDistance
		' A cleared object gets Normal here, while a new instance starts with None, so Clear does
		' not reproduce the initial state.
		Me.m_HighwayTollType = HighwayTollTypes.Normal
		' The tiers are reset from 1 to 7, unit before price. The order has no effect because no
		' event fires between these writes. For example, a tier holding unit 10 and price 500
		' reads 0 and 0 afterwards.
		Me.m_BasicDistanceUnit1 = 0
		Me.m_BasicDistancePrice1 = 0
		Me.m_BasicDistanceUnit2 = 0
		Me.m_BasicDistancePrice2 = 0
		Me.m_BasicDistanceUnit3 = 0
		Me.m_BasicDistancePrice3 = 0
		Me.m_BasicDistanceUnit4 = 0
		Me.m_BasicDistancePrice4 = 0
		Me.m_BasicDistanceUnit5 = 0
		Me.m_BasicDistancePrice5 = 0
		Me.m_BasicDistanceUnit6 = 0
		Me.m_BasicDistancePrice6 = 0
		Me.m_BasicDistanceUnit7 = 0
		Me.m_BasicDistancePrice7 = 0
		' The single pairs are reset in the order they are declared, so a new pair added to the
		' fields belongs at the matching place here.
		Me.m_BasicTimeUnit = 0
		Me.m_BasicTimePrice = 0
		Me.m_BasicCountUnit = 0
		Me.m_BasicCountPrice = 0
		Me.m_WaitLoadUnit = 0
		Me.m_WaitLoadPrice = 0
		Me.m_AgentFeeUnit = 0
		Me.m_AgentFeePrice = 0
		Me.m_HandleLoadUnit = 0
		Me.m_HandleLoadPrice = 0
		Me.m_KeepStorageUnit = 0
		Me.m_KeepStoragePrice = 0
		Me.m_StopAtUnit = 0
		Me.m_StopAtPrice = 0
		Me.m_CharterExtraTimeUnit = 0
		Me.m_CharterExtraTimePrice = 0
		Me.m_CharterExtraDistanceUnit = 0
		Me.m_CharterExtraDistancePrice = 0
		' The cancellation price is reset alone, since it has no unit field.
		Me.m_CancelPrice = 0
		' The operator names go back to String.Empty, not Nothing, which matches their
		' initialisers.
		Me.m_RegOperatorName = String.Empty
		' Assigning Nothing to a Nullable(Of Date) leaves it without a value rather than
		' Date.MinValue, so RegistDate and UpdateDate report HasValue False after Clear.
		Me.m_RegDate = Nothing
		Me.m_UpdOperatorName = String.Empty
		' The update date is cleared together with its operator name, so the pair never keeps a
		' name from before Clear alongside an empty date.
		Me.m_UpdDate = Nothing
		' OrderNo goes back to 0 with the other numbers, so cleared patterns share the same order
		' value.
		Me._OrderNo = 0
	End Sub
End Class
