' Stand-in for VisionAPI.TDOAControl of the maker's VisionAPI library, a whole time-difference
' location system (receivers, correlation, maths kernel). None is here: this plain stand-in keeps
' the settings it is given, lists the monitors it is handed, and shows the offline map file in a
' ctlMapFileViewer.
Imports System.ComponentModel

Public Class TDOAControl
    Inherits UserControl

    Public Enum ChartType
        SignalTrace = 0
        Correlation = 1
    End Enum

    Public Enum TDOA_MapSource
        Online = 0
        Offline = 1
    End Enum

    Private ReadOnly Map As New ctlMapFileViewer
    Private ReadOnly Hosts As New ListBox
    Private m_Hostnames As String() = {}

    Public Sub New()
        Hosts.Dock = DockStyle.Left
        Hosts.Width = 160
        Hosts.IntegralHeight = False
        Map.Dock = DockStyle.Fill
        Controls.Add(Map)
        Controls.Add(Hosts)
    End Sub

    Public Property AutoReferenceLevels As Boolean
    Public Property AverageCount As Integer
    Public Property AverageDistances As Boolean
    Public Property CaptureBandwidth As String = ""
    Public Property CenterFrequency As String = ""
    Public Property ConfigurationFile As String = ""
    Public Property DrawEstimateLines As Boolean
    Public Property DrawHeatMap As Boolean
    Public Property DrawSweepTrace As Boolean
    Public Property GraphMode As ChartType
    Public Property MapSource As TDOA_MapSource = TDOA_MapSource.Offline
    Public Property MovingAverageCount As Integer
    Public Property OfflineMap As String = ""
    Public Property ReportFolder As String = ""
    Public Property ShowCorrelationResults As Boolean
    Public Property ShowGraphs As Boolean
    Public Property ShowHelp As Boolean
    Public Property ShowMap As Boolean = True
    Public Property ShowMobileTracking As Boolean
    Public Property ShowScreenShot As Boolean
    Public Property ShowViewOptions As Boolean
    Public Property TrackMovingTarget As Boolean
    Public Property WaitForPeak As Boolean
    Public Property MapFilename As String = ""

    Public Property Coordinates As ctlMapFileViewer.GPSFormat
        Get
            Return Map.Coordinates
        End Get
        Set(value As ctlMapFileViewer.GPSFormat)
            Map.Coordinates = value
        End Set
    End Property

    ''' <summary>X = longitude, Y = latitude.</summary>
    Public Property MapCenter As PointF
        Get
            Return Map.MapCenter
        End Get
        Set(value As PointF)
            Map.MapCenter = value
        End Set
    End Property

    Public Property MapZoom As Integer
        Get
            Return Map.Zoom
        End Get
        Set(value As Integer)
            Map.Zoom = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property MonitorHostnameList As String()
        Get
            Return m_Hostnames
        End Get
        Set(value As String())
            m_Hostnames = If(value, New String() {})
            Hosts.Items.Clear()
            For Each h As String In m_Hostnames
                Hosts.Items.Add(h)
            Next
        End Set
    End Property

    ''' <summary>Shows MapFilename (or OfflineMap) in the map.</summary>
    Public Sub ShowOfflineMap()
        Dim f As String = If(String.IsNullOrEmpty(MapFilename), OfflineMap, MapFilename)
        Dim center As PointF = Map.MapCenter
        Dim zoom As Integer = Map.Zoom
        Map.Filename = f
        Map.Zoom = zoom
        If zoom > 0 Then Map.MapCenter = center
        Map.Visible = ShowMap
    End Sub
End Class
