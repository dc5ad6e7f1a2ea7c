''' <summary>
''' Declares a public class with no members, fields, methods or behavior.
''' </summary>
Public Class RiderStandByEditTemplate

End Class
