' Extends Order with the route, time range, pricing and rider fields of a recurring slip, all as
' plain auto-properties. IsMonthly is derived from the inherited SlipType. Clear resets the base
' first and then these fields.
Imports Belmeren.dss.Business.ItemDef

Public NotInheritable Class Regular
Inherits Order

Public Property AccountName As String

Public Property BeginDate As Date?

Public Property BeginTime As String

Public Property ClientName As String

Public Property Discount As Decimal

Public Property Distance As Integer

Public Property DeliverAddress As String

Public Property DeliverReserve As Integer

Public Property EndDate As Date?

Public Property EndTime As String

''' <summary>
''' True only for the two monthly slip types; every other SlipType gives False.
''' </summary>
Public ReadOnly Property IsMonthly As Boolean
Get
Return SlipType = SlipTypes.RegularMonthly OrElse SlipType = SlipTypes.CharterMonthly
End Get
End Property

Public Property PatternName As String

Public Property Price As Decimal

Public Property ReceiptAddress As String

Public Property ReceiptReserve As Integer

Public Property RiderPrice As Decimal

Public Property RiderType As SlipTypes

Public Property Title As String = ""

Public Property Week As Integer

Public Property WeekString As String

Public Overrides Sub Clear()
MyBase.Clear()
AccountName = ""
ClientName = ""
BeginDate = Nothing
BeginTime = Nothing
DeliverAddress = ""
DeliverReserve = 0
Discount = 0
Distance = 0
EndDate = Nothing
EndTime = Nothing
Price = 0
ReceiptAddress = ""
ReceiptReserve = 0
RiderPrice = 0
' RiderType resets to Charter. Dates and times return to Nothing rather than to empty strings.
RiderType = SlipTypes.Charter
Title = ""
Week = 0
WeekString = ""
End Sub
End Class
