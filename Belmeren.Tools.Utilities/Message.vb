' The program's standard message box captions and texts.

Namespace Message

    ''' <summary>
    ''' メッセージボックスの標題。
    ''' </summary>
    Public Module Caption
        ''' <summary>
        ''' Captions have no placeholders, so they are passed as the caption argument as they stand.
        ''' </summary>
        Public Const ConfirmDelete As String = "削除確認"
        Public Const ConfirmNormal As String = "確認"
        Public Const ConfirmRegister As String = "登録確認"
        Public Const ConfirmSubmit As String = "発行確認"
        Public Const ConfirmUpdate As String = "更新確認"
        ''' <summary>
        ''' Used together with the ErrorDatabase texts in MessageText.
        ''' </summary>
        Public Const ErrorDatabase As String = "データベースエラー"
        Public Const ErrorNormal As String = "エラー"
        Public Const ErrorPrint As String = "印刷エラー"
        Public Const ErrorRegister As String = "登録エラー"
        Public Const ErrorSendMail As String = "メール送信エラー"
        Public Const InfoDelete As String = "削除完了"
        Public Const InfoRegister As String = "登録完了"
        Public Const InfoUpdate As String = "更新完了"
        Public Const WarnDetail As String = "明細の確認"
        Public Const WarnInput As String = "入力エラー"
        ''' <summary>
        ''' Name as it stands. This is the general warning caption, alongside the more specific Warn
        ''' captions.
        ''' </summary>
        Public Const WarnNomal As String = "警告"
        Public Const WarnSelect As String = "選択エラー"
        Public Const WarnSettingPeriod As String = "期間設定エラー"
        Public Const WarnSubmit As String = "発行エラー"
    End Module

    ''' <summary>
    ''' メッセージボックスの本文。{0} などは String.Format で埋める。
    ''' </summary>
    Public Module MessageText
        ''' <summary>{0}: 対象の名称。</summary>
        Public Const ConfirmRegistToUpdate As String = "この{0}は既に登録されています。" & vbCrLf & "内容を更新しますか？"
        ''' <summary>{0}: 例外のメッセージ。</summary>
        Public Const ErrorDatabaseDelete As String = "データの削除時にエラーが発生しました。" & vbCrLf & "{0}"
        ''' <summary>{0}: 例外のメッセージ。</summary>
        Public Const ErrorDatabaseInsert As String = "データの登録時にエラーが発生しました。" & vbCrLf & "{0}"
        ''' <summary>
        ''' Unlike ErrorDatabaseInsert, this text has no {0}, so it needs no String.Format. Shown
        ''' through LogMessage.Show with the exception, the exception's message is still added below
        ''' it.
        ''' </summary>
        Public Const ErrorDatabaseRegist As String = "データの登録時にエラーが発生しました。"
        ''' <summary>{0}: 例外のメッセージ。</summary>
        Public Const ErrorDatabaseSelect As String = "データの取得時にエラーが発生しました。" & vbCrLf & "{0}"
        ''' <summary>{0}: 例外のメッセージ。</summary>
        Public Const ErrorDatabaseUpdate As String = "データの更新時にエラーが発生しました。" & vbCrLf & "{0}"
        ''' <summary>他の端末でデータが変わっていて、更新・削除できなかった。</summary>
        Public Const ErrorUpdateOthers As String = "他の端末でデータが更新されたため、処理できませんでした。" & vbCrLf & "データを読み込み直してから、もう一度実行してください。"
        ''' <summary>{0}: 例外のメッセージ。</summary>
        Public Const ErrorOverflow As String = "桁あふれが発生しました。入力された値を確認してください。" & vbCrLf & "{0}"
        ''' <summary>{0}: 読み込む対象の名称。</summary>
        Public Const ErrorRead As String = "{0}の読込み時にエラーが発生しました。"
        ''' <summary>
        ''' Has no placeholders. vbCrLf in the other texts gives a line break inside the message
        ''' box.
        ''' </summary>
        Public Const IsSureClose As String = "画面を閉じますが、よろしいですか？"
        ''' <summary>{0}: 対象の名称、{1}: 処理の名称。</summary>
        Public Const IsSureDo As String = "{0}を{1}します。よろしいですか？"
        ''' <summary>{0}: 更新した対象の名称。</summary>
        Public Const Updated As String = "{0}を更新しました。"
        ''' <summary>{0}: 項目名。</summary>
        Public Const WarnDuplicated As String = "{0}が重複しています。"
        ''' <summary>
        ''' Has no placeholders, so it is shown as it stands.
        ''' </summary>
        Public Const WarnInputNotData As String = "入力されたデータがありません。"
        ''' <summary>{0}: 対象の名称。</summary>
        Public Const WarnNotExisted As String = "{0}が存在しません。"
        ''' <summary>{0}: 項目名。</summary>
        Public Const WarnNotInputed As String = "{0}が入力されていません。"
        ''' <summary>{0}: 項目名。</summary>
        Public Const WarnNotSelected As String = "{0}が選択されていません。"
        ''' <summary>{0}: 処理の名称。</summary>
        Public Const WarnUnableDoNothingData As String = "対象のデータがないため、{0}できません。"
    End Module

End Namespace
