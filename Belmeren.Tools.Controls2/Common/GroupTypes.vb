' Numbers field group kinds upward from None = 0, making Other 6.
Namespace Common

    ''' <summary>
    ''' 入力項目が属するグループの種類です。
    ''' </summary>
    Public Enum GroupTypes
        None = 0
        Start
        Header
        Infomation
        RelateMaster
        Ru
        Other
    End Enum

End Namespace
