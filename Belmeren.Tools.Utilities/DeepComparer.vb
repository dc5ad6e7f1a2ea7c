' Field-by-field object comparison behind CommonModule.SerializedEqual.
Imports System.Reflection

''' <summary>
''' フィールド単位で二つのオブジェクトを比べる。DeepCopier が複製するものと同じ範囲 (イベントの購読を除く全フィールド) を比べ、循環参照も扱う。
''' </summary>
Friend NotInheritable Class DeepComparer

    Private Sub New()
    End Sub

    ''' <summary>
    ''' DeclaredOnly returns just the fields of one class. The loop below walks BaseType, so each
    ''' level's fields, including private fields of base classes, are read exactly once.
    ''' </summary>
    Private Const Fields As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly

    ''' <summary>
    ''' compared holds the (x, y) reference pairs already entered. It is shared through the whole
    ''' recursion so that cycles end.
    ''' </summary>
    Friend Shared Function AreEqual(x As Object, y As Object, compared As HashSet(Of Tuple(Of Object, Object))) As Boolean
        ' Two Nothings are equal; one Nothing and one value are not.
        If x Is Nothing OrElse y Is Nothing Then Return x Is Nothing AndAlso y Is Nothing
        Dim type = x.GetType()
        ' The runtime types must be identical, so an instance of a derived class never equals an
        ' instance of its base class.
        If type IsNot y.GetType() Then Return False
        ' イベントの購読は比べない。
        If GetType([Delegate]).IsAssignableFrom(type) Then Return True
        ' Types that DeepCopier shares are compared with their own Equals, not field by field.
        If DeepCopier.IsShared(type) Then Return x.Equals(y)
        If Not type.IsValueType Then
            ' A class instance compared with itself is equal at once. Value types skip the pair
            ' set because each boxed copy is a new reference.
            If ReferenceEquals(x, y) Then Return True
            ' 比べている途中の組 (循環参照) は等しいとみなし、残りのフィールドで決める。
            If Not compared.Add(Tuple.Create(x, y)) Then Return True
        End If

        If type.IsArray Then
            Dim a = DirectCast(x, Array)
            Dim b = DirectCast(y, Array)
            ' Arrays must match in rank and in the length of every dimension. Lower bounds are not
            ' compared.
            If a.Rank <> b.Rank Then Return False
            For dimension = 0 To a.Rank - 1
                If a.GetLength(dimension) <> b.GetLength(dimension) Then Return False
            Next
            ' The lengths already match, so b supplies an element for each element of a. Both
            ' arrays are enumerated in the same element order.
            Dim others = b.GetEnumerator()
            For Each item In a
                others.MoveNext()
                If Not AreEqual(item, others.Current, compared) Then Return False
            Next
            Return True
        End If

        ' Compares every field from the runtime type up to Object and returns False at the first
        ' difference.
        Dim current = type
        While current IsNot Nothing
            For Each field In current.GetFields(Fields)
                If Not AreEqual(field.GetValue(x), field.GetValue(y), compared) Then Return False
            Next
            current = current.BaseType
        End While
        Return True
    End Function

End Class

''' <summary>
''' 二つの参照の組を、参照の同一性で比べる。
''' </summary>
Friend NotInheritable Class PairComparer
    Implements IEqualityComparer(Of Tuple(Of Object, Object))

    Public Shared ReadOnly Instance As New PairComparer()

    Private Sub New()
    End Sub

    Public Shadows Function Equals(a As Tuple(Of Object, Object), b As Tuple(Of Object, Object)) As Boolean Implements IEqualityComparer(Of Tuple(Of Object, Object)).Equals
        ' Pairs match only when both items are the very same objects. Distinct objects that are
        ' Equals still form different pairs.
        Return ReferenceEquals(a.Item1, b.Item1) AndAlso ReferenceEquals(a.Item2, b.Item2)
    End Function

    ''' <summary>
    ''' Combines the identity hashes so that pairs with equal identities hash alike. For example,
    ''' hashes 100 and 7 give 100 × 31 + 7 = 3107. Mod keeps the result within Integer's range,
    ''' including negative sums.
    ''' </summary>
    Public Shadows Function GetHashCode(pair As Tuple(Of Object, Object)) As Integer Implements IEqualityComparer(Of Tuple(Of Object, Object)).GetHashCode
        ' Worked out in Long: Visual Basic checks Integer arithmetic, and the product may pass Integer's range.
        Return CInt((CLng(Runtime.CompilerServices.RuntimeHelpers.GetHashCode(pair.Item1)) * 31 + Runtime.CompilerServices.RuntimeHelpers.GetHashCode(pair.Item2)) Mod Integer.MaxValue)
    End Function

End Class
