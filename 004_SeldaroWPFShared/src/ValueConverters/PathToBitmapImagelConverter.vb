' Loads the image file named by a string binding value and can decode it at a reduced width given
' by the converter parameter. Blank, whitespace-only or missing paths, and any load failure, give
' Nothing.
Imports System.IO
Imports System.Windows.Data
Imports System.Windows.Media.Imaging

Namespace ValueConverters
    Public Class PathToBitmapImagelConverter
        Implements IValueConverter
        Public Function Convert(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert


            Dim pathString As String = TryCast(value, String)


            If String.IsNullOrWhiteSpace(pathString) OrElse
                Not File.Exists(pathString) Then
                Return Nothing

            End If

            Dim img As New BitmapImage()

            ' -1 means no decode width. If the parameter text is not an integer, TryParse sets
            ' this to 0, which the check below ignores as well.
            Dim decodeWidth As Integer = -1

            If parameter IsNot Nothing Then
                Integer.TryParse(CStr(parameter), decodeWidth)

            End If

            Try
                img.BeginInit()
                ' OnLoad reads the whole file in EndInit, so the stream can be closed at once.
                img.CacheOption = BitmapCacheOption.OnLoad
                ' With a parameter of "200" the image is decoded 200 pixels wide, and because no
                ' DecodePixelHeight is set WPF keeps the aspect ratio; this saves memory for
                ' thumbnails.
                If decodeWidth > 0 Then
                    img.DecodePixelWidth = decodeWidth

                End If

                Using stream As New FileStream(pathString, FileMode.Open, FileAccess.Read)
                    img.StreamSource = stream
                    img.EndInit()
                End Using

                ' The bitmap is returned unfrozen.
                Return img

            Catch ex As Exception
                Return Nothing

            End Try

        End Function

        ''' <summary>
        ''' Not supported; always Nothing.
        ''' </summary>
        Public Function ConvertBack(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
            Return Nothing

        End Function

    End Class

End Namespace
