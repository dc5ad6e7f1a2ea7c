' Field-by-field object copier behind CommonModule.DeepCopy.
Imports System.Reflection
Imports System.Runtime.Serialization

''' <summary>
''' フィールド単位でオブジェクトを複製する。同じ参照は一度だけ複製され、循環参照も保たれる。
''' </summary>
Friend NotInheritable Class DeepCopier

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Same flags as DeepComparer, so the copier and the comparer see the same fields at each
    ''' level.
    ''' </summary>
    Private Const Fields As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly

    ''' <summary>
    ''' copied maps each source reference to its copy. Reusing the copy keeps shared references
    ''' shared and lets cycles close.
    ''' </summary>
    Friend Shared Function Copy(source As Object, copied As Dictionary(Of Object, Object)) As Object
        If source Is Nothing Then Return Nothing

        Dim type = source.GetType()
        ' Shared types are returned as they are, with no copy.
        If IsShared(type) Then Return source
        ' イベントの購読は複製しない。
        If GetType([Delegate]).IsAssignableFrom(type) Then Return Nothing

        Dim existing As Object = Nothing
        ' Only reference types are looked up, because a boxed value type is a new reference on
        ' every read.
        If Not type.IsValueType AndAlso copied.TryGetValue(source, existing) Then Return existing

        If type.IsArray Then
            Dim array = DirectCast(source, Array)
            ' Clone gives an array of the same type, rank, lengths and lower bounds, with shallow
            ' elements.
            Dim result = DirectCast(array.Clone(), Array)
            ' The array is registered before its elements are copied, so an element that points
            ' back to the array gets the new array.
            copied(source) = result
            ' With a shared element type, the shallow clone already holds the right values. An
            ' Object array is still copied element by element.
            If Not IsShared(type.GetElementType()) Then
                ' Turns the flat position i into one index per dimension, with the last dimension
                ' varying fastest. For a 2×3 array with zero lower bounds, i = 4 gives 4 Mod 3 = 1
                ' with 1 left over, then 1 Mod 2 = 1, so the indices are (1, 1).
                Dim indices(array.Rank - 1) As Integer
                For i = 0 To array.Length - 1
                    Dim rest = i
                    For dimension = array.Rank - 1 To 0 Step -1
                        Dim size = array.GetLength(dimension)
                        indices(dimension) = array.GetLowerBound(dimension) + rest Mod size
                        rest \= size
                    Next
                    result.SetValue(Copy(array.GetValue(indices), copied), indices)
                Next
            End If
            Return result
        End If

        ' The instance is made without running any constructor or field initializer, so all of its
        ' state comes from the copied fields.
        Dim clone = FormatterServices.GetUninitializedObject(type)
        ' The clone is registered before its fields are filled, so a field that leads back to the
        ' source gets this clone.
        If Not type.IsValueType Then copied(source) = clone
        Dim current = type
        While current IsNot Nothing
            For Each field In current.GetFields(Fields)
                field.SetValue(clone, Copy(field.GetValue(source), copied))
            Next
            current = current.BaseType
        End While
        Return clone
    End Function

    ''' <summary>複製せず同じ参照のまま使う型 (変更できない値・型情報など)。DeepComparer はこれを Equals で比べる。</summary>
    Friend Shared Function IsShared(type As Type) As Boolean
        ' Instances of these types are passed by reference, not copied. The Dispatcher type is
        ' matched by its full name.
        Return type.IsPrimitive OrElse type.IsEnum OrElse type.IsPointer OrElse
            type Is GetType(String) OrElse type Is GetType(Decimal) OrElse
            type Is GetType(DateTime) OrElse type Is GetType(DateTimeOffset) OrElse type Is GetType(TimeSpan) OrElse
            type Is GetType(Guid) OrElse type Is GetType(IntPtr) OrElse type Is GetType(UIntPtr) OrElse
            GetType(MemberInfo).IsAssignableFrom(type) OrElse GetType(Threading.Thread).IsAssignableFrom(type) OrElse
            type.FullName = "System.Windows.Threading.Dispatcher"
    End Function

End Class

''' <summary>参照が同じときだけ等しいとみなす比較子。</summary>
Friend NotInheritable Class ReferenceComparer
    Implements IEqualityComparer(Of Object)

    Friend Shared ReadOnly Instance As New ReferenceComparer()

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Ignores any Equals override.
    ''' </summary>
    Public Shadows Function Equals(x As Object, y As Object) As Boolean Implements IEqualityComparer(Of Object).Equals
        Return ReferenceEquals(x, y)
    End Function

    ''' <summary>
    ''' Uses the identity hash, so it matches Equals even for types that override GetHashCode.
    ''' </summary>
    Public Shadows Function GetHashCode(obj As Object) As Integer Implements IEqualityComparer(Of Object).GetHashCode
        Return Runtime.CompilerServices.RuntimeHelpers.GetHashCode(obj)
    End Function

End Class
