Imports System.Drawing
Imports System.Globalization
Imports System.Reflection
Imports System.Xml.Linq
Imports Vision
Imports Xunit

''' <summary>
''' Locator (frmLocator) jobs: the power-on-arrival grid search (L1) and saving the result as a .loc
''' or .trx file (L6). The program joins paths with "\": run under MONO_IOMAP=all.
''' </summary>
Public Class ViewerLocatorTests
    Implements IDisposable

    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "locator-" & Guid.NewGuid().ToString("N"))
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Public Sub New()
        Directory.CreateDirectory(Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
        Sam.Tracking.Clear()
    End Sub

    Private Shared Function Field(Of T)(loc As frmLocator, name As String) As T
        Return CType(GetType(frmLocator).GetField(name, Flags).GetValue(loc), T)
    End Function

    Private Shared Function Run(loc As frmLocator, name As String, ParamArray args As Object()) As Object
        Return GetType(frmLocator).GetMethod(name, Flags).Invoke(loc, args)
    End Function

    ' Three monitors on the map (pixels) and a transmitter whose received powers follow the
    ' locator's own model: power ratio 10^(dP/32) equals the ratio of squared distances.
    <Fact>
    Public Sub GridSearchFindsTheTransmitterAmongThreeMonitors()
        Dim monitors As Point() = {New Point(100, 120), New Point(560, 90), New Point(330, 480)}
        Dim source As New Point(290, 230)
        Sam.GPSSrc.Latitude = 0     ' pixels are square at the equator
        Using loc As New frmLocator
            Dim data As Sam.MyPoints() = Field(Of Sam.MyPoints())(loc, "DataSet")
            For i As Integer = 0 To 2
                Dim d2 As Double = (monitors(i).X - source.X) ^ 2 + (monitors(i).Y - source.Y) ^ 2
                data(i).PositionX = monitors(i).X
                data(i).PositionY = monitors(i).Y
                data(i).Power = -20 - 32 * Math.Log10(d2)
            Next
            Dim result As String() = CStr(Run(loc, "LocateByGridSearch", False)).Split(";"c)
            Dim found As New Point(CInt(result(0)), CInt(result(1)))
            ' One grid cell is about 6 px here (box of ~600 px, 100 cells).
            Assert.InRange(found.X, source.X - 8, source.X + 8)
            Assert.InRange(found.Y, source.Y - 8, source.Y + 8)
        End Using
    End Sub

    <Fact>
    Public Sub AreaEstimateIsSavedAsLocFile()
        Sam.GPSSrc.Latitude = 51.461662
        Sam.GPSSrc.Longitude = -0.088803
        Using loc As New frmLocator
            Run(loc, "SaveLocationFiles", Path.Combine(Folder, "estimate.kml"))
        End Using
        ' The chosen extension is replaced by the mode: "(POA).loc" for an area.
        Dim doc = XDocument.Load(Path.Combine(Folder, "estimate(POA).loc"))
        Assert.Equal("Area", doc.Root.Element("Mode").Value)
        Assert.Equal("51.461662", doc.Root.Element("Latitude").Value)
        Assert.Equal("-0.088803", doc.Root.Element("Longitude").Value)
        Assert.Equal("200", doc.Root.Element("Radius").Value)
    End Sub

    ' One-monitor angle of arrival saves a direction and a cone instead of an area.
    <Fact>
    Public Sub DirectionEstimateIsSavedAsAoaLocFile()
        Sam.GPSSrc.Latitude = 51.5
        Sam.GPSSrc.Longitude = -0.1
        Using loc As New frmLocator
            GetType(frmLocator).GetField("DetectionMode", Flags).SetValue(loc, frmLocator.LocaterMode.OneMonitorAoA)
            GetType(frmLocator).GetField("OffsetAngle", Flags).SetValue(loc, CSng(168))
            GetType(frmLocator).GetField("OffsetAngle0", Flags).SetValue(loc, CSng(20))
            Run(loc, "SaveLocationFiles", Path.Combine(Folder, "bearing.loc"))
        End Using
        Assert.False(File.Exists(Path.Combine(Folder, "bearing(POA).loc")))
        Dim doc = XDocument.Load(Path.Combine(Folder, "bearing(AOA).loc"))
        Assert.Equal("Direction", doc.Root.Element("Mode").Value)
        Assert.Equal("168", doc.Root.Element("Angle").Value)
        ' Half the cone: (60 - 20) / 2 + 3.
        Assert.Equal("23", doc.Root.Element("Width").Value)
    End Sub

    ' With tracking on, Save writes the track as "latitude TAB longitude" lines, through the
    ' program's save dialog.
    <Fact>
    Public Sub TrackIsSavedAsTrxFile()
        Sam.Tracking.Clear()
        Sam.Tracking.Add(New Tracks With {.Latitude = 51.47, .Longitude = -0.091})
        Sam.Tracking.Add(New Tracks With {.Latitude = 51.471, .Longitude = -0.0905})
        Dim target As String = Path.Combine(Folder, "track.trx")
        Using loc As New frmLocator, answer As New Timer With {.Interval = 200}
            loc.chkTracking.Checked = True
            ' The save dialog is modal: its own message loop runs this timer, which types the file
            ' name into the dialog and presses Save.
            AddHandler answer.Tick, Sub()
                                        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                            If Not f.GetType().FullName.Contains("CommonDialog") Then Continue For
                                            answer.Stop()
                                            Dim all = DialogAnswers.AllControls(f)
                                            ' The file name box holds the default name, "<frequency> MHz (<date>)".
                                            all.OfType(Of ComboBox)().First(Function(c) c.Text.Contains(" MHz (")).Text = target
                                            all.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                                        Next
                                    End Sub
            answer.Start()
            Run(loc, "bttnSaveResults_Click", loc, EventArgs.Empty)
        End Using
        Dim lines As String() = File.ReadAllLines(target)
        Assert.Equal(2, lines.Length)
        Assert.Equal({51.47, -0.091}, lines(0).Split(CChar(vbTab)).Select(Function(v) Double.Parse(v, CultureInfo.CurrentCulture)).ToArray())
        Assert.Equal({51.471, -0.0905}, lines(1).Split(CChar(vbTab)).Select(Function(v) Double.Parse(v, CultureInfo.CurrentCulture)).ToArray())
    End Sub
End Class
