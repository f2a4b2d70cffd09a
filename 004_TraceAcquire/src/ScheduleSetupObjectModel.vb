' Holds one archive schedule entry and converts it to and from a JSON object. The colour is stored
' as HTML text. The start and stop times are stored only as "HH:mm". Equals compares all eight
' properties field by field.
Imports System.Drawing
Imports Newtonsoft

''' <summary>
''' Used to serialize/deserialize the Archive Schedule Entries
''' </summary>
Public Class ScheduleSetupObjectModel
    Public Property [Database]() As String
    Public Property Color() As Color
    Public Property Active() As Boolean
    Public Property StartTime() As DateTime
    Public Property StartSchedule() As Short
    Public Property ActiveStop() As Boolean
    Public Property StopTime() As DateTime
    Public Property StopSchedule() As Short
    Public Sub New()
    End Sub
    Public Sub New(jObject As Newtonsoft.Json.Linq.JObject)
        ' Each of the eight keys must be present, since a missing key gives Nothing and the
        ' following ToString or ToObject throws.
        Database = jObject("Database").ToString
        Color = ColorTranslator.FromHtml(jObject("Color").ToString)
        Active = jObject("Active").ToObject(Of Boolean)
        ' The "HH:mm" text is converted to DateTime by Visual Basic's implicit conversion, so only
        ' the hour and minute come from the JSON.
        StartTime = jObject("StartTime").ToString
        StartSchedule = jObject("StartSchedule").ToObject(Of Short)
        ActiveStop = jObject("ActiveStop").ToObject(Of Boolean)
        StopTime = jObject("StopTime").ToString
        StopSchedule = jObject("StopSchedule").ToObject(Of Short)
    End Sub
    Public Function ToObject() As Newtonsoft.Json.Linq.JObject
        Dim jo As New Newtonsoft.Json.Linq.JObject
        jo.Add("Database", Database)
        jo.Add("Color", ColorTranslator.ToHtml(Color))
        jo.Add("Active", Active)
        ' Times are written in 24-hour form, so 14:05:30 becomes "14:05", and seconds and the date
        ' are not kept.
        jo.Add("StartTime", StartTime.ToString("HH:mm"))
        jo.Add("StartSchedule", StartSchedule)
        jo.Add("ActiveStop", ActiveStop)
        jo.Add("StopTime", StopTime.ToString("HH:mm"))
        jo.Add("StopSchedule", StopSchedule)
        Return jo
    End Function
    ''' <summary>
    ''' This is an Overloads, not an override, so Object.Equals and GetHashCode are unchanged, and
    ''' collections that use default equality will not call it.
    ''' </summary>
    Public Overloads Function Equals(other As ScheduleSetupObjectModel) As Boolean
        Return (Me.Database = other.Database) AndAlso (Me.Color = other.Color) AndAlso (Me.Active = other.Active) AndAlso
               (Me.StartTime = other.StartTime) AndAlso (Me.StartSchedule = other.StartSchedule) AndAlso (Me.ActiveStop = other.ActiveStop) AndAlso
               (Me.StopTime = other.StopTime) AndAlso (Me.StopSchedule = other.StopSchedule)
    End Function
End Class
