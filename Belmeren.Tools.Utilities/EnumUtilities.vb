' Display names of enum values, taken from their Description attributes.
Imports System.ComponentModel

''' <summary>
''' 列挙値の表示名。
''' </summary>
Public NotInheritable Class EnumUtilities

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 列挙値に付けた <see cref="DescriptionAttribute"/> の説明を返す。説明がない値は名前 (ToString) を、Nothing は空文字列を返す。
    ''' </summary>
    Public Shared Function GetDescription(value As [Enum]) As String
        If value Is Nothing Then Return ""
        Dim name = [Enum].GetName(value.GetType(), value)
        If name Is Nothing Then Return value.ToString()
        Dim field = value.GetType().GetField(name)
        Dim attribute = DirectCast(System.Attribute.GetCustomAttribute(field, GetType(DescriptionAttribute)), DescriptionAttribute)
        Return If(attribute Is Nothing, name, attribute.Description)
    End Function

End Class

''' <summary>
''' 列挙値の表示名を、値に続けて呼ぶ形 (status.GetDescription()) で。
''' </summary>
Public Module EnumExtension

    ''' <summary>
    ''' <see cref="EnumUtilities.GetDescription"/> と同じ。
    ''' </summary>
    <Extension>
    Public Function GetDescription(value As [Enum]) As String
        Return EnumUtilities.GetDescription(value)
    End Function

End Module
