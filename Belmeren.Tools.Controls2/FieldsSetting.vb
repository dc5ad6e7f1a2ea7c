''' <summary>
''' 一覧画面の表示項目を XML ファイルに保存する設定の基本クラスです。項目は派生クラスがプロパティで宣言します。
''' </summary>
Public MustInherit Class FieldsSetting

End Class
