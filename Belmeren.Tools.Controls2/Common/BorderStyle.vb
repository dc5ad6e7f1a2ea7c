Namespace Common

    ''' <summary>
    ''' ExLabel / ExPanel の枠線の描き方です。
    ''' </summary>
    Public Enum BorderStyle
        ''' <summary>枠線なし。</summary>
        None = 0
        ''' <summary>標準の一重線 (ウィンドウ枠の色)。</summary>
        FixedSingle
        ''' <summary>BorderColor の一重線。</summary>
        BorderStyleSingle
        ''' <summary>BorderColor の下線のみ。</summary>
        OnlyBottom
    End Enum

End Namespace
