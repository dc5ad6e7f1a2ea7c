''' <summary>
''' 経路計算優先タイプ
''' </summary>
Public Enum CalculatePriority
    ' データのない 0 は未選択や未設定を表し選択肢には現れないのが前提である
    ''' <summary>未選択</summary>
    None

    ''' <summary>時間優先</summary>
    Time

    ''' <summary>距離優先</summary>
    Distance
End Enum
