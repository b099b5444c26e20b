''' <summary>
''' Defines the contract a UI layer implements for an online license client: choosing a server from
''' a list, collecting a user ID and password, showing, updating and hiding a waiting indicator, and
''' confirming registration of a new device. Alongside it are the plain data holders passed in and
''' out of those calls. Server names resolve against the current UI culture by walking up its parent
''' chain. A shared helper reports whether either of two named processes is running, and a
''' synchronized settings instance is exposed through a shared Default property.
''' </summary>
Public Interface IMelreRixOnlineLicenseClientUIAdapter

    ReadOnly Property AutoLoginEnabled As Boolean


    ''' <summary>
    ''' 서버 선택 UI를 표시하고 선택된 서버의 ID를 반환합니다.
    ''' </summary>
    ''' <param name="windowTitle">창 제목</param>
    ''' <param name="servers">불러온 서버 목록</param>
    ''' <returns>선택된 서버. 만약 취소되면 Nothing이 리턴됩니다.</returns>
    Function ShowLicenseServerSelectionUI(windowTitle As String, servers As List(Of ServerInfo)) As ServerInfo

    ''' <summary>
    ''' 계정 로그인 UI를 표시하고 UserID와 Password를 리턴합니다.
    ''' </summary>
    ''' <param name="windowTitle">창 제목</param>
    ''' <param name="currentAccount">기본값으로 출력할 아이디와 암호. 둘 중에 하나라도 빈값이면 자동로그인을 실행시키지 않습니다.</param>
    ''' <param name="autoLoginEnabled">이 값이 true이면 자동로그인이 실행되는 모드입니다. 만약 계정정보가 없으면 UI를 표시하지 않습니다.</param>
    ''' <returns>입력된 UserID와 Password 리턴.</returns>
    Function ShowLoginUI(windowTitle As String, ByVal currentAccount As UserAccountInfo, autoLoginEnabled As Boolean) As UserAccountInfo

    Sub ShowWaitingUI()
    Sub HideWaitingUI()
    Sub ChangeWaitingUIText(value As String)

    ''' <summary>
    ''' The returned object carries the device name the user chose and, in Result, whether a retry
    ''' is possible.
    ''' </summary>
    Function ShowNewDeviceRegistrationConfirmUI(ByVal deviceRegistrationInfo As DeviceRegistrationInfo) As DeviceRegistrationUserActionInfo

End Interface

''' <summary>
''' As a structure it is copied by value, and a default instance has both fields Nothing rather than
''' empty strings.
''' </summary>
Public Structure UserAccountInfo

    Public UserID As String
    Public Password As String

End Structure

Public Class ServerInfo
    ''' <summary>
    ''' Each new instance gets a fresh GUID string, so default-constructed servers have distinct IDs
    ''' unless ID is overwritten.
    ''' </summary>
    Public ID As String = Guid.NewGuid.ToString
    Public DefaultCultureName As String = "ko"
    ''' <summary>
    ''' DefaultCultureName와 같은 Culture의 서버 이름
    ''' </summary>
    Public Name As String = ""
    ''' <summary>
    ''' DefaultCultureName가 ko일 경우, ko이외의 나라에 대한 서버 이름
    ''' </summary>
    Public Name_En As String = ""
    Public Description As String = ""
    Public ResourceFolder As String = ""

    ''' <summary>
    ''' A UI culture whose base matches DefaultCultureName gets Name; any other culture gets Name_En
    ''' if it is non-empty, else Name. With a blank DefaultCultureName, Name_En is used only when
    ''' the base culture is en. Example: with "ko", ko-KR resolves to ko and returns Name, while
    ''' en-US resolves to en and returns Name_En when it is set.
    ''' </summary>
    Public Function GetLocalizedServerName() As String

        If DefaultCultureName.Trim = "" Then
            If GetUICultureBaseName(System.Threading.Thread.CurrentThread.CurrentUICulture).ToLower = "en" Then
                If Name_En <> "" Then
                    Return Name_En
                Else
                    Return Name
                End If
            Else
                Return Name
            End If
        Else
            If GetUICultureBaseName(System.Threading.Thread.CurrentThread.CurrentUICulture).ToLower = DefaultCultureName.ToLower Then
                Return Name
            ElseIf Name_En <> "" Then
                Return Name_En
            Else
                Return Name
            End If
        End If


    End Function

    ''' <summary>
    ''' Recurses through Parent until the next parent is the invariant culture, whose name is empty.
    ''' So ko-KR yields ko, a neutral culture returns its own name, and the invariant culture yields
    ''' an empty string.
    ''' </summary>
    Private Shared Function GetUICultureBaseName(ByVal cul As System.Globalization.CultureInfo) As String
        If cul.Parent Is Nothing OrElse cul.Parent.Name = "" Then
            Return cul.Name
        Else
            Return GetUICultureBaseName(cul.Parent)
        End If
    End Function

End Class

Public Class DeviceRegistrationUserActionInfo
    Public DeviceName As String = ""
    ''' <summary>
    ''' True----재시도 가능
    ''' False----재시도 불가능
    ''' </summary>
    Public Result As Boolean = False
End Class

Public Class DeviceRegistrationInfo
    Public UserID As String = ""
    Public MaxDeviceCount As Integer = 1
    Public RegisteredDeviceCount As Integer = 0
End Class

Public Class Support

    Public Shared Function IsDesktopVirtualizationEnvironment() As Boolean
        ' The check runs across all sessions, and OrElse skips the second lookup once the first
        ' name is found.
        If IsProcessRunning("CpDaemon", False) OrElse IsProcessRunning("CpDeploy", False) Then
            Return True
        End If
        Return False
    End Function

    Public Shared Function IsProcessRunning(processName As String, IsCurrentSessionOnly As Boolean) As Boolean
        Dim processes() As Process
        Dim currentProcess As Process = Process.GetCurrentProcess()
        Dim sessionId As Integer = currentProcess.SessionId
        ' GetProcessesByName returns an empty array when nothing matches, so the count checks
        ' below yield False.
        processes = Process.GetProcessesByName(processName)
        If Not IsCurrentSessionOnly Then
            If processes IsNot Nothing AndAlso processes.Count > 0 Then
                Return True
            End If
            Return False
        End If
        ' The query is deferred, so the filtering against the current SessionId happens when Count
        ' enumerates it.
        Dim sessionProcesses As IEnumerable(Of Process) = From p In processes Where p.SessionId = sessionId Select p
        If sessionProcesses IsNot Nothing AndAlso sessionProcesses.Count > 0 Then
            Return True
        End If
        Return False
    End Function

End Class

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' Synchronized wraps the single instance so access to settings is thread-safe; Default
        ''' hands out this shared wrapper.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
    End Class

End Namespace
