' Defines the object model for a settings document that Newtonsoft.Json reads and writes, with
' each JsonProperty attribute fixing the JSON key for its property. Settings3 is the root and
' holds collections of List3, Timer3 and Schedule3 plus one SubSettings3 and one Additional3
' object. Every constructor fills in defaults. Newtonsoft calls these parameterless constructors
' before applying JSON values, so any key missing from a file keeps its default and the lists stay
' non-null.
Imports System.Collections.Generic
Imports Newtonsoft.Json

''' <summary>
''' A named entry holding four string collections. The constructor creates them empty so that
''' serializing a new instance writes empty arrays rather than nulls.
''' </summary>
Public Class List3
    Public Sub New()
        ListName = "New List"
        Web = New List(Of String)()
        Apps = New List(Of String)()
        Win10 = New List(Of String)()
        Exceptions = New List(Of String)()
    End Sub

    <JsonProperty("listName")>
    Public Property ListName As String

    <JsonProperty("web")>
    Public Property Web As List(Of String)

    <JsonProperty("apps")>
    Public Property Apps As List(Of String)

    <JsonProperty("win10")>
    Public Property Win10 As List(Of String)

    <JsonProperty("exceptions")>
    Public Property Exceptions As List(Of String)
End Class

Public Class Timer3
    Public Sub New()
        ListName = "New List"
        StartTime = ""
        EndTime = ""
        ' On/off values are kept as the text "true" or "false" rather than Boolean, so the JSON
        ' holds them as strings and code reading them must compare text.
        Enabled = "false"
        Locked = "false"
        Break = "none"
    End Sub

    <JsonProperty("listName")>
    Public Property ListName As String

    <JsonProperty("startTime")>
    Public Property StartTime As String

    <JsonProperty("endTime")>
    Public Property EndTime As String

    <JsonProperty("enabled")>
    Public Property Enabled As String

    <JsonProperty("locked")>
    Public Property Locked As String

    <JsonProperty("break")>
    Public Property Break As String
End Class

Public Class Schedule3
    Public Sub New()
        ' Id is a string as well, and a new schedule entry starts at "0".
        Id = "0"
        StartTime = ""
        EndTime = ""
        ListName = "New List"
        Break = "none"
    End Sub

    <JsonProperty("id")>
    Public Property Id As String

    <JsonProperty("startTime")>
    Public Property StartTime As String

    <JsonProperty("endTime")>
    Public Property EndTime As String

    <JsonProperty("listName")>
    Public Property ListName As String

    <JsonProperty("break")>
    Public Property Break As String
End Class

Public Class SubSettings3
    Public Sub New()
        TimerLocked = "true"
        ScheduleLimited = "false"
        ' Unlike the flags around it, ScheduleLocked starts as an empty string rather than "true"
        ' or "false", so a check for either literal fails until it is set.
        ScheduleLocked = ""
        Show24Hour = "false"
        WeekStartMonday = "false"
        NotifyDone = "true"
        NotifyWarning = "true"
        NotifyBreak = "true"
        StatsEnabled = "false"
        StatsEnabledIncognito = "false"
        SprintA = ""
        SprintB = ""
        SprintC = ""
        AllowanceA = ""
        AllowanceB = ""
        FrozenTurkey = "false"
        Password = ""
    End Sub

    <JsonProperty("timerLocked")>
    Public Property TimerLocked As String

    <JsonProperty("scheduleLimited")>
    Public Property ScheduleLimited As String

    <JsonProperty("scheduleLocked")>
    Public Property ScheduleLocked As String

    <JsonProperty("show24hour")>
    Public Property Show24Hour As String

    <JsonProperty("weekStartMonday")>
    Public Property WeekStartMonday As String

    <JsonProperty("notifyDone")>
    Public Property NotifyDone As String

    <JsonProperty("notifyWarning")>
    Public Property NotifyWarning As String

    <JsonProperty("notifyBreak")>
    Public Property NotifyBreak As String

    <JsonProperty("statsEnabled")>
    Public Property StatsEnabled As String

    <JsonProperty("statsEnabledIncognito")>
    Public Property StatsEnabledIncognito As String

    <JsonProperty("sprintA")>
    Public Property SprintA As String

    <JsonProperty("sprintB")>
    Public Property SprintB As String

    <JsonProperty("sprintC")>
    Public Property SprintC As String

    ''' <summary>
    ''' These two JSON keys differ from the property names, so AllowanceA is stored under "limitD"
    ''' and AllowanceB under "limitE". Renaming a property leaves files readable, but editing the
    ''' attribute text stops existing values from loading.
    ''' </summary>
    <JsonProperty("limitD")>
    Public Property AllowanceA As String

    <JsonProperty("limitE")>
    Public Property AllowanceB As String

    <JsonProperty("frozenTurkey")>
    Public Property FrozenTurkey As String

    <JsonProperty("password")>
    Public Property Password As String
End Class

Public Class Additional3
    Public Sub New()
        Win10 = New List(Of String)()
    End Sub

    <JsonProperty("win10")>
    Public Property Win10 As List(Of String)
End Class

''' <summary>
''' The root of the document. Its JSON keys "lists", "timers", "scheduler", "settings" and
''' "additional" differ from the property names, so the attributes, not the names, decide the file
''' layout.
''' </summary>
Public Class Settings3
    Public Sub New()
        Lists3 = New List(Of List3)()
        Timers3 = New List(Of Timer3)()
        Scheduler3 = New List(Of Schedule3)()
        SubSettings3 = New SubSettings3()
        Additional3 = New Additional3()
    End Sub

    <JsonProperty("lists")>
    Public Property Lists3 As List(Of List3)

    <JsonProperty("timers")>
    Public Property Timers3 As List(Of Timer3)

    <JsonProperty("scheduler")>
    Public Property Scheduler3 As List(Of Schedule3)

    <JsonProperty("settings")>
    Public Property SubSettings3 As SubSettings3

    <JsonProperty("additional")>
    Public Property Additional3 As Additional3
End Class
