Imports System.Globalization
Imports System.Windows.Data

Namespace ValueConverter
    ''' <summary>
    ''' Shows a DateTime as its time of day (HH:mm:ss) and puts typed text back on the date
    ''' 0001-01-01, so that an edited time compares with a loaded one by the time of day alone. Text
    ''' that is no time leaves the source as it is.
    ''' </summary>
    Public Class TimeOfDayToString
        Implements IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            Return CDate(value).ToString("HH:mm:ss")
        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            Dim time As TimeSpan
            If TimeSpan.TryParse(CStr(value), time) AndAlso time < TimeSpan.FromDays(1) Then
                Return Date.MinValue.Add(time)
            End If
            Return Binding.DoNothing
        End Function
    End Class
End Namespace
