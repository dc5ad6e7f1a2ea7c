''' <summary>
''' 業務画面の警告メッセージの本文です。
''' </summary>
Friend Module BizMessageText

    ''' <summary>顧客区分が一つも選ばれていない</summary>
    Public ReadOnly Property WarnCustomerType As String = "顧客区分を一つ以上選択してください。"

    ''' <summary>顧客名が空</summary>
    Public ReadOnly Property WarnCustomerName As String = "顧客名を入力してください。"

    ''' <summary>顧客名カナが空</summary>
    Public ReadOnly Property WarnCustomerKana As String = "顧客名カナを入力してください。"

    ''' <summary>電話番号が空か短い</summary>
    Public ReadOnly Property WarnTelephone As String = "電話番号を市外局番から 10 桁以上で入力してください。"

    ''' <summary>契約期間の開始日が終了日より後</summary>
    Public ReadOnly Property WarnInvalidContractSchedule As String = "契約期間の開始日が終了日より後になっています。"

End Module
