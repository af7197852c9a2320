' These classes give the shape of a JSON settings document read and written through
' Newtonsoft.Json. Settings4 is the root: a dictionary of blocks under "blocks", a SubSettings4
' under "settings" and an Additional4 under "additional". Every scalar is kept as a string, so
' flags are the text "true" or "false" and counts are digits in text, and readers must parse them.
' An initializer gives the value a property keeps when its key is missing from the JSON.
' WindowTitleInfo stands apart, pairing a running Process with a caption.
Imports Newtonsoft.Json

''' <summary>
''' Each JsonProperty name fixes the JSON key, so renaming a property leaves the file format alone,
''' while editing the attribute text stops old files from loading into it. An empty default means no
''' value was supplied; the properties with "true" or "false" defaults still get a definite setting
''' from a file that lacks their keys.
''' </summary>
Public Class SubSettings4
    <JsonProperty("show24hour")> Public Property Show24Hour As String = ""
	<JsonProperty("weekStart")> Public Property WeekStart As String = ""
	<JsonProperty("theme")> Public Property Theme As String = ""
	<JsonProperty("closeToTray")> Public Property CloseToTray As String = ""
	<JsonProperty("openStartup")> Public Property OpenStartup As String = ""
	<JsonProperty("showExtensionWarning")> Public Property ShowExtensionWarning As String = ""
    <JsonProperty("blockAllowance")> Public Property BlockAllowance As String = "false"
	<JsonProperty("showNoLockSet")> Public Property ShowNoLockSet As String = "true"
    <JsonProperty("showNoSchedule")> Public Property ShowNoSchedule As String = "true"
    <JsonProperty("showAutostart")> Public Property ShowAutostart As String = "false"
    <JsonProperty("showEditBreakSchedule")> Public Property ShowEditBreakSchedule As String = "true"
    <JsonProperty("openStartupTray")> Public Property OpenStartupTray As String = "true"

    <JsonProperty("notifyDone")> Public Property NotifyDone As String = ""
	<JsonProperty("notifyStart")> Public Property NotifyStart As String = ""
	<JsonProperty("notifyEnd")> Public Property NotifyEnd As String = ""
	<JsonProperty("notifyBreak")> Public Property NotifyBreak As String = ""
	<JsonProperty("notifyAllowance")> Public Property NotifyAllowance As String = ""
	<JsonProperty("notifyBlock")> Public Property NotifyBlock As String = ""
	<JsonProperty("notifyWarning")> Public Property NotifyWarning As String = ""
	<JsonProperty("notifyWarningPeriod")> Public Property NotifyWarningPeriod As String = ""
	<JsonProperty("notifyWarningAllowance")> Public Property NotifyWarningAllowance As String = ""
	<JsonProperty("notifyAllowancePeriod")> Public Property NotifyAllowancePeriod As String = ""
    <JsonProperty("notifyIntense")> Public Property NotifyIntense As String = "false"
    <JsonProperty("notifyDoneRange")> Public Property NotifyDoneRange As String = "true"
    <JsonProperty("notifyDoneDelay")> Public Property NotifyDoneDelay As String = "true"
    <JsonProperty("notifyDelayStart")> Public Property NotifyDelayStart As String = "true"
	<JsonProperty("notifyBreakEnd")> Public Property NotifyBreakEnd As String = "true"
	<JsonProperty("notifyAutostart")> Public Property NotifyAutostart As String = "true"
	<JsonProperty("notifyWarningAutostart")> Public Property NotifyWarningAutostart As String = "true"
	''' <summary>
	''' Unlike the flags around it, this default is a count held as text. The other period
	''' properties default to an empty string, which Integer.Parse rejects, so callers must handle
	''' both forms.
	''' </summary>
	<JsonProperty("notifyWarningAutostartPeriod")> Public Property NotifyWarningAutostartPeriod As String = "2"

	<JsonProperty("blockMode")> Public Property BlockMode As String = ""
	<JsonProperty("frozenTurkeyMode")> Public Property FrozenTurkeyMode As String = ""
	<JsonProperty("blockCharity")> Public Property BlockCharity As String = ""
	<JsonProperty("blockSplit")> Public Property BlockSplit As String = "false"
	<JsonProperty("blockUnsupported")> Public Property BlockUnsupported As String = ""
	<JsonProperty("blockInstaller")> Public Property BlockInstaller As String = ""
	<JsonProperty("blockTaskManager")> Public Property BlockTaskManager As String = ""
	<JsonProperty("blockTaskManagerChrome")> Public Property BlockTaskManagerChrome As String = ""
    <JsonProperty("blockTimeChange")> Public Property BlockTimeChange As String = ""
    <JsonProperty("blockUserChange")> Public Property BlockUserChange As String = "false"
    <JsonProperty("blockEmbedded")> Public Property BlockEmbedded As String = ""
	<JsonProperty("blockInactive")> Public Property BlockInactive As String = ""
	<JsonProperty("forceAllowFile")> Public Property ForceAllowFile As String = ""
	<JsonProperty("extensionGracePeriod")> Public Property ExtensionGracePeriod As String = ""
	<JsonProperty("password")> Public Property Password As String = ""
	<JsonProperty("passwordStrict")> Public Property PasswordStrict As String = ""

	<JsonProperty("statsEnabled")> Public Property StatsEnabled As String = ""
	<JsonProperty("statsEnabledIncognito")> Public Property StatsEnabledIncognito As String = ""
	<JsonProperty("statsStrict")> Public Property StatsStrict As String = ""
End Class

Public Class Additional4
    <JsonProperty("paused")> Public Property Paused As String = ""
	<JsonProperty("proStatus")> Public Property ProStatus As String = ""
    <JsonProperty("trialEnd")> Public Property TrialEnd As String = ""
    <JsonProperty("updateAvailable")> Public Property UpdateAvailable As String = ""
    <JsonProperty("browserList")> Public Property BrowserList As String = ""
    <JsonProperty("forceExtensionInstall")> Public Property ForceExtensionInstall As String = ""
    <JsonProperty("scheduleShowAll")> Public Property ScheduleShowAll As String = "false"
    <JsonProperty("blocksOrder")> Public Property BlocksOrder As String = "az"
    ''' <summary>
    ''' Both lists start as empty instances, so a missing key leaves an empty list rather than
    ''' Nothing. Under Newtonsoft's default object creation handling, the items of a present key are
    ''' added into this existing list.
    ''' </summary>
    <JsonProperty("win10")> Public Property Win10 As New List(Of String)
	<JsonProperty("users")> Public Property Users As New List(Of String)
End Class

Public Class Settings4
    ''' <summary>
    ''' Block keys are kept. Block4 declares no members, so under default serializer settings each
    ''' block's inner values are ignored on reading and written back as an empty object.
    ''' </summary>
    <JsonProperty("blocks")> Public Property Blocks As New Dictionary(Of String, Block4)
    ''' <summary>
    ''' Both child objects are created up front, so they can be read after deserializing a file that
    ''' omits them.
    ''' </summary>
    <JsonProperty("settings")> Public Property Settings As New SubSettings4
	<JsonProperty("additional")> Public Property Additional As New Additional4
End Class

''' <summary>
''' One block, kept under its key in "blocks". Nothing reads a member of it, so it has none.
''' </summary>
Public Class Block4
End Class

''' <summary>
''' Carries no JSON attributes and is not reachable from Settings4, so it never appears in the
''' settings document.
''' </summary>
Public Class WindowTitleInfo
	Public Property Process As Process
	Public Property Caption As String

	''' <summary>
	''' Stores both arguments as given, with no check for Nothing.
	''' </summary>
	Public Sub New(process As Process, caption As String)
		Me.Process = process
		Me.Caption = caption
	End Sub
End Class
