' Binding converter that renders a XAML string whose root is a Viewbox into a square
' System.Drawing.Bitmap whose side in pixels is the converter parameter. The text is parsed into
' live objects, laid out at that size, drawn into a RenderTargetBitmap, encoded as PNG in memory
' and read back as a GDI+ bitmap. ConvertBack throws.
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
    Public Class XamlToBitmapImage
        Implements IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            Dim viewStr As String = DirectCast(value, String)
            Dim viewbox As Viewbox = Nothing
            ' XamlXmlReader reads from a stream here, so StringToMemoryStream first turns the text
            ' into an in-memory stream.
            Using stream As MemoryStream = StringToMemoryStream(viewStr)
                Using xamlReader As XamlXmlReader = New XamlXmlReader(stream)
                    Using xamlWriter As XamlObjectWriter = New XamlObjectWriter(xamlReader.SchemaContext)
                        While xamlReader.Read()
                            xamlWriter.WriteNode(xamlReader)
                        End While

                        ' The cast throws if the XAML root is anything other than a Viewbox.
                        viewbox = CType(xamlWriter.Result, Viewbox)
                    End Using
                End Using
            End Using

            ' DPIをシステム標準に変更。
            Using gr = System.Drawing.Graphics.FromHwnd(IntPtr.Zero)
                Dim px = CInt(parameter)
                viewbox.Width = px
                viewbox.Height = px
                ' A Viewbox that is not placed in a window has no layout until it is measured and
                ' arranged, and without that it would render empty.
                viewbox.Measure(New Size(px, px))
                viewbox.Arrange(New Rect(0, 0, px, px))
                viewbox.UpdateLayout()
                ' At 96 DPI one device-independent unit is one pixel, so a parameter of 32 gives
                ' exactly 32 by 32 pixels.
                Dim drawimage = New RenderTargetBitmap(px, px, 96, 96, PixelFormats.Pbgra32)
                drawimage.Render(viewbox)
                Dim bmpEncoder = New PngBitmapEncoder()
                Using contentstream As New MemoryStream()
                    ' The PNG step turns the WPF bitmap into bytes that the System.Drawing.Bitmap
                    ' constructor can read.
                    bmpEncoder.Frames.Add(BitmapFrame.Create(drawimage))
                    bmpEncoder.Save(contentstream)
                    contentstream.Position = 0
                    ' A Bitmap needs its stream for as long as it lives, so a copy that owns its
                    ' pixels is returned.
                    Using bmp As New System.Drawing.Bitmap(contentstream)
                        Return New System.Drawing.Bitmap(bmp)
                    End Using
                End Using
            End Using


        End Function

        Private Function StringToMemoryStream(text As String) As MemoryStream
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
