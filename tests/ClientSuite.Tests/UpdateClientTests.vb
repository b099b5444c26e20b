Imports Xunit

''' <summary>
''' Verifies that the update event-argument types keep the exact objects assigned to them.
''' </summary>
Public Class UpdateClientTests

    <Fact>
    Public Sub EventArgsCarryTheirDataAndSettingsResolve()
        Dim item As New wizAppUpdateClient.AppUpdateItem()
        Dim update As New wizAppUpdateClient.UpdateEventArgs With {.UpdateInfo = item}
        Dim failure As New InvalidOperationException("down")
        Dim errorArgs As New wizAppUpdateClient.ErrorEventArgs With {.Error = failure}

        Assert.Same(item, update.UpdateInfo)
        Assert.Same(failure, errorArgs.Error)
        ' Assert.Same requires reference identity, so each settings accessor must return its
        ' shared Default instance, not a fresh copy.
        Assert.Same(wizAppUpdateClient.My.MySettings.Default, wizAppUpdateClient.My.Settings)
        Assert.Same(wizAppUpdateClientUI.MySettings.Default, wizAppUpdateClientUI.My.Settings)
    End Sub

End Class
