'''<summary>
'''    配送履歴テーブル{config:fields}を表します
'''</summary>
Public NotInheritable Class OrderHistoryFieldsSection
    Inherits Belmeren.Tools.Controls2.FieldsSection
End Class
'''<summary>
'''    配送履歴テーブル{config:fields}取得を表します
'''</summary>
Public NotInheritable Class OrderHistoryFieldsSetting
    Inherits Belmeren.Tools.Controls2.FieldsSetting
End Class
