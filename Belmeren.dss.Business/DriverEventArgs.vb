''' <summary>
''' Event data that carries the Driver given to the constructor and exposes it through a read-only
''' property.
''' </summary>
Public Class DriverEventArgs

    Inherits EventArgs

    Public Sub New(ByVal driver As Driver)
        _Driver = driver
    End Sub

    Private _Driver As Driver
    Public ReadOnly Property Driver() As Driver
        Get
            Return _Driver
        End Get
    End Property

End Class
