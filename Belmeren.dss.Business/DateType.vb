''' <summary>
''' Pairs a SearchDateType value with a display name string.
''' </summary>
Public NotInheritable Class DateType
    Public Property [Type] As SearchDateType
    Public Property Name As String
    End Class
