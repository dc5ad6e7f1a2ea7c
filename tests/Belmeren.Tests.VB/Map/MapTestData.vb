Imports AxAMRTV20Lib
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.dss.Map
Imports MySql.Data.MySqlClient

Namespace Map

    ''' <summary>
    ''' What the map tests share: an operator, database statements, and a route computed by the
    ''' route control through the map server.
    ''' </summary>
    Friend Module MapTestData

        ''' <summary>An operator without map login, as the stand-in server takes any.</summary>
        Public Function CreateOperator() As OperatorInfo
            Return New OperatorInfo()
        End Function

        Public Function Execute(sql As String, ParamArray parameters As Object()) As Long
            Using connection As New MySqlConnection(ConnectionInfo.ConnectionString)
                connection.Open()
                Using command As New MySqlCommand(sql, connection)
                    For i = 0 To parameters.Length - 1 Step 2
                        command.Parameters.AddWithValue(CStr(parameters(i)), parameters(i + 1))
                    Next
                    command.ExecuteNonQuery()
                    Return command.LastInsertedId
                End Using
            End Using
        End Function

        ''' <summary>
        ''' A route control with the start and goal looked up by RoutePointFactory and a route
        ''' computed from one to the other.
        ''' </summary>
        Public Function ComputeRoute(start As String, goal As String, useTollway As Boolean) As AxAMRTV20
            Dim route As New AxAMRTV20 With {
                .RouteServerURL = SystemInfo.MapServerURL,
                .RouteServerUsed = True,
                .UseTallWay = useTollway
            }
            RoutePoint.Copy(RoutePointFactory.Create(CreateOperator(), start), route.RoutePoint(0))
            RoutePoint.Copy(RoutePointFactory.Create(CreateOperator(), goal), route.RoutePoint(11))
            Dim minutes = 0
            Dim distance = 0
            If route.CalcRoute(minutes, distance, 0) <> 0 Then
                Throw New InvalidOperationException("The route was not computed.")
            End If
            Return route
        End Function

    End Module

End Namespace
