Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.dss.Map
Imports MySql.Data.MySqlClient

Namespace Map

    ''' <summary>
    ''' What the map tests share: an operator and database statements.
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

    End Module

End Namespace
