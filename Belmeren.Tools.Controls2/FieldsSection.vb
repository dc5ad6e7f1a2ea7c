Imports System.Configuration

''' <summary>
''' 一覧画面の表示項目を保存する構成セクションの基本クラスです。項目は派生クラスが ConfigurationProperty で宣言します。
''' </summary>
Public MustInherit Class FieldsSection
    Inherits ConfigurationSection

End Class
