' Lets a WPF binding show a Sex value as a Boolean and write it back. Male maps to True and Female
' to False, and a null Boolean maps back to None.
Imports System.Windows.Data
Imports Belmeren.dss.Business.ItemDef

''' <summary>
''' 性別をboolに変換する
''' </summary>
''' <remarks></remarks>
Public Class BoolToSexConvertor
    Implements IValueConverter

    Public Function Convert(value As Object, _
                               targetType As System.Type, _
                               parameter As Object, _
                               culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert

        ' Any value other than Male or Female, None included, yields False and so looks the same
        ' as Female.
        Select Case CType(value, Sex)
            Case Sex.Male : Return True
            Case Sex.Female : Return False
            Case Else
                Return False    'nothing
        End Select
    End Function

    Public Function ConvertBack(value As Object, _
                                targetType As System.Type, _
                                parameter As Object, _
                                culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack

        ' The nullable Boolean carries a third state. Comparing Nothing with True or False gives
        ' Nothing, so both branches are skipped and None is returned.
        Dim inBool = CType(value, Boolean?)

        If inBool = True Then
            Return Sex.Male
        ElseIf inBool = False Then
            Return Sex.Female
        Else
            Return Sex.None
        End If
    End Function
End Class
