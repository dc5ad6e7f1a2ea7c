Imports System.Windows

''' <summary>
''' 依頼書確定イベント発生時に利用可能な引数を定義します。このクラスは継承できません。
''' </summary>
Public NotInheritable Class HistoryFixedEventArgs
	Inherits RoutedEventArgs
	''' <summary>
	''' 現在開いている履歴を配送確定処理にするかどうかを表す値を取得、設定します。
	''' </summary>
	Public Property IsDeliverFixed() As Boolean
End Class
