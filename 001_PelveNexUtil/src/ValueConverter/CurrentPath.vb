' One-way WPF binding converter that passes the bound value, as a string, to
' XmlMessageUtil.GetMessageAsAid without a culture and returns the result; ConvertBack throws, so
' the binding cannot write back.
Imports System.Globalization
Imports System.Windows.Data

Namespace ValueConverter
    Public Class CurrentPath
        Implements IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            Return XmlMessageUtil.GetMessageAsAid(CStr(value))
        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
