Option Strict On
Option Explicit On
''' <summary>
''' 配送者選択一覧のテンプレートクラス
''' </summary>
''' <remarks></remarks>
Public Class RiderStateTemplate
End Class
