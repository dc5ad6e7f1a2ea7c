' Holds a driver's code, name and date range for a sales lookup.
Imports Livet.Messaging

Public NotInheritable Class DriverSalesInfo
    Public Property DriverCode As String
    Public Property DriverName As String
    Public Property BeginDate As Date
    Public Property EndDate As Date
End Class
