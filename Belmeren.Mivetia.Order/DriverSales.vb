''' <summary>
''' Holds one completed slip for a driver's sales list: its charge types and their prices as
''' line-separated text, and the slip totals as decimals.
''' </summary>
Public NotInheritable Class DriverSales

    Public Property OrderCode As String
    Public Property FinishDate As Date
    Public Property ReceiptName As String
    Public Property DeliverName As String
    Public Property PriceType As String
    Public Property Sales As String
    Public Property SalesPrice As Decimal
    Public Property CustomerDiscount As Decimal
    Public Property Tax As Decimal
    Public Property Advance As Decimal
    Public Property Discount As Decimal
    Public Property Total As Decimal
End Class
