' Sequence helpers the program calls through Belmeren.Tools.Utilities.Linq.
Imports System.Windows

Namespace Linq

    ''' <summary>
    ''' 座標の列に対する関数。
    ''' </summary>
    Public Module PointEnumerable

        ''' <summary>
        ''' 座標の列のうち、指定した座標に最も近いもの (直線距離) の添字を返す。列が空なら -1。
        ''' 同じ距離のものが複数あるときは先のもの。
        ''' </summary>
        <Extension>
        Public Function FindClosestIndex(points As IEnumerable(Of Point), target As Point) As Integer
            ' A Nothing sequence throws. An empty sequence never enters the loop and returns -1.
            If points Is Nothing Then Throw New ArgumentNullException(NameOf(points))
            Dim result = -1
            Dim closest = Double.MaxValue
            Dim index = 0
            For Each point In points
                Dim dx = point.X - target.X
                Dim dy = point.Y - target.Y
                ' Uses the squared distance. It orders points the same way as the true distance,
                ' so no square root is needed.
                Dim distance = dx * dx + dy * dy
                ' The strict < keeps the earlier index on ties. For example, with target (0,0) and
                ' points (3,4), (0,5), (1,1), the squared distances are 25, 25 and 2, so the
                ' result is 2. A point with a NaN coordinate is never chosen.
                If distance < closest Then
                    closest = distance
                    result = index
                End If
                index += 1
            Next
            Return result
        End Function

    End Module

End Namespace
