' One-way WPF binding converter that turns a System.Drawing.Bitmap into a WPF ImageSource through
' NativeMethods.GetImageSource; ConvertBack throws, so bindings using it cannot write back.
Imports System.Globalization
Imports System.Windows.Data

Namespace ValueConverter
    Public Class BmpToImageSource
        Implements IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            Return NativeMethods.GetImageSource(CType(value, Drawing.Bitmap))
        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
