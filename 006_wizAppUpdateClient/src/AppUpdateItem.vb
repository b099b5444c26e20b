''' <summary>
''' The update carried by UpdateEventArgs.UpdateInfo.
''' </summary>
Public Class AppUpdateItem
End Class
