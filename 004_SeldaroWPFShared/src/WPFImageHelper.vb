' Shared helpers that build WPF BitmapImage objects from URIs, file paths, byte arrays and Base64
' text, and that encode BitmapSource images to JPEG or PNG bytes or files, including a scaled JPEG
' thumbnail. The stream-based loaders give the bitmap a MemoryStream that is left open for it to
' read. File loading copies the file into memory first, so no file handle outlives the call. Some
' methods catch errors and return Nothing or do nothing, while the others let exceptions reach the
' caller.
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Public Class WPFImageHelper

#Region "Conversion"

    ''' <summary>
    ''' No error is caught here, so a URI that cannot be loaded surfaces as an exception for the
    ''' caller.
    ''' </summary>
    Public Shared Function CreateImageSource(uri As Uri) As ImageSource

        Dim bitmapImage As New BitmapImage()

        bitmapImage.BeginInit()
        bitmapImage.UriSource = uri
        bitmapImage.EndInit()

        Return bitmapImage

    End Function

    Public Shared Function GetImageSource(imagePath As String) As ImageSource
        ' A missing file returns Nothing before any stream is opened, and the Catch turns later
        ' read or decode errors into Nothing as well.
        If Not File.Exists(imagePath) Then
            Return Nothing

        Else
            Try

                Dim memoryStream = New MemoryStream()
                ' FileShare.ReadWrite lets the file be read while another process has it open for
                ' writing.
                Using tempStream = New FileStream(imagePath, FileMode.Open, FileAccess.Read,
                    FileShare.ReadWrite)

                    ' Copying the file into memory lets the file handle close at once, so the
                    ' bitmap does not keep the file open, even when reading fails.
                    memoryStream.SetLength(tempStream.Length)
                    ' SetLength grows the stream without moving its position, so after the buffer
                    ' is filled the position is still 0 and the bitmap reads from the start. For a
                    ' file larger than Integer.MaxValue bytes, CInt throws, and the Catch returns
                    ' Nothing.
                    tempStream.Read(memoryStream.GetBuffer(), 0, CInt(tempStream.Length))
                    memoryStream.Flush()
                End Using


                Dim bi As New BitmapImage()
                bi.BeginInit()
                ' No cache option is set, so the bitmap keeps a reference to this memory stream
                ' and it is never disposed here.
                bi.StreamSource = memoryStream
                bi.EndInit()

                Return bi

            Catch ex As Exception
                Return Nothing

            End Try


        End If

    End Function

    Public Shared Function CreateImageSource(buffer As Byte()) As ImageSource

        ' The MemoryStream wraps the caller's array rather than copying it, so Write puts the same
        ' bytes back over themselves and only advances the position. The Seek back to 0 is what
        ' lets the bitmap read from the start. A null buffer throws at buffer.Length.
        Dim stream As New MemoryStream(buffer, 0, buffer.Length)

        stream.Write(buffer, 0, buffer.Length)
        stream.Seek(0, SeekOrigin.Begin)

        Dim image As New BitmapImage()
        image.BeginInit()
        image.StreamSource = stream
        image.EndInit()

        Return image

    End Function

    Public Shared Function CreateImageSourceFromBase64String(base64String As String) As ImageSource
        ' FromBase64String throws FormatException on malformed text, and nothing here catches it.
        Dim bytebuffer As Byte() = Convert.FromBase64String(base64String)

        ' This uses the same wrap, write and rewind sequence as the byte-array overload.
        Dim stream As New MemoryStream(bytebuffer, 0, bytebuffer.Length)
        stream.Write(bytebuffer, 0, bytebuffer.Length)
        stream.Seek(0, SeekOrigin.Begin)

        Dim image As New BitmapImage()
        image.BeginInit()
        image.StreamSource = stream
        image.EndInit()


        Return image

    End Function

    Public Shared Sub SetImage(imgCtrl As Image, imgURL As String)
        Try
            ' The control is cleared first, so if building the URI or loading fails, the swallowed
            ' exception leaves it with no image rather than the previous one.
            imgCtrl.Source = Nothing
            Dim bitmapImage As New BitmapImage()

            bitmapImage.BeginInit()
            ' RelativeOrAbsolute lets both absolute URIs, such as full file paths, and relative
            ' ones through.
            bitmapImage.UriSource = New Uri(imgURL, UriKind.RelativeOrAbsolute)
            bitmapImage.EndInit()

            imgCtrl.Source = bitmapImage

        Catch ex As Exception

        End Try
    End Sub

    Public Shared Function BitmapSourceToJpegBuffer(bitmap As BitmapSource, quality As Integer) As Byte()
        Dim jpegEncoder As New JpegBitmapEncoder()
        ' WPF accepts quality levels from 1 to 100 and throws for any other value.
        jpegEncoder.QualityLevel = quality
        jpegEncoder.Frames.Add(BitmapFrame.Create(bitmap))
        Using stream As New MemoryStream()
            jpegEncoder.Save(stream)
            ' ToArray runs before the Using block disposes the stream, so it copies exactly the
            ' bytes that were written.
            Return stream.ToArray()
        End Using
    End Function

    Public Shared Function BitmapSourceToPngBuffer(bitmap As BitmapSource) As Byte()
        Dim pngEncoder As New PngBitmapEncoder()
        pngEncoder.Frames.Add(BitmapFrame.Create(bitmap))
        Using stream As New MemoryStream()
            pngEncoder.Save(stream)
            Return stream.ToArray()
        End Using
    End Function

    Public Shared Function BitmapSourceToBitmapImage(bitmap As BitmapSource) As BitmapImage
        If bitmap Is Nothing Then
            Return Nothing
        End If

        Dim bi As New BitmapImage()
        bi.BeginInit()
        ' Going through PNG is lossless and turns any BitmapSource into a BitmapImage backed by an
        ' in-memory stream.
        bi.StreamSource = New MemoryStream(BitmapSourceToPngBuffer(bitmap))
        bi.EndInit()
        Return bi
    End Function


#End Region

#Region " Manipulation "

    Public Shared Sub SaveBitmapSourceToJpegFile(fileName As String, quality As Integer, bmp As BitmapSource)
        Dim encoder As New JpegBitmapEncoder()
        Dim outputFrame As BitmapFrame = BitmapFrame.Create(bmp)
        encoder.Frames.Add(outputFrame)
        encoder.QualityLevel = quality
        ' File.Create overwrites any existing file of that name.
        Using outputStream As Stream = File.Create(fileName)
            encoder.Save(outputStream)
        End Using
    End Sub

    Public Shared Sub SaveBitmapSourceToPngFile(fileName As String, bmp As BitmapSource)
        Dim encoder As New PngBitmapEncoder()
        Dim outputFrame As BitmapFrame = BitmapFrame.Create(bmp)
        encoder.Frames.Add(outputFrame)
        Using outputStream As Stream = File.Create(fileName)
            encoder.Save(outputStream)
        End Using
    End Sub

    Public Shared Function CreateJpegThumbnailBuffer(bmp As BitmapSource, width As Integer, height As Integer, quality As Integer) As Byte()
        ' If necessary, calculate a new size that approximates the requested
        ' width/height but keeps the correct aspect ratio
        Dim imageAspectRatio As Double = CDbl(bmp.PixelWidth) / bmp.PixelHeight
        Dim boundaryAspectRatio As Double = CDbl(width) / height
        Dim newSize As Size = New Size
        ' For example, a 4000×3000 image (ratio 1.33) in a 200×200 box (ratio 1) takes the else
        ' branch: width 200 and height 3000×200/4000 = 150. A 1000×2000 image (ratio 0.5) takes
        ' the first branch: height 200 and width 100. Images smaller than the box are scaled up.
        If boundaryAspectRatio > imageAspectRatio Then
            newSize.Height = height
            newSize.Width = (bmp.PixelWidth * height) / bmp.PixelHeight
        Else
            newSize.Width = width
            newSize.Height = (bmp.PixelHeight * width) / bmp.PixelWidth
        End If

        ' Perform the conversion to provided width and height
        Dim scale As New ScaleTransform(newSize.Width / bmp.PixelWidth, newSize.Height / bmp.PixelHeight)
        ' Both scale factors come from the same ratio, so the scaled bitmap keeps the source
        ' proportions.
        Dim bmpScaled As New TransformedBitmap(bmp, scale)

        ' Encode the image in memory as a JPEG
        Dim metadata As New BitmapMetadata("jpg")
        Dim encoder As New JpegBitmapEncoder()
        encoder.QualityLevel = quality
        ' An empty JPEG metadata block is attached to the frame, and no properties are set on it.
        encoder.Frames.Add(BitmapFrame.Create(bmpScaled, Nothing, metadata, Nothing))

        ' Return the byte array to the caller
        Using stream As New MemoryStream()
            encoder.Save(stream)
            Return stream.ToArray()
        End Using
    End Function

#End Region

End Class
