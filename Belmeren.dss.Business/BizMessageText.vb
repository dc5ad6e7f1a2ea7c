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

    ''' <summary>依頼主・荷受先・荷届先のどれかが確定されていない</summary>
    Public ReadOnly Property WarnNotFixed As String = "確定されていない顧客があります。依頼主・荷受先・荷届先を確定してください。"

    ''' <summary>契約期間の日付がない</summary>
    Public ReadOnly Property WarnNotSetContractDate As String = "契約期間を入力してください。"

    ''' <summary>請求先が月極の顧客でない</summary>
    Public ReadOnly Property WarnNotMonthlyAccount As String = "請求先が月極 (月締請求・月締集金) の顧客ではありません。"

    ''' <summary>契約期間中の契約の期間を短くしようとした</summary>
    Public ReadOnly Property WarnShortenContract As String = "契約期間中のため、契約期間を短くすることはできません。"

End Module
