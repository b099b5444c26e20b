' Stand-in for the J4L QR-code library, which no registry here serves: only what
' SmartPhoneIPCamAppWizardDialog.CreateQRCodeImage calls. The encoding is handed on to QRCoder.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO

Namespace J4L.QRCode

    Public Class QRCode

        ''' <summary>White border around the symbol, in pixels.</summary>
        Public Property QRCodeMargin As Integer

        ''' <summary>True picks the smallest symbol version that holds Code; False uses Size.</summary>
        Public Property AutoConfigurate As Boolean = True

        ''' <summary>Symbol version (1 to 40) used when AutoConfigurate is False.</summary>
        Public Property Size As Integer

        Public Property Code As String = ""

        ''' <summary>Width of one module, in pixels.</summary>
        Public Property ModuleSize As Integer = 1

        ''' <summary>
        ''' Writes the symbol to stream as an image in format; flush flushes the stream afterwards.
        ''' Returns False when Code can't be encoded or the image can't be written.
        ''' </summary>
        Public Function save(stream As Stream, format As ImageFormat, flush As Boolean) As Boolean
            Try
                Dim version As Integer = If(AutoConfigurate, -1, Size)
                Using generator As New Global.QRCoder.QRCodeGenerator(),
                      data = generator.CreateQrCode(Code, Global.QRCoder.QRCodeGenerator.ECCLevel.M, False, False, Global.QRCoder.QRCodeGenerator.EciMode.Default, version),
                      symbol = New Global.QRCoder.QRCode(data).GetGraphic(Math.Max(1, ModuleSize), Color.Black, Color.White, False),
                      image As New Bitmap(symbol.Width + 2 * QRCodeMargin, symbol.Height + 2 * QRCodeMargin),
                      canvas = Graphics.FromImage(image)
                    canvas.Clear(Color.White)
                    canvas.DrawImage(symbol, QRCodeMargin, QRCodeMargin, symbol.Width, symbol.Height)
                    image.Save(stream, format)
                End Using
                If flush Then stream.Flush()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class

End Namespace
