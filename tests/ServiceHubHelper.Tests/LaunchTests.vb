' These tests feed command lines to the helper's StartupNextInstance handler as a second launch
' would, then check the main form's balloon text, visibility and the files in the data folder. The
' constructor points the data folder at a random temporary folder and resets the main form, so no
' test sees another's files or window state. Each test checks its results right after the
' synchronous Launch calls.
Imports System.Collections.ObjectModel
Imports System.IO
Imports System.IO.Pipes
Imports Microsoft.VisualBasic.ApplicationServices
Imports Helper = ServiceHub.Helper

''' <summary>
''' Second launches, handed to the helper's own StartupNextInstance handler as the application
''' framework hands them, with the helper's data folder in a folder of each test's own.
''' </summary>
Public Class LaunchTests

    ''' <summary>
    ''' Subclassing the application class gives access to the protected OnStartupNextInstance, which
    ''' the application framework normally calls.
    ''' </summary>
    Private Class RunningHelper
        Inherits Helper.My.MyApplication

        Public Sub Launch(ParamArray args As String())
            ' False asks that the helper not be brought to the foreground.
            OnStartupNextInstance(New StartupNextInstanceEventArgs(New ReadOnlyCollection(Of String)(args), False))
        End Sub
    End Class

    Private ReadOnly helperApp As New RunningHelper()
    Private ReadOnly dataFolder As String

    Public Sub New()
        Dim home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ' The tests rely on LocalApplicationData following XDG_DATA_HOME, so DataFile lands under
        ' this folder.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", home)
        dataFolder = Path.Combine(home, "ServiceHubHelper")
        ' A new main form, made visible as Application.Run makes it at the start.
        Helper.My.MyProject.Forms.ServiceHubHelper = Nothing
        ' SetVisibleCore only creates the handle on this first show and keeps the form hidden.
        MainForm.Visible = True
    End Sub

    Private ReadOnly Property MainForm As Helper.ServiceHubHelper
        Get
            Return Helper.My.MyProject.Forms.ServiceHubHelper
        End Get
    End Property

    Private Function ReadData(name As String) As String
        Return File.ReadAllText(Path.Combine(dataFolder, name))
    End Function

    <Fact>
    Public Sub BadFlagIsLoggedWithTheTime()
        helperApp.Launch("-notify-browser-ext-removed")

        Dim log As String = ReadData("errors.log")
        ' WriteError writes the time, a space, then the exception, so the text before this marker
        ' must be the time; Parse fails the test if it isn't.
        Dim at As Integer = log.IndexOf(" System.IndexOutOfRangeException")
        Assert.True(at > 0)
        DateTime.Parse(log.Substring(0, at))
    End Sub

    <Fact>
    Public Sub AppBlockedNotificationNamesWhatTheFlagGave()
        ' The assertions expect '?' in a value to arrive as a space and '/' as a backslash.
        helperApp.Launch("-notify-app-blocked=My?Game", "-and-block-type=2", "-and-rule=C:/Games/game.exe", "-and-blockId=17")

        Assert.Contains("My Game", MainForm.NotifyIcon1.BalloonTipTitle)
        Assert.Contains("C:\Games\game.exe", MainForm.NotifyIcon1.BalloonTipText)
        Assert.Contains("17", MainForm.NotifyIcon1.BalloonTipText)
        Assert.Contains("block type 2", MainForm.NotifyIcon1.BalloonTipText)
    End Sub

    <Fact>
    Public Sub ExtensionInstallWindowHidesWhenClosed()
        Assert.False(MainForm.Visible)
        helperApp.Launch("-notify-browser-ext-install=Fire?fox")
        Assert.True(MainForm.Visible)
        Assert.Contains("Fire fox", MainForm.NotifyIcon1.BalloonTipText)

        ' Close reports UserClosing, so FormClosing cancels and only hides the form while the tray
        ' icon is visible.
        MainForm.Close()

        Assert.False(MainForm.Visible)
        ' The application framework ends the helper once the main form's window is gone.
        Assert.True(MainForm.IsHandleCreated)
    End Sub

    <Fact>
    Public Sub BlockedAppsAreCollectedInOrderUnlessTheBlockTypeIsBad()
        helperApp.Launch("-notify-app-blocked=My?Game", "-and-block-type=2", "-and-rule=C:/a.exe", "-and-blockId=1")
        ' A launch with only the app name is still collected.
        helperApp.Launch("-notify-app-blocked=Mail")
        ' A non-numeric block type is expected to leave no line, so only two are counted.
        helperApp.Launch("-notify-app-blocked=X", "-and-block-type=abc")

        Dim lines As String() = File.ReadAllLines(Path.Combine(dataFolder, "stats.txt"))
        Assert.Equal(2, lines.Length)
        Assert.Matches("^\d{4}-\d\d-\d\dT\d\d:\d\d:\d\d" & vbTab & "My Game$", lines(0))
        Assert.EndsWith(vbTab & "Mail", lines(1))
    End Sub

    <Fact>
    Public Sub DeleteStatsRemovesTheFileAndIsQuietWithoutOne()
        helperApp.Launch("-notify-app-blocked=Mail")
        helperApp.Launch("-delete-stats")
        Assert.False(File.Exists(Path.Combine(dataFolder, "stats.txt")))

        helperApp.Launch("-delete-stats")
        ' DeleteStats checks File.Exists first, so a second delete logs no error.
        Assert.False(File.Exists(Path.Combine(dataFolder, "errors.log")))
    End Sub

    <Fact>
    Public Sub FirstRunPipesTheUserNameToTheService()
        Using service As New NamedPipeServerStream(Helper.ServiceHubHelper.ServicePipeName, PipeDirection.In)
            ' Launch blocks in Connect until the server accepts, so the read must run on another
            ' thread.
            Dim received = Task.Run(Function()
                                        service.WaitForConnection()
                                        Return New StreamReader(service).ReadLine()
                                    End Function)

            helperApp.Launch("-first-run")

            Assert.Equal(Environment.UserName, received.Result)
        End Using
    End Sub

    <Fact>
    Public Sub FirstRunWithNoServiceLogsTheFailure()
        ' With no server listening, Connect gives up after 5000 ms and WriteError logs the
        ' TimeoutException.
        helperApp.Launch("-first-run")

        Assert.Contains("TimeoutException", ReadData("errors.log"))
    End Sub

End Class
