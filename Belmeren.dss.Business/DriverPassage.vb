''' <summary>
''' Plain record of a driver's id, start date and passage time.
''' </summary>
Public Class DriverPassage
	Public Property BeginDate() As Date
	Public Property DriverId() As Integer
	Public Property PassageTime() As String
End Class
