''' <summary>
''' Null-tolerant checks on a Scheduler: each returns False for Nothing, and otherwise reports
''' whether its matching date has a value.
''' </summary>
Public Module ScheduleExtensions
''' <summary>
''' Accepts the Nothing that Scheduler.Create returns when no row matches or a database error
''' occurs.
''' </summary>
Public Function HasArrival( schdule as Scheduler ) as Boolean
If Not ( schdule Is Nothing ) Then
Return schdule.ArrivalDate.HasValue
End If

Return False
End Function

Public Function HasFinish( schdule as Scheduler ) as Boolean
If Not ( schdule Is Nothing ) Then
Return schdule.FinishDate.HasValue
End If

Return False
End Function

Public Function HasSchedule( schdule as Scheduler ) as Boolean
If Not ( schdule Is Nothing ) Then
Return schdule.ScheduledDate.HasValue
End If

Return False
End Function
End Module
