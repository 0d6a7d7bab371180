' Binding converter that turns a SHSTOCKICONID field name into a WPF image of that stock icon,
' with an optional SHGSI field name as the converter parameter. Images go into one cache shared by
' every instance, so each name pair is fetched from the system once.
Imports System.Globalization
Imports System.Text
Imports System.Windows.Data

Namespace ValueConverter
    Public Class SystemIconToImageSource
        Implements IValueConverter
        Private Shared _iconCache As Dictionary(Of String, Windows.Media.ImageSource)

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            If _iconCache Is Nothing Then
                _iconCache = New Dictionary(Of String, Windows.Media.ImageSource)()
            End If
            Dim sb As New StringBuilder()
            sb.Append(value)
            sb.Append(parameter)
            ' The cache key is the value text followed by the parameter text, e.g. value "A" with
            ' parameter "B" gives "AB".
            If _iconCache.ContainsKey(sb.ToString()) Then
                Return _iconCache(sb.ToString())
            End If
            ' Names are resolved by reflection, so an unknown name makes GetField return Nothing
            ' and this line throws.
            Dim siid As NativeMethods.SHSTOCKICONID = CType(GetType(NativeMethods.SHSTOCKICONID).GetField(value.ToString()).GetValue(Nothing), NativeMethods.SHSTOCKICONID)
            Dim shGsiType As Type = GetType(NativeMethods.SHGSI)
            Dim shGsi As NativeMethods.SHGSI = NativeMethods.SHGSI.SHGSI_ICONLOCATION
            ' The parameter must be a string or Nothing; when it is empty, SHGSI_ICONLOCATION is
            ' used.
            If Not String.IsNullOrEmpty(DirectCast(parameter, String)) Then
                shGsi = CType(shGsiType.GetField(parameter.ToString()).GetValue(Nothing), NativeMethods.SHGSI)
            End If
            Dim img As Windows.Media.ImageSource = NativeMethods.GetImageSource(NativeMethods.GetSystemIcon(siid, shGsi).ToBitmap())
            _iconCache.Add(sb.ToString(), img)
            Return img
        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            Return "SystemIcon"
        End Function
    End Class
End Namespace
