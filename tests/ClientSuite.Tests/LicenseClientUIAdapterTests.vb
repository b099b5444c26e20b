Imports System.Globalization
Imports System.Threading
Imports MelreRix.Windows.License.Client.UIAdapters.Base
Imports Xunit

Public Class LicenseClientUIAdapterTests

    ''' <summary>
    ''' Switches the UI culture only for the call to GetLocalizedServerName, then restores it.
    ''' </summary>
    Private Shared Function NameUnder(uiCulture As String, server As ServerInfo) As String
        Dim saved = Thread.CurrentThread.CurrentUICulture
        Try
            Thread.CurrentThread.CurrentUICulture = New CultureInfo(uiCulture)
            Return server.GetLocalizedServerName()
        Finally
            Thread.CurrentThread.CurrentUICulture = saved
        End Try
    End Function

    <Fact>
    Public Sub ServerNameFollowsUICulture()
        Dim server As New ServerInfo With {.Name = "서울", .Name_En = "Seoul"}
        ' Under Korean, Name is used; under Japanese, Name_En is used; once Name_En is empty, even
        ' English falls back to Name.
        Assert.Equal("서울", NameUnder("ko-KR", server))
        Assert.Equal("Seoul", NameUnder("ja-JP", server))
        server.Name_En = ""
        Assert.Equal("서울", NameUnder("en-US", server))
    End Sub

    <Fact>
    Public Sub ServerNameWithoutDefaultCultureUsesEnglishOnlyForEnglish()
        ' With a blank DefaultCultureName, Name_En is chosen only for English cultures such as
        ' en-GB.
        Dim server As New ServerInfo With {.DefaultCultureName = " ", .Name = "서울", .Name_En = "Seoul"}
        Assert.Equal("Seoul", NameUnder("en-GB", server))
        Assert.Equal("서울", NameUnder("ja-JP", server))
    End Sub

    <Fact>
    Public Sub ProcessChecksSeeOnlyRunningProcesses()
        Dim own As String = Process.GetCurrentProcess().ProcessName
        ' The test's own process must be found with either flag value, and a random GUID-based
        ' name never.
        Assert.True(Support.IsProcessRunning(own, True))
        Assert.True(Support.IsProcessRunning(own, False))
        Assert.False(Support.IsProcessRunning("NoSuchProcess" & Guid.NewGuid().ToString("N"), False))
        ' Expects the test host not to be detected as a desktop virtualization environment.
        Assert.False(Support.IsDesktopVirtualizationEnvironment())
    End Sub

End Class
