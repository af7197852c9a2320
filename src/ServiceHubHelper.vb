Imports System.IO
Imports System.IO.Pipes

Public Class ServiceHubHelper

    ''' <summary>
    ''' The name of the service's pipe, which the service opens on this machine.
    ''' </summary>
    Friend Const ServicePipeName As String = "ServiceHubHelperPipe"

    Public Sub New()
        InitializeComponent()
        NotifyIcon1.Icon = Me.Icon
    End Sub

    ''' <summary>
    ''' A file in the helper's own data folder, under the user's LocalApplicationData folder.
    ''' </summary>
    Private Shared Function DataFile(name As String) As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ServiceHubHelper", name)
    End Function

    ''' <summary>
    ''' The helper runs in the background: the first time the form would show, only its handle is
    ''' made, so that the form stays hidden until ShowBrowserExtInstall shows it.
    ''' </summary>
    Protected Overrides Sub SetVisibleCore(value As Boolean)
        If Not IsHandleCreated Then
            CreateHandle()
            value = False
        End If
        MyBase.SetVisibleCore(value)
    End Sub

    ''' <summary>
    ''' Closing the window only hides it; the tray icon is hidden by EndGracefully alone, which
    ''' lets the form, and so the helper, close.
    ''' </summary>
    Private Sub ServiceHubHelper_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing AndAlso NotifyIcon1.Visible Then
            e.Cancel = True
            Hide()
        End If
    End Sub

    Public Sub EndGracefully()
        NotifyIcon1.Visible = False
        Close()
    End Sub

    ''' <summary>
    ''' Tells the service which user this helper runs for, as one line on the service's pipe.
    ''' </summary>
    Public Sub PipeServiceUserData()
        Using pipe As New NamedPipeClientStream(".", ServicePipeName, PipeDirection.Out)
            pipe.Connect(5000)
            Using writer As New StreamWriter(pipe)
                writer.WriteLine(Environment.UserName)
            End Using
        End Using
    End Sub

    Public Sub DeleteStats()
        Dim statsFile As String = DataFile("stats.txt")
        If File.Exists(statsFile) Then
            File.Delete(statsFile)
        End If
    End Sub

    ''' <summary>
    ''' Adds a line with the local date and time (ISO 8601), a tab and the app name.
    ''' </summary>
    Public Sub CollectBlockedStats(appName As String)
        AppendLine(DataFile("stats.txt"), DateTime.Now.ToString("s") & vbTab & appName)
    End Sub

    Public Sub NotifyAppBlocked(appName As String, blockType As Integer, rule As String, blockId As String)
        Notify(appName & " is blocked", "Rule: " & rule & vbCrLf & "Block " & blockId & ", block type " & blockType)
    End Sub

    Public Sub NotifyBrowserUnsupported(browser As String)
        Notify("Browser blocked", browser & " is not supported and was blocked.")
    End Sub

    Public Sub NotifyBrowserExtRemoved(browser As String)
        Notify("Extension removed", "The extension was removed from " & browser & ".")
    End Sub

    Public Sub NotifyBrowserExtInstalled(browser As String)
        Notify("Extension installed", "The extension is installed in " & browser & ".")
    End Sub

    Public Sub ShowBrowserExtInstall()
        Show()
        Activate()
    End Sub

    Public Sub NotifyBrowserExtInstall(browser As String)
        Notify("Install the extension", "Please install the extension in " & browser & ".")
    End Sub

    Public Sub NotifyTimeSettingsBlocked()
        Notify("Time settings blocked", "Changing the time settings is blocked.")
    End Sub

    Public Sub NotifyUserSettingsBlocked()
        Notify("User settings blocked", "Changing the user settings is blocked.")
    End Sub

    Public Sub NotifyTaskManagerBlocked()
        Notify("Task manager blocked", "Opening the task manager is blocked.")
    End Sub

    Public Sub WriteError(ex As Exception)
        AppendLine(DataFile("errors.log"), DateTime.Now.ToString() & " " & ex.ToString())
    End Sub

    Private Sub Notify(title As String, text As String)
        NotifyIcon1.BalloonTipTitle = title
        NotifyIcon1.BalloonTipText = text
        NotifyIcon1.ShowBalloonTip(5000)
    End Sub

    Private Shared Sub AppendLine(file As String, line As String)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.AppendAllText(file, line & Environment.NewLine)
    End Sub

End Class
