' Loads the image file named by a string binding value into a frozen BitmapImage. A missing or
' empty path, a missing file, or any read or decode failure gives Nothing.
Imports System.IO
Imports System.Windows.Data
Imports System.Windows.Media.Imaging

Namespace ValueConverters
    Public Class ImageLoaderConverter
        Implements IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As Globalization.CultureInfo) As Object Implements IValueConverter.Convert
            Try
                Dim path As String = TryCast(value, String)
                If String.IsNullOrEmpty(path) OrElse Not File.Exists(path) Then Return Nothing

                Dim image As New BitmapImage()
                Using stream As New FileStream(path, FileMode.Open, FileAccess.Read)
                    With image
                        .BeginInit()
                        ' OnLoad decodes the whole stream during EndInit, so the FileStream can be
                        ' disposed at the end of the Using block without leaving the image empty.
                        .CacheOption = BitmapCacheOption.OnLoad
                        .StreamSource = stream
                        .EndInit()
                    End With
                End Using
                ' Freezing makes the bitmap read-only, so it can be used from a thread other than
                ' the one that created it.
                image.Freeze()
                Return image

            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Conversion back is not supported and always yields Nothing.
        ''' </summary>
        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack

            Return Nothing

        End Function
    End Class
End Namespace
