' Numbers input field kinds upward from None = 0, so Required is 4 and Others 15; inserting a
' member shifts all later values.
Namespace Common

    ''' <summary>
    ''' 入力項目の種類です。Required の項目は必須入力として色付けされます。
    ''' </summary>
    Public Enum FieldTypes
        None = 0
        NotSet
        Undefined
        Normal
        Required
        Key
        Generic
        Standard
        Free
        Text
        Number
        Numeric
        Money
        [Decimal]
        [Date]
        Others
    End Enum

End Namespace
