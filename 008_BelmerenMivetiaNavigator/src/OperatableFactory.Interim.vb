Imports Belmeren.dss.Forms2

' Interim: OperatableFactory.vb names screens of every part and stays out of the build until they
' all compile. Until then this class opens, by the same menu codes, the screens that are built;
' it is deleted when OperatableFactory.vb comes in.
Public NotInheritable Class OperatableFactory

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns a new screen for the menu code, or Nothing when that screen is not built yet.
    ''' </summary>
    Public Shared Function Create(ByVal info As OperatorInfo, ByVal elementNo As String) As IOperatable
        Select Case elementNo
            Case Else
                Return Nothing
        End Select
    End Function

End Class
