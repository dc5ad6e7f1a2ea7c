' A one-way WPF binding converter that shows a DateTimeFormatType value as the text from
' EnumUtilities.GetDescription. Any other value becomes an empty string, and converting back
' throws.
Imports System.Globalization
Imports System.Windows.Data
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities

Public Class DateTimeFormatTypeConverter
    Implements IValueConverter


    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        ' TypeOf is False for Nothing, so a null binding source also takes the empty-string
        ' branch.
        If TypeOf value Is DateTimeFormatType Then
            Dim type As DateTimeFormatType = CType(value, DateTimeFormatType)
            Return EnumUtilities.GetDescription(type)
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' This always throws NotImplementedException, so any binding using this converter has to stay
    ''' one-way.
    ''' </summary>
    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException()
    End Function

End Class
