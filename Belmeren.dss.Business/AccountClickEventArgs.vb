''' <summary>
''' Event data that passes a single AccountStatus value, AccountType, to its handlers.
''' </summary>
Public NotInheritable Class AccountClickEventArgs
    Inherits System.EventArgs

    Public Property AccountType As AccountStatus
End Class
