' One-way WPF binding converter like CurrentPath, except that the binding's culture is passed with
' the string key to XmlMessageUtil.GetMessageAsAid; ConvertBack throws, so two-way bindings fail.
Imports System.Globalization
Imports System.Windows.Data

Namespace ValueConverter
    Public Class ResouceToMessageSource
        Implements IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            Return XmlMessageUtil.GetMessageAsAid(CStr(value), culture)
        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
