' Wraps native coordinate routines from AMEXV20.dll to measure and sample routes drawn by the
' AMRTV20 route control and to frame them on the AMV20 map control. Points travel as string pairs
' in the native relative format. Distances come from ExCalcDistance. Bounding boxes and
' closest-point matching work on integer absolute coordinates from ExBearingToAbsCrd, which
' ExAbsCrdToBearing converts back. The GetMovingPoints overloads walk consecutive point pairs,
' adding up segment lengths and emitting a point each time the running sum passes a rising
' threshold. SetCentering finds the extent of the given points, jumps the map to its centre and
' then sets a scale from the extent's diagonal.
Imports System.Runtime.InteropServices
Imports System.Windows
Imports Belmeren.Mivetia.Common
Imports Belmeren.Tools.Utilities

''' <summary>
''' Holds no state; every member works only from its arguments and the native calls.
''' </summary>
Public Module MapPresenter

#Region "Extern Methods"
    ''' <summary>絶対値座標を固定点への相対座標に変換する</summary>
    Private Declare Auto Function ExAbsCrdToBearing Lib "AMEXV20.dll" (ByVal absX As Integer, ByVal absY As Integer, <MarshalAs(UnmanagedType.TBStr)> ByRef bX As String, <MarshalAs(UnmanagedType.TBStr)> ByRef bY As String) As Integer

    ''' <summary>固定点への相対座標を絶対値座標に変換する</summary>
    Private Declare Auto Function ExBearingToAbsCrd Lib "AMEXV20.dll" (ByRef bX As String, ByRef bY As String, ByRef absX As Integer, ByRef absY As Integer) As Integer

    ''' <summary>2点間の距離を求める</summary>
    Private Declare Auto Function ExCalcDistance Lib "AMEXV20.dll" (ByRef x1 As String, ByRef y1 As String, ByRef x2 As String, ByRef y2 As String) As Integer
#End Region

    ''' <summary>
    ''' GetPolylineData returns the point count, and PointX and PointY are then read by index, so it
    ''' must be called first. A negative count gives an empty list. On any exception the message is
    ''' printed and the points read so far are returned.
    ''' </summary>
    Public Function GetPoints(route As AxAMRTV20Lib.AxAMRTV20) As List(Of RoutePoint)
        Dim points = New List(Of RoutePoint)
        Try
            Dim pointCount = route.GetPolylineData()

            If pointCount >= 0 Then

                For i As Integer = 0 To pointCount - 1
                    Dim item As New RoutePoint(route.PointX(i), route.PointY(i), False)
                    points.Add(item)
                Next
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Return points
    End Function
    ''' <summary>
    ''' 案内座標を求める
    ''' </summary>
    ''' <param name="points"></param>
    ''' <returns></returns>
    Public Function GetMovingPoints(points As IEnumerable(Of RoutePoint), interval As Integer, speed As Integer) As List(Of RoutePoint)
        Dim movingPoints = New List(Of RoutePoint)
        Try
            Dim accumulatedPv As Integer = 0
            ' The threshold is interval times speed, compared against the summed distances times
            ' 1000. Example: interval 10 and speed 30 give 300, so the first point is emitted once
            ' the sum exceeds 300000 and the next once it exceeds 600000.
            Dim targetPv As Integer = interval * speed

            If Enumerable.Any(points) Then
                ' Fewer than two points give no segments and so an empty result.
                For i As Integer = 0 To Enumerable.Count(points) - 2
                    Dim ptX, ptY, nextPtX, nextPtY As String
                    ptX = Enumerable.ElementAtOrDefault(points, i).X
                    ptY = Enumerable.ElementAtOrDefault(points, i).Y
                    nextPtX = Enumerable.ElementAtOrDefault(points, i + 1).X
                    nextPtY = Enumerable.ElementAtOrDefault(points, i + 1).Y
                    accumulatedPv += ExCalcDistance(ptX, ptY, nextPtX, nextPtY)
                    ' At most one point is added per segment, and it is the segment's start point
                    ' i. If one long segment passes several thresholds, the threshold still moves
                    ' up by only one step.
                    If accumulatedPv > targetPv * 1000 Then
                        movingPoints.Add(Enumerable.ElementAtOrDefault(points, i))
                        targetPv += interval * speed
                    End If
                Next
            End If
        Catch ex As Exception
            ' On failure the message is printed and the points found so far are returned.
            Console.WriteLine(ex.Message)
        End Try
        Return movingPoints
    End Function

    Public Function GetMovingPoints(points As IEnumerable(Of RoutePoint), schedules As IEnumerable(Of Schedule), interval As Integer, speed As Integer) As List(Of RoutePoint)
        Dim movingPoints = New List(Of RoutePoint)
        Try
            Dim accumulatedPv As Integer = 0

            If Enumerable.Any(points) Then

                '座標と停留所がどのくらい似た座標に近いか
                Dim foundPoints = New List(Of RoutePoint)
                Dim foundIndexes = New List(Of Integer)

                For i As Integer = 0 To Enumerable.Count(points) - 1
                    For Each stop_ As Schedule In schedules
                        Dim listX, listY As String
                        listX = Enumerable.ElementAtOrDefault(points, i).X
                        listY = Enumerable.ElementAtOrDefault(points, i).Y
                        Dim d = ExCalcDistance(listX, listY, stop_.X, stop_.Y)
                        ' A point counts as near a stop when ExCalcDistance is below 25. A point
                        ' near several stops is added once per stop, so foundPoints can hold
                        ' duplicates, in route order.
                        If d < 25 Then
                            foundPoints.Add(Enumerable.ElementAtOrDefault(points, i))
                            foundIndexes.Add(i)
                        End If
                    Next
                Next

                Dim distances = New List(Of Integer)
                Dim foundIndex As Integer = 0
                For i As Integer = 0 To Enumerable.Count(points) - 2

                    Dim ptX, ptY, nextPtX, nextPtY As String
                    ptX = Enumerable.ElementAtOrDefault(points, i).X
                    ptY = Enumerable.ElementAtOrDefault(points, i).Y
                    nextPtX = Enumerable.ElementAtOrDefault(points, i + 1).X
                    nextPtY = Enumerable.ElementAtOrDefault(points, i + 1).Y

                    accumulatedPv += ExCalcDistance(ptX, ptY, nextPtX, nextPtY)

                    ' foundPoints is consumed in order. The running sum, including the segment
                    ' leaving the current point, is recorded and reset only when the point equals
                    ' the next expected match.
                    If foundIndex < foundPoints.Count AndAlso Equals(Enumerable.ElementAtOrDefault(points, i), foundPoints(foundIndex)) Then
                        distances.Add(accumulatedPv)
                        foundIndex += 1
                        accumulatedPv = 0
                    End If

                Next

                ' The sum is reset, and points are then sampled with the same thresholds as the
                ' overload without schedules.
                Dim targetPv As Integer = interval * speed
                accumulatedPv = 0
                For i As Integer = 0 To Enumerable.Count(points) - 2
                    Dim ptX, ptY, nextPtX, nextPtY As String
                    ptX = Enumerable.ElementAtOrDefault(points, i).X
                    ptY = Enumerable.ElementAtOrDefault(points, i).Y
                    nextPtX = Enumerable.ElementAtOrDefault(points, i + 1).X
                    nextPtY = Enumerable.ElementAtOrDefault(points, i + 1).Y
                    accumulatedPv += ExCalcDistance(ptX, ptY, nextPtX, nextPtY)
                    If accumulatedPv > targetPv * 1000 Then
                        movingPoints.Add(Enumerable.ElementAtOrDefault(points, i))
                        targetPv += interval * speed
                    End If
                Next
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Return movingPoints
    End Function
    ''' <summary>
    ''' Works like the other overloads, but each leg between stops gets its own speed, derived from
    ''' the timetable and capped at speed.
    ''' </summary>
    Public Function GetMovingPoints(route As AxAMRTV20Lib.AxAMRTV20, points As IEnumerable(Of RoutePoint), schedules As IEnumerable(Of Schedule), interval As Integer, speed As Integer) As List(Of RoutePoint)
        Dim movingPoints = New List(Of RoutePoint)
        Try
            Dim pointsAbsCrd = RoutePointToAbsCrd(points)
            ' For each route control point, converted to absolute coordinates, this takes the
            ' index that Linq.FindClosestIndex returns within points. These indices mark where
            ' stops fall along points.
            Dim indexesContainStop = FindClosestIndex(BearingToAbsCrd(route), pointsAbsCrd)

            Dim accumulatedPv As Integer = 0

            If Enumerable.Any(points) Then

                Dim speeds = New List(Of Integer)
                Dim distances = New List(Of Integer)

                Dim scheduleTimes = New List(Of Double)
                For i As Integer = 0 To Enumerable.Count(schedules) - 2
                    ' Leg duration in hours, from one schedule's departure to the next one's
                    ' arrival. Missing times become the TimeSpan default through
                    ' GetValueOrDefault. Example: a 30-minute gap gives 1800 / 60 / 60 = 0.5.
                    Dim dp = Enumerable.ElementAtOrDefault(schedules, i + 1).ArrivalTime.GetValueOrDefault() - Enumerable.ElementAtOrDefault(schedules, i).DepartureTime.GetValueOrDefault()
                    scheduleTimes.Add(dp.TotalSeconds / 60 / 60)
                Next

                Dim index As Integer = 0
                For i As Integer = 0 To Enumerable.Count(points) - 2
                    Dim ptX, ptY, nextPtX, nextPtY As String
                    ptX = Enumerable.ElementAtOrDefault(points, i).X
                    ptY = Enumerable.ElementAtOrDefault(points, i).Y
                    nextPtX = Enumerable.ElementAtOrDefault(points, i + 1).X
                    nextPtY = Enumerable.ElementAtOrDefault(points, i + 1).Y

                    accumulatedPv += ExCalcDistance(ptX, ptY, nextPtX, nextPtY)

                    ' At each stop index after the first point a leg ends. Its speed is the leg
                    ' distance divided by the leg hours and by 1000, capped at speed. Example:
                    ' 10000 over 0.5 hours gives 20. Each leg uses one scheduleTimes entry, so the
                    ' timetable needs at least as many legs as stop hits found here.
                    If indexesContainStop.Contains(i) And i > 0 Then
                        Dim currentSpeed = ConverterModule.ToInt32(accumulatedPv / scheduleTimes(index) / 1000)
                        speeds.Add(If(currentSpeed <= speed, currentSpeed, speed))
                        index += 1
                        accumulatedPv = 0
                    End If
                Next

                index = 0
                ' speeds(0) requires at least one leg. With none, the indexer throws, and the
                ' catch returns an empty list.
                Dim targetPv As Integer = interval * speeds(index)
                accumulatedPv = 0
                For i As Integer = 0 To Enumerable.Count(points) - 2
                    Dim ptX, ptY, nextPtX, nextPtY As String
                    ptX = Enumerable.ElementAtOrDefault(points, i).X
                    ptY = Enumerable.ElementAtOrDefault(points, i).Y
                    nextPtX = Enumerable.ElementAtOrDefault(points, i + 1).X
                    nextPtY = Enumerable.ElementAtOrDefault(points, i + 1).Y
                    accumulatedPv += ExCalcDistance(ptX, ptY, nextPtX, nextPtY)

                    ' On reaching a stop, the next leg's speed becomes current and one step at
                    ' that speed is added to the threshold. accumulatedPv is not reset, so
                    ' thresholds apply to the distance from the route start. index stops at the
                    ' last leg, whose speed then applies to the rest of the route.
                    If indexesContainStop.Contains(i) And i > 0 And index < speeds.Count - 1 Then
                        index += 1
                        targetPv += interval * speeds(index)
                    End If

                    ' Same threshold test as the other overloads, with the step size taken from
                    ' the current leg.
                    If accumulatedPv > targetPv * 1000 Then
                        movingPoints.Add(Enumerable.ElementAtOrDefault(points, i))
                        targetPv += interval * speeds(index)
                    End If
                Next
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Return movingPoints
    End Function
    ''' <summary>
    ''' ルート座標を相対座標系から数値化絶対座標に変換する
    ''' </summary>
    ''' <param name="route">AMRTオブジェクト</param>
    ''' <returns></returns>
    Public Function BearingToAbsCrd(route As AxAMRTV20Lib.AxAMRTV20) As List(Of Point)
        Dim absaluteCoordinates As New List(Of Point)
        ' Route points 0 to count-2 are converted, giving count-1 absolute points. In the last
        ' iteration route point 11 is converted instead of point count-2. A count below 2 gives an
        ' empty list.
        Dim count = route.GetRoutePtCount()
        For i As Integer = 0 To count - 2
            Dim absX, absY As Integer
            If i = count - 2 Then
                ExBearingToAbsCrd(route.RoutePoint(11).X, route.RoutePoint(11).Y, absX, absY)
            Else
                ExBearingToAbsCrd(route.RoutePoint(i).X, route.RoutePoint(i).Y, absX, absY)
            End If
            absaluteCoordinates.Add(New Point(absX, absY))
        Next
        Return absaluteCoordinates
    End Function
    ''' <summary>
    ''' ルート座標を相対座標系から数値化絶対座標に変換する
    ''' </summary>
    ''' <param name="points">座標リスト</param>
    ''' <returns></returns>
    Public Function RoutePointToAbsCrd(points As IEnumerable(Of RoutePoint)) As List(Of Point)
        ' Gives one absolute point per input point in the same order, so indices line up with
        ' those of points.
        Dim absaluteCoordinates As New List(Of Point)
        For Each point_ As RoutePoint In points
            Dim absX, absY As Integer
            ExBearingToAbsCrd(point_.X, point_.Y, absX, absY)
            absaluteCoordinates.Add(New Point(absX, absY))
        Next
        Return absaluteCoordinates
    End Function
    ''' <summary>
    ''' ルート座標と点座標を比較し、ルート座標に近い点座標の添字リストを返す
    ''' </summary>
    ''' <param name="routes">ルート座標</param>
    ''' <param name="points">点座標リスト</param>
    ''' <returns></returns>
    Public Function FindClosestIndex(routes As IEnumerable(Of Point), points As List(Of Point)) As List(Of Integer)
        ' Gives one entry per route point, in route order.
        Dim indexes As New List(Of Integer)
        For Each route As Point In routes
            indexes.Add(Belmeren.Tools.Utilities.Linq.FindClosestIndex(points, route))
        Next
        Return indexes
    End Function
    ''' <summary>
    ''' 2点間の距離を取得する
    ''' </summary>
    ''' <param name="start">始点</param>
    ''' <param name="goal">終点</param>
    ''' <returns></returns>
    Public Function GetDistance(start As AMRTV20Lib.RTPT, goal As AMRTV20Lib.RTPT) As Integer
        Return ExCalcDistance(start.X, start.Y, goal.X, goal.Y)
    End Function
    Public Function GetDistance(start As RoutePoint, goal As RoutePoint) As Integer
        Return ExCalcDistance(start.X, start.Y, goal.X, goal.Y)
    End Function

    ''' <summary>
    ''' 経由する座標から距離を取得する
    ''' </summary>
    ''' <param name="points">経由点リスト</param>
    ''' <returns></returns>
    Public Function GetDistance(points As IEnumerable(Of AMRTV20Lib.RTPT)) As Integer
        ' Sums consecutive segment lengths; fewer than two points give 0.
        Dim distance As Integer = 0
        For i As Integer = 0 To Enumerable.Count(points) - 2
            distance += ExCalcDistance(points(i).X, points(i).Y, points(i + 1).X, points(i + 1).Y)
        Next
        Return distance
    End Function

    ''' <summary>
    ''' 経由する座標から距離を取得する
    ''' </summary>
    ''' <param name="points">経由点リスト</param>
    ''' <returns></returns>
    Public Function GetDistance(points As IEnumerable(Of RoutePoint)) As Integer
        ' Same summation, for RoutePoint sequences.
        Dim distance As Integer = 0
        For i As Integer = 0 To Enumerable.Count(points) - 2
            distance += ExCalcDistance(points(i).X, points(i).Y, points(i + 1).X, points(i + 1).Y)
        Next
        Return distance
    End Function

    ''' <summary>
    ''' 経由する座標から距離を取得する
    ''' </summary>
    ''' <param name="start">始点</param>
    ''' <param name="stops">経由点リスト</param>
    ''' <param name="goal">終点</param>
    ''' <returns></returns>
    Public Function GetDistance(start As RoutePoint, stops As IEnumerable(Of RoutePoint), goal As RoutePoint) As Integer
        ' Empty start, stop or goal points are skipped, so the path joins the remaining points
        ' directly. Example: a start, one empty stop and a goal give a single segment from start
        ' to goal.
        Dim distance As Integer = 0
        Dim points = New List(Of RoutePoint)
        If Not start.Empty Then
            points.Add(start)
        End If
        For Each p As RoutePoint In stops
            If Not p.Empty Then
                points.Add(p)
            End If
        Next
        If Not goal.Empty Then
            points.Add(goal)
        End If

        For i As Integer = 0 To points.Count - 2
            distance += ExCalcDistance(points(i).X, points(i).Y, points(i + 1).X, points(i + 1).Y)
        Next
        Return distance
    End Function

    ''' <summary>
    ''' マップセンタリング
    ''' </summary>
    ''' <param name="map">AMマップオブジェクト</param>
    ''' <param name="start">GPS地点</param>
    ''' <param name="stops">停留所</param>
    ''' <param name="goal">目的地</param>
    Public Sub SetCentering(map As AxAMV20Lib.AxAMV20, start As RoutePoint, stops As IEnumerable(Of RoutePoint), goal As RoutePoint)
        Dim axsMax As Integer = 0
        Dim absMin As Integer = 0
        ' axsMax and absMin receive the X and Y of each converted point in turn. The box starts as
        ' the start point alone.
        ExBearingToAbsCrd(start.X, start.Y, axsMax, absMin)

        Dim maxAbsX = axsMax
        Dim maxAbsY = absMin

        Dim minAbsX = axsMax
        Dim minAbsY = absMin

        ' Widens the box to take in each stop.
        For i As Integer = 0 To Enumerable.Count(stops) - 1
            ExBearingToAbsCrd(stops(i).X, stops(i).Y, axsMax, absMin)
            If axsMax > maxAbsX Then
                maxAbsX = axsMax
            End If

            If absMin > maxAbsY Then
                maxAbsY = absMin
            End If

            If axsMax < minAbsX Then
                minAbsX = axsMax
            End If

            If absMin < minAbsY Then
                minAbsY = absMin
            End If
        Next

        ' The goal widens the box last.
        ExBearingToAbsCrd(goal.X, goal.Y, axsMax, absMin)

        If axsMax > maxAbsX Then
            maxAbsX = axsMax
        End If

        If absMin > maxAbsY Then
            maxAbsY = absMin
        End If

        If axsMax < minAbsX Then
            minAbsX = axsMax
        End If

        If absMin < minAbsY Then
            minAbsY = absMin
        End If

        ' Centre of the box, rounded by Convert.ToInt32, which rounds halves to the nearest even
        ' integer.
        Dim centerX = Convert.ToInt32((minAbsX + maxAbsX) / 2)
        Dim centerY = Convert.ToInt32((minAbsY + maxAbsY) / 2)

        Dim xC As String = ""
        Dim yC As String = ""
        ExAbsCrdToBearing(centerX, centerY, xC, yC)

        ' JumpMap keeps the current MapScale. The scale is changed only after the jump.
        map.JumpMap(xC, yC, map.MapScale, 0)

        Dim leftBottomX As String = ""
        Dim leftBottomY As String = ""
        ExAbsCrdToBearing(minAbsX, minAbsY, leftBottomX, leftBottomY)

        Dim rightTOpX As String = ""
        Dim rightTOpY As String = ""
        ExAbsCrdToBearing(maxAbsX, maxAbsY, rightTOpX, rightTOpY)

        ' Diagonal of the box, measured by ExCalcDistance after both corners are converted back to
        ' the native format.
        Dim distance = ExCalcDistance(leftBottomX, leftBottomY, rightTOpX, rightTOpY)

        ' When the box is wider than tall, scale is diagonal / 15, with a floor of 12 and no upper
        ' limit; a 3000 diagonal gives 200. Otherwise the divisor is 15 * Height / Width: with
        ' height 600 and width 800 it is 11.25, so 2250 gives 200. In that branch values below 10
        ' become 12, values from 10 to 128000 are kept, and larger values become 128000.
        If maxAbsX - minAbsX > maxAbsY - minAbsY Then
            Dim scale = Convert.ToInt32(distance / 15)
            map.MapScaleEx = If(scale < 12, 12, scale)
        Else
            Dim scale As Integer = Convert.ToInt32(distance / (15 * map.Height / map.Width))
            If scale < 10 Then
                map.MapScaleEx = 12
            ElseIf scale <= 128000 Then
                map.MapScaleEx = scale
            Else
                map.MapScaleEx = 128000
            End If
        End If

    End Sub

    Public Sub SetCentering(map As AxAMV20Lib.AxAMV20, points As IEnumerable(Of RoutePoint))
        Dim absCrdList As New List(Of (absX As Integer, absY As Integer))
        For Each point_ As RoutePoint In points
            Dim absX As Integer = 0
            Dim absY As Integer = 0
            ExBearingToAbsCrd(point_.X, point_.Y, absX, absY)
            absCrdList.Add((absX, absY))
        Next

        ' With no points the map is left unchanged.
        If Enumerable.Any(absCrdList) Then
            Dim maxAbsX = Enumerable.Max(absCrdList, Function(abs) abs.absX)
            Dim maxAbsY = Enumerable.Max(absCrdList, Function(abs) abs.absY)
            Dim minAbsX = Enumerable.Min(absCrdList, Function(abs) abs.absX)
            Dim minAbsY = Enumerable.Min(absCrdList, Function(abs) abs.absY)

            Dim leftBottomX As String = ""
            Dim leftBottomY As String = ""
            ExAbsCrdToBearing(minAbsX, minAbsY, leftBottomX, leftBottomY)

            Dim rightTOpX As String = ""
            Dim rightTOpY As String = ""
            ExAbsCrdToBearing(maxAbsX, maxAbsY, rightTOpX, rightTOpY)

            ' Diagonal from the converted lower-left corner to the converted upper-right corner.
            Dim distance = ExCalcDistance(leftBottomX, leftBottomY, rightTOpX, rightTOpY)

            Dim centerX = Convert.ToInt32((minAbsX + maxAbsX) / 2)
            Dim centerY = Convert.ToInt32((minAbsY + maxAbsY) / 2)

            Dim xC As String = ""
            Dim yC As String = ""
            ExAbsCrdToBearing(centerX, centerY, xC, yC)
            ' The map is centred at its current scale before the new scale is set.
            map.JumpMap(xC, yC, map.MapScale, 0)
            Dim scale As Integer
            ' Same divisor rule as the other overload. Here the clamping (12 below 10, 128000
            ' above) applies to both orientations.
            If maxAbsX - minAbsX > maxAbsY - minAbsY Then
                scale = Convert.ToInt32(distance / 15)
            Else
                scale = Convert.ToInt32(distance / (15 * map.Height / map.Width))
            End If
            If scale < 10 Then
                map.MapScaleEx = 12
            ElseIf scale <= 128000 Then
                map.MapScaleEx = scale
            Else
                map.MapScaleEx = 128000
            End If
        End If
    End Sub
End Module
