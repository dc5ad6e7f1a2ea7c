' Builds the bill template component and, when the system flag is set, replaces chcDeliverType's
' heading text with the combined vehicle-number and driver label.
Imports Belmeren.dss.Forms2

<System.ComponentModel.ToolboxItem(False)> _
Public Class BillTemplate
    Public Sub New()

        ' この呼び出しは、コンポーネント デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        If SystemInfo.IsVisibleDriverNameOnBillDetail Then
            '車番表示オプションが有効な場合は見出し名称を変更
            chcDeliverType.Value = "車番／ドライバー"
        End If

    End Sub

End Class
