' Numbers searchable masters from None = 0: Company 1, CustomerGroup 2.
Namespace Common

    ''' <summary>
    ''' 検索対象のマスターです。
    ''' </summary>
    Public Enum SearchMaster
        None = 0
        Company
        CustomerGroup
    End Enum

End Namespace
