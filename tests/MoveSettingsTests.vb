Imports System.IO
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Every path of the form ends its process with End, so these tests start the built
''' MoveSettings.exe with mono on the Xvfb display and press its keys with xdotool. Keys go to
''' whichever window has the focus, so the tests stay in this one class and run one after another.
''' </summary>
Public Class MoveSettingsTests
    Implements IDisposable

    Private Const UserKey As String = "HKEY_CURRENT_USER\SOFTWARE\garnevo\Webmedia"
    Private Const MachineKey As String = "HKEY_LOCAL_MACHINE\SOFTWARE\garnevo\Webmedia"
    Private ReadOnly PressMoveSettings() As String = {
        "search --sync --onlyvisible --name ^MoveSettings$ key alt+m",
        "search --sync --onlyvisible --name ^OK$ search --onlyvisible --name ^MoveSettings$ key Return"}

    Public Sub New()
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", MachineStore)
        ' Closing each key writes it out, for the child process to read.
        Using general As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\garnevo\Webmedia\General")
            general.SetValue("Language", "english")
            general.SetValue("Volume", 7, RegistryValueKind.DWord)
        End Using
        Using paths As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\garnevo\Webmedia\Paths")
            paths.SetValue("Media", "/srv/media")
        End Using
        Using root As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\garnevo\Webmedia")
            root.SetValue("Version", "1.2")
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\garnevo\Webmedia", False)
    End Sub

    ''' <summary>
    ''' Starts MoveSettings.exe with this LocalMachine store, runs each xdotool command and waits
    ''' for the program to end.
    ''' </summary>
    Private Shared Sub RunMoveSettings(ByVal machineStorePath As String, ByVal xdotoolCommands() As String)
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MoveSettings.exe") & """")
        info.UseShellExecute = False
        info.EnvironmentVariables("MONO_REGISTRY_PATH") = machineStorePath
        Using program As Process = Process.Start(info)
            For Each command As String In xdotoolCommands
                Using xdotool As Process = Process.Start("xdotool", command)
                    If Not xdotool.WaitForExit(20000) Then xdotool.Kill()
                End Using
            Next
            Dim ended As Boolean = program.WaitForExit(20000)
            If Not ended Then program.Kill()
            Assert.True(ended, "MoveSettings did not end.")
        End Using
    End Sub

    Private Shared Sub AssertUserKeyKept()
        Assert.Equal("english", Registry.GetValue(UserKey & "\General", "Language", Nothing))
        Assert.Equal(7, Registry.GetValue(UserKey & "\General", "Volume", Nothing))
        Assert.Equal("/srv/media", Registry.GetValue(UserKey & "\Paths", "Media", Nothing))
        Assert.Equal("1.2", Registry.GetValue(UserKey, "Version", Nothing))
    End Sub

    <Fact>
    Public Sub MoveSettingsCopiesSubkeyValuesAsStringsAndDeletesTheUserKey()
        RunMoveSettings(MachineStore, PressMoveSettings)

        Assert.Equal("english", Registry.GetValue(MachineKey & "\General", "Language", Nothing))
        Assert.Equal("7", Registry.GetValue(MachineKey & "\General", "Volume", Nothing))
        Assert.Equal("/srv/media", Registry.GetValue(MachineKey & "\Paths", "Media", Nothing))
        Assert.Null(Registry.GetValue(MachineKey, "Version", Nothing))
        Assert.Null(Registry.CurrentUser.OpenSubKey("SOFTWARE\garnevo\Webmedia"))
    End Sub

    <Fact>
    Public Sub MoveSettingsKeepsTheUserKeyWhenTheMachineStoreCannotBeWritten()
        Dim ordinaryFile As String = Path.GetTempFileName()
        RunMoveSettings(Path.Combine(ordinaryFile, "registry"), PressMoveSettings)
        File.Delete(ordinaryFile)

        AssertUserKeyKept()
    End Sub

    <Fact>
    Public Sub CancelEndsTheProgramAndLeavesTheUserKey()
        RunMoveSettings(MachineStore, {"search --sync --onlyvisible --name ^MoveSettings$ key Escape"})

        AssertUserKeyKept()
    End Sub
End Class
