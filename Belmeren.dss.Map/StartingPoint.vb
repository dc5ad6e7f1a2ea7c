''' <summary>
''' 出発点設定タイプ
''' </summary>
Public Enum StartingPoint
    ' データのない 0 は未選択や未設定を表し選択肢には現れないのが前提である
    ''' <summary>未選択</summary>
    None

    ''' <summary>一般道から優先</summary>
    OnRoad

    ''' <summary>県間は高速から優先</summary>
    OnHighway
End Enum
