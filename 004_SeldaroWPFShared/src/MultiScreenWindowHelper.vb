Imports System
Imports System.Windows
Imports Microsoft.VisualBasic
Imports WpfScreenHelper

''' <summary >
''' The class helps with the default startup positioning of windows, 
''' fixing a shortcoming of wpf that shows error on the primary screen in 
''' multi screen environments, even if the functionality is called 
''' from another screen. 
''' </summary >
''' <remarks >
''' Owner, WindowStartupLocation, Left, Top, Width, Heigth,
''' and the Loaded event need to be visible in the decendants of your window.
''' Most easily done with using the keyword new on the properties.
''' </remarks >
Public Class MultiScreenWindowHelper
   ''' <summary >
   ''' Set the startup position of the provided window, to make it appear
   ''' on the same screen and in the middle of the application attached to it.
   ''' </summary >
   ''' <param name="targetWindow"></param >
   ''' <returns>True if the startup position has been adjusted.</returns>
   ''' <remarks >When the owner is null, the MainWindow of the Application is used.</remarks >
   Public Shared Function SetWindowStartupPositionOnActiveScreen(targetWindow As Object) As Boolean
      ' The window is late-bound, so any missing member or failed cast ends in the Catch and
      ' returns False.
      Try
         If targetWindow Is Nothing Then
            Return False
         End If
         ' Each required property is checked by reflection before it is accessed late-bound.
         If ReferenceEquals(targetWindow.GetType().GetProperty("Owner"), Nothing) Then
            Return False
         End If
         If ReferenceEquals(targetWindow.GetType().GetProperty("WindowStartupLocation"), Nothing) Then
            Return False
         End If
         If ReferenceEquals(targetWindow.GetType().GetProperty("Left"), Nothing) Then
            Return False
         End If
         If ReferenceEquals(targetWindow.GetType().GetProperty("Top"), Nothing) Then
            Return False
         End If
         If ReferenceEquals(targetWindow.GetType().GetProperty("Width"), Nothing) Then
            Return False
         End If
         If ReferenceEquals(targetWindow.GetType().GetProperty("Height"), Nothing) Then
            Return False
         End If

         ' Owner must be a Window or Nothing; any other type throws and returns False.
         Dim ownerWindow As Window = DirectCast(targetWindow.Owner, Window)
         If ownerWindow Is Nothing Then
            ownerWindow = Application.Current.MainWindow
         End If

         ' The target screen is the one under the mouse, not the owner's screen.
         Dim targetScreen As Screen = Screen.FromPoint(MouseHelper.MousePosition)
         ' When the mouse is on the owner's screen, nothing is changed and True is still
         ' returned.
         If targetScreen.DeviceName <> Screen.FromWindow(ownerWindow).DeviceName Then

            ' Kept so the Loaded handler can put the requested location back after manual
            ' centering.
            Dim originalLocation = targetWindow.WindowStartupLocation

            'On some dual monitor systems (maybe all) the window owner and therefore the startup location
            'will show on the main monitor if the startup location is set to CenterOwner (by design).
            'so we change the startup location to CenterScreen for this window if center owner is requested.
            'Since there is no pre-show event available and the Show() call returns the first time after the window is closed we have to overload the Loaded event to set it back.
            If targetWindow.WindowStartupLocation = WindowStartupLocation.CenterOwner OrElse targetWindow.WindowStartupLocation = WindowStartupLocation.CenterScreen Then
               'CenterScreen will almost position correctly but actually positions from the mainscreen working area center, which is different from the current screens center, and better is the center of the screens working area.
               targetWindow.WindowStartupLocation = WindowStartupLocation.Manual
               'We set the position in advance so we don't see the window flash on the mainscreen at startup.
               targetWindow.Left = targetScreen.WpfWorkingArea.Left
               ' Pre-position at the target screen's top-left; the Loaded handler does the real
               ' centering.
               targetWindow.Top = targetScreen.WpfWorkingArea.Top
               Dim loadedInfo = targetWindow.GetType().GetEvent("Loaded")
               ' The location and position changes above remain in effect when False is
               ' returned here.
               If loadedInfo Is Nothing Then
                  Return False
               End If
               ' AddEventHandler needs the exact delegate type: Window.Loaded takes
               ' RoutedEventHandler, other wrappers may declare EventHandler. The handler is
               ' never removed and runs on each Loaded.
               If loadedInfo.EventHandlerType.Name = "RoutedEventHandler" Then
                  loadedInfo.AddEventHandler(targetWindow, New RoutedEventHandler(
                     Sub(sender As Object, e As EventArgs)
                        ' ReSharper disable once RedundantAssignment
                        ' ReSharper disable once AccessToModifiedClosure
                        targetWindow.WindowStartupLocation = WindowStartupLocation.Manual
                        ' Centers on the WPF-unit working area. E.g. Left 1920, Width 1920,
                        ' ActualWidth 800 gives 1920 + 560 = 2480.
                        targetWindow.Left = targetScreen.WpfWorkingArea.Left + (targetScreen.WpfWorkingArea.Width - targetWindow.ActualWidth) / 2
                        targetWindow.Top = targetScreen.WpfWorkingArea.Top + (targetScreen.WpfWorkingArea.Height - targetWindow.ActualHeight) / 2
                        ' Queued on the dispatcher, so the original location is restored only
                        ' after this Loaded handling ends.
                        targetWindow.Dispatcher.BeginInvoke(
                           Sub()
                              targetWindow.WindowStartupLocation = originalLocation
                           End Sub)
                     End Sub))
               Else
                  loadedInfo.AddEventHandler(targetWindow, New EventHandler(
                     Sub(sender As Object, e As EventArgs)
                        targetWindow.WindowStartupLocation = WindowStartupLocation.Manual
                        targetWindow.Left = targetScreen.WpfWorkingArea.Left + (targetScreen.WpfWorkingArea.Width - targetWindow.ActualWidth) / 2
                        targetWindow.Top = targetScreen.WpfWorkingArea.Top + (targetScreen.WpfWorkingArea.Height - targetWindow.ActualHeight) / 2
                        targetWindow.Dispatcher.BeginInvoke(
                           Sub()
                              targetWindow.WindowStartupLocation = originalLocation
                           End Sub)
                     End Sub))
               End If
            Else

               ' Other locations treat Left/Top as offsets into the target working area,
               ' clamped so the right edge stays inside. A NaN size counts as 100. E.g. area
               ' 1920 to 3840, Left 100, Width 400 gives Min(2020, 3440) = 2020.
               targetWindow.Left = Math.Min(targetScreen.WpfWorkingArea.Left + targetWindow.Left, targetScreen.WpfWorkingArea.Right - (If(Not Double.IsNaN(targetWindow.Width), targetWindow.Width, 100)))
               targetWindow.Top = Math.Min(targetScreen.WpfWorkingArea.Top + targetWindow.Top, targetScreen.WpfWorkingArea.Bottom - (If(Not Double.IsNaN(targetWindow.Height), targetWindow.Height, 100)))
            End If

         End If

         Return True
      Catch ex As Exception
         Return False
      End Try
   End Function


End Class
