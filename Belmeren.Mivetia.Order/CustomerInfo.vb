''' <summary>
''' Holds one customer's id, code, kana reading and display name as plain values for lists and
''' lookups. Each setter writes only when the value differs, but it raises no change notification,
''' so a bound view will not refresh on later edits. CustomerInfos fills these objects from
''' m_kokyaku.
''' </summary>
Public Class CustomerInfo

    Public Property Code As String
        Set(value As String)
            If Me._Code <> value Then
                Me._Code = value
            End If
        End Set
        Get
            Return Me._Code
        End Get
    End Property
    Dim _Code As String

    Public Property Id As Integer
        Set(value As Integer)
            If Me._Id <> value Then
                Me._Id = value
            End If
        End Set
        Get
            Return Me._Id
        End Get
    End Property
    Dim _Id As Integer

    Public Property Kana As String
        Set(value As String)
            If Me._Kana <> value Then
                Me._Kana = value
            End If
        End Set
        Get
            Return Me._Kana
        End Get
    End Property
    Dim _Kana As String

    Public Property Name As String
        Set(value As String)
            If Me._Name <> value Then
                Me._Name = value
            End If
        End Set
        Get
            Return Me._Name
        End Get
    End Property
    Dim _Name As String
End Class
