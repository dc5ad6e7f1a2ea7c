' Defines three customer relay modes, each with a Description attribute holding its display text.
Imports System.ComponentModel

''' <summary>
''' 注文書・補充書にある取引先と同じ顧客を連携先とする場合の連携方法を表す列挙体です。
''' </summary>
Public Enum CustomerRelayMode
    <Description("連携なし")> None = 0
    <Description("依頼主と同じ")> IsClient = 1
    <Description("依頼主の請求先")> IsClientAccount = 2
End Enum
