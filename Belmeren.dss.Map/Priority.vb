''' <summary>
''' 経路計算優先タイプの選択肢
''' </summary>
Public NotInheritable Class Priority

    ''' <summary>経路計算優先タイプ</summary>
    Public Property Id As CalculatePriority

    ''' <summary>表示名</summary>
    Public Property Name As String

End Class
