Option Strict On

''' <summary>
''' 計算タイプ
''' </summary>
Public Enum CalculateType As Byte

    ' データのない 0 は未選択や未設定を表し選択肢には現れないのが前提である
    ''' <summary>
    ''' settings.xmlのxml要素にこの要素は存在しないため
    ''' 未選択や未設定など、表示に反映される場合に使用します。
    ''' </summary>
    None

    ' ↓ settings.xmlに設定する要素
    ' ValuePairWithoutMeisyou.vb

    ' マップは'直線距離'か'ルート'の単純2択.
    ''' <summary>直線距離</summary>
    StraightDistance

    ''' <summary>ルート</summary>
    Route

    ' ↑ settings.xmlに設定する要素

    ' *******************************
    ' *******************************
    ' *******************************

    ''' <summary>ハイブリッド</summary>
    Hybrid

    ''' <summary>個</summary>
    Count
    ''' <summary>
    ''' Minutes, Hours and Days take the next Byte values after Count, so inserting or
    ''' reordering any member above them changes every value below it.
    ''' </summary>
    Minutes
    Hours
    Days

    ''' <summary>KG</summary>
    Kilogram

    ''' <summary>T</summary>
    Ton

    ''' <summary>才</summary>
    Sai

    ''' <summary>WHD</summary>
    WHD
End Enum
