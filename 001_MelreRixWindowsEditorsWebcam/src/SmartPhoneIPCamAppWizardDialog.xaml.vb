' A WPF wizard dialog where the user picks a smartphone IP camera app for a phone OS, enters the
' app's streaming address and credentials, and gets a NetworkCameraDeviceInfo built from those
' choices. Page Commit handlers drive the flow: the intro page loads the supported app list into
' _appList, the OS page filters it into lstApps, and the selection page refuses to advance without
' a choice. Finished validates the address before setting DialogResult to True. Selecting an app
' renders its store URL as a QR code image, and clicking that image opens the URL.
Imports System.Windows
Imports System.IO
Imports System.Windows.Media.Imaging
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class SmartPhoneIPCamAppWizardDialog
    Inherits Window

    Private _helper As New SmartPhoneIPCamAppHelper()
    ''' <summary>
    ''' Starts empty and is replaced when the intro page commits; the OS page filters whatever it
    ''' holds then.
    ''' </summary>
    Private _appList As New SmartPhoneIPCamAppInfoCollection()

    Friend ReadOnly Property NetworkCameraDeviceInfo As NetworkCameraDeviceInfo
        Get
            Dim selectedApp = DirectCast(lstApps.SelectedItem, SmartPhoneIPCamAppInfo)
            If selectedApp Is Nothing Then
                Return Nothing
            End If

            ' Writes the current address into the shared app object before FullStreamingUrl is
            ' read, so the returned URL always reflects the textbox.
            selectedApp.StreamingAddressBase = txtAppAddress.Text

            Return New NetworkCameraDeviceInfo() With {
                .StreamingURL = selectedApp.FullStreamingUrl,
                .UserID = txtUserID.Text,
                .Password = txtPassword.Password,
                .AudioInputEnabled = selectedApp.IsAudioSupported,
                .EngineType = selectedApp.EngineType
            }
        End Get
    End Property

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Title = SmartPhoneIPCamAppWizardDialog_Resource.WindowTitle
    End Sub

    Private Sub wizPageIntro_Commit(sender As Object, e As AvalonWizard.WizardPageConfirmEventArgs) Handles wizPageIntro.Commit
        _appList = _helper.GenerateSupportedIPCamAppList()
        ' With no iOS apps, the iOS option is disabled and Android forced, so the OS page cannot
        ' produce an empty list.
        Dim iOSAppCount = _appList.Where(Function(a) a.OSType = SmartPhoneIPCamAppInfo.EnumOSType.iOS).Count()
        If iOSAppCount = 0 Then
            rbiOS.IsEnabled = False
            rbAndroid.IsChecked = True
        End If
    End Sub

    Private Sub wizPageOSType_Commit(sender As Object, e As AvalonWizard.WizardPageConfirmEventArgs) Handles wizPageOSType.Commit
        If rbAndroid.IsChecked = True Then
            ' ItemsSource gets the filter query over _appList. If neither button is checked, the
            ' previous list stays.
            lstApps.ItemsSource = _appList.Where(Function(app) app.OSType = SmartPhoneIPCamAppInfo.EnumOSType.Android)
        ElseIf rbiOS.IsChecked = True Then
            lstApps.ItemsSource = _appList.Where(Function(app) app.OSType = SmartPhoneIPCamAppInfo.EnumOSType.iOS)
        End If

        ' Preselecting the first app lets the selection page pass by default and triggers the QR
        ' code for it.
        If lstApps.Items.Count > 0 Then
            lstApps.SelectedIndex = 0
        End If
        lstApps.Focus()
    End Sub

    Private Sub wizPageSelectApp_Commit(sender As Object, e As AvalonWizard.WizardPageConfirmEventArgs) Handles wizPageSelectApp.Commit
        If lstApps.SelectedItem Is Nothing Then
            MessageBox.Show(SmartPhoneIPCamAppWizardDialog_Resource.Msg_SelectApp)
            ' Cancelling the commit keeps the wizard on the selection page.
            e.Cancel = True
        End If
    End Sub

    Private Sub MainWizard_Cancelled(sender As Object, e As RoutedEventArgs) Handles MainWizard.Cancelled
        DialogResult = False
    End Sub

    Private Sub MainWizard_CurrentPageChanged(sender As Object, e As AvalonWizard.CurrentPageChangedEventArgs) Handles MainWizard.CurrentPageChanged
        If e.NewPage Is wizPageInputAddress Then
            ' Focus is deferred through the dispatcher so it runs after the page switch, when the
            ' new page's controls can take it.
            Dispatcher.BeginInvoke(
                Sub()
                    txtAppAddress.Focus()
                End Sub)
        ElseIf e.NewPage Is wizPageSelectApp Then
            Dispatcher.BeginInvoke(
                    Sub()
                        lstApps.Focus()
                    End Sub)
        End If
    End Sub

    Private Sub MainWizard_Finished(sender As Object, e As RoutedEventArgs) Handles MainWizard.Finished
        ' On an invalid address the dialog stays open, so the user can correct it.
        If CheckUIForIPAddress() Then
            DialogResult = True
        End If
    End Sub

    Private Function CheckUIForIPAddress() As Boolean
        If String.IsNullOrWhiteSpace(txtAppAddress.Text) Then
            MessageBox.Show(SmartPhoneIPCamAppWizardDialog_Resource.Msg_EnterIPCamAppAddress)
            txtAppAddress.Focus()
            Return False
        Else
            Dim targetUri As String = txtAppAddress.Text
            If (targetUri.StartsWith("http://") OrElse targetUri.StartsWith("https://")) AndAlso Uri.IsWellFormedUriString(targetUri, UriKind.Absolute) Then
                Return True
            Else
                MessageBox.Show(StringLocalizationResource.MSG_InvalidUrl, StringLocalizationResource.TEXT_Notice)
                txtAppAddress.Focus()
                Return False
            End If
        End If
    End Function

    Private Function CreateQRCodeImage(ByRef outputStream As Stream, code As String, margin As Integer, moduleSize As Integer) As Boolean
        Dim config = New J4L.QRCode.QRCode() With {
            .QRCodeMargin = margin,
            .AutoConfigurate = True,
            .Size = Nothing,
            .Code = code,
            .ModuleSize = moduleSize
        }

        ' Returns whatever save reports. The image is written into the caller's stream as JPEG.
        Return config.save(outputStream, Drawing.Imaging.ImageFormat.Jpeg, True)
    End Function

    Private Sub SetAppStoreQRCodeImage()
        If lstApps.SelectedItem IsNot Nothing Then
            Dim buffer As New MemoryStream()
            ' The QR image uses a margin of 10 and a module size of 5.
            If CreateQRCodeImage(buffer, DirectCast(lstApps.SelectedItem, SmartPhoneIPCamAppInfo).AppStoreUrl, 10, 5) Then
                ' The stream must be rewound after writing, or the bitmap would read from its end.
                buffer.Position = 0

                Dim bi As New BitmapImage()
                With bi
                    ' The buffer is not disposed here, because the bitmap takes it as its source.
                    .BeginInit()
                    .StreamSource = buffer
                    .EndInit()
                End With
                imgQRCode.Source = bi
            End If
        End If
    End Sub

    Private Sub lstApps_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles lstApps.SelectionChanged
        ' The selection becomes empty when ItemsSource is replaced. In that case the previous QR
        ' image is left as it is.
        If lstApps.SelectedItem IsNot Nothing Then
            SetAppStoreQRCodeImage()
        End If
    End Sub

    Private Sub imgQRCode_PreviewMouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs) Handles imgQRCode.PreviewMouseLeftButtonUp
        If lstApps.SelectedItem IsNot Nothing Then
            Try
                ' The store URL is handed to the shell to open. Any failure is shown as a message
                ' instead of escaping the handler.
                Process.Start(New ProcessStartInfo(DirectCast(lstApps.SelectedItem, SmartPhoneIPCamAppInfo).AppStoreUrl))
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub
End Class
