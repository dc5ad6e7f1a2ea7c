''' <summary>合算請求検索の生成</summary>
Partial Public NotInheritable Class BillTotalSearchForm

    ''' <summary>
    ''' Only runs the designer setup; the form adds no construction state.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
