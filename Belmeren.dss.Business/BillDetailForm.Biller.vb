''' <summary>請求明細の請求元の選択</summary>
Partial Public NotInheritable Class BillDetailForm

    ''' <summary>請求元を選び直したら、選んだ請求元の名前をツールチップに出します。</summary>
    Private Sub cboBiller_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Each call replaces the earlier tooltip text, so only the latest selection is shown.
        ToolTip1.SetToolTip(cboBiller, cboBiller.Text)
    End Sub

End Class
