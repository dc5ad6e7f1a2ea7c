''' <summary>
''' この業務システムの画面で使うデータグリッドです。
''' </summary>
Public Class ExDataGridView
    Inherits DataGridView

End Class
