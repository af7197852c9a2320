Imports System.IO
Imports Newtonsoft.Json

Public Class ProgramTests

    ''' <summary>
    ''' Starts the built helper with Mono, with its data folder in a folder of the test's own.
    ''' </summary>
    Private Shared Function StartHelper(home As String, Optional args As String = "") As Process
        Dim start As New ProcessStartInfo("mono", """" & GetType(ServiceHubHelper).Assembly.Location & """ " & args) With {.UseShellExecute = False}
        start.EnvironmentVariables("XDG_DATA_HOME") = home
        Return Process.Start(start)
    End Function

    <Fact>
    Public Sub SecondLaunchWithEndEndsTheHelper()
        Dim home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Using helper As Process = StartHelper(home)
            ' Give the first instance time to listen for the next ones.
            Threading.Thread.Sleep(3000)
            Assert.False(helper.HasExited)

            Using second As Process = StartHelper(home, "-end")
                Assert.True(second.WaitForExit(20000))
            End Using
            Assert.True(helper.WaitForExit(20000))
            Assert.Equal(0, helper.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsKeepTheirJsonKeysAndDefaults()
        Dim settings3 = JsonConvert.DeserializeObject(Of Settings3)("{""settings"": {""limitD"": ""30""}}")
        Assert.Equal("30", settings3.SubSettings3.AllowanceA)
        ' A missing key keeps its default.
        Assert.Equal("true", settings3.SubSettings3.TimerLocked)
        Assert.Equal("", settings3.SubSettings3.AllowanceB)

        ' An explicit null gives Nothing, where a missing object stays filled in.
        Dim settings4 = JsonConvert.DeserializeObject(Of Settings4)("{""settings"": null, ""blocks"": {""b1"": {}}}")
        Assert.Null(settings4.Settings)
        Assert.Equal("az", settings4.Additional.BlocksOrder)
        Assert.True(settings4.Blocks.ContainsKey("b1"))
    End Sub

End Class
