''' <summary>
''' Code-behind for the driver bill list report window; it adds no members.
''' </summary>
Public Class DriverBillListReportWindow

End Class
