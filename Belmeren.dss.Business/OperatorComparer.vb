Imports System
Imports System.Collections.Generic

#If DEBUG Then
Public Class OperatorComparer
#Else
Friend Class OperatorComparer
#End If
	Implements System.Collections.Generic.IEqualityComparer(Of [Operator])

	Public Function Equals1( x As [Operator],  y As [Operator] ) As Boolean Implements System.Collections.Generic.IEqualityComparer(Of [Operator]).Equals
		Return x.Equals(y)
	End Function

	Public Function GetHashCode1( obj As [Operator] ) As Integer Implements System.Collections.Generic.IEqualityComparer(Of [Operator]).GetHashCode
		Return obj.GetHashCode()
	End Function
End Class
