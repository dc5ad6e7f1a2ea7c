''' <summary>
''' Holds an integer Id and a Name as a plain data holder. Each setter returns early when the new
''' value equals the current one, and no change notification is raised.
''' </summary>
Public NotInheritable Class CalculateMethodType
    Public Sub New()

    End Sub

    Public Property Id() As Integer
        Get
            Return m_Id
        End Get
        Set(value As Integer)
            If m_Id = value Then Return
            m_Id = value
        End Set
    End Property
    Private m_Id As Integer
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(value As String)
            If Object.Equals(Me.m_Name, value) Then Return
            Me.m_Name = value
        End Set
    End Property
    Private m_Name As String

End Class
