' One-way WPF converter that shows a CustomerRelayMode as its enum description text.
Imports System.Windows.Data
Imports Belmeren.Tools.Utilities

''' <summary>
''' 中継モードから文字列に変換する
''' </summary>
''' <remarks></remarks>
Public Class CustomerRelaymodeConverter
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        ' Any other type, Nothing included, displays as an empty string instead of throwing.
        If TypeOf value Is CustomerRelayMode Then
            Return EnumUtilities.GetDescription(CType(value, CustomerRelayMode))
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Converting back is not supported, so bindings using this converter must be one-way.
    ''' </summary>
    Public Function ConvertBack(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Throw New System.NotImplementedException()
    End Function
End Class
