''' <summary>
''' Event argument types carrying an update item or an exception to handlers.
''' </summary>
Public Class UpdateEventArgs
    Inherits EventArgs

    Public UpdateInfo As AppUpdateItem
End Class

Public Class ErrorEventArgs
    Inherits EventArgs

    Public [Error] As System.Exception
End Class
