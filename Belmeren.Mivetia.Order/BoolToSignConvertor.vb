' Maps a SignTypes value to a Boolean for WPF binding and back. Sign is True and Seal is False,
' and an unset Boolean maps back to NONE.
Imports System.Windows.Data
Imports Belmeren.dss.Business.ItemDef

''' <summary>
''' Bool値へ変換
''' </summary>
''' <remarks></remarks>
Public Class BoolToSignConvertor
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert
        ' Values other than Sign and Seal, NONE included, show as False, so they cannot be told
        ' apart from Seal.
        Select Case CType(value, SignTypes)
            Case SignTypes.Sign : Return True
            Case SignTypes.Seal : Return False
            Case Else
                Return False    'nothing
        End Select
    End Function

    Public Function ConvertBack(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
        ' A null value makes both comparisons Nothing, which falls through to NONE.
        Dim inBool = CType(value, Boolean?)
        If inBool = True Then
            Return SignTypes.Sign
        ElseIf inBool = False Then
            Return SignTypes.Seal
        Else
            Return SignTypes.NONE
        End If
    End Function
End Class
