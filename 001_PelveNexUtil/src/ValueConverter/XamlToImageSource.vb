' Binding converter that renders a XAML string whose root is a Viewbox into a square WPF image
' whose side in pixels is the converter parameter. Parsing and layout match XamlToBitmapImage, but
' the RenderTargetBitmap itself is returned as the ImageSource, with no PNG step. ConvertBack
' throws.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Xaml

Namespace ValueConverter
    Public Class XamlToImageSource
        Implements IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            Dim viewStr As String = DirectCast(value, String)
            Dim viewbox As Viewbox = Nothing
            Using stream As MemoryStream = StringToMemoryStream(viewStr)
                Using xamlReader As XamlXmlReader = New XamlXmlReader(stream)
                    Using xamlWriter As XamlObjectWriter = New XamlObjectWriter(xamlReader.SchemaContext)
                        While xamlReader.Read()
                            xamlWriter.WriteNode(xamlReader)
                        End While

                        ' The cast throws unless the XAML root is a Viewbox.
                        viewbox = CType(xamlWriter.Result, Viewbox)
                    End Using
                End Using
            End Using

            ' DPIをシステム標準に変更。
            Using gr = System.Drawing.Graphics.FromHwnd(IntPtr.Zero)
                Dim px = CInt(parameter)
                viewbox.Width = px
                viewbox.Height = px
                ' Measure and Arrange give the detached Viewbox a layout; without them it renders
                ' as an empty image.
                viewbox.Measure(New Size(px, px))
                viewbox.Arrange(New Rect(0, 0, px, px))
                viewbox.UpdateLayout()
                ' At 96 DPI pixels equal device-independent units, e.g. parameter 48 yields a 48
                ' by 48 bitmap in premultiplied BGRA.
                Dim drawimage = New RenderTargetBitmap(px, px, 96, 96, PixelFormats.Pbgra32)
                drawimage.Render(viewbox)
                Return drawimage
            End Using


        End Function

        Private Function StringToMemoryStream(text As String) As MemoryStream
            ' Encodes the text as UTF-16 and rewinds the stream so the reader starts at its
            ' beginning.
            Dim output = New MemoryStream()
            Dim w As Byte() = System.Text.Encoding.Unicode.GetBytes(text)
            output.Write(w, 0, w.Length)
            output.Position = 0
            Return output
        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
