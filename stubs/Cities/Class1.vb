' Stand-in for Cities.Class1 of the maker's Cities library (a reverse geocoder): InitList loads
' named places with their coordinates from the time-zone data on the machine (tzdata's
' zone1970.tab and zone.tab: the main city of each zone, coordinates in ISO 6709 form), and
' GetCity(latitude, longitude) returns the name of the nearest one.
Imports System.Globalization
Imports System.IO

Public Class Class1

    Private Structure Place
        Public Name As String
        Public Latitude As Double
        Public Longitude As Double
    End Structure

    Private ReadOnly Places As New List(Of Place)

    Private Shared ReadOnly Sources As String() = {
        "/usr/share/zoneinfo/zone1970.tab", "/usr/share/zoneinfo/zone.tab"}

    ''' <summary>Loads the place list; does nothing when it is already loaded.</summary>
    Public Sub InitList()
        If Places.Count > 0 Then Exit Sub
        For Each f As String In Sources
            If Not File.Exists(f) Then Continue For
            Try
                For Each line As String In File.ReadAllLines(f)
                    If line.Length = 0 OrElse line.StartsWith("#") Then Continue For
                    Dim cols As String() = line.Split(ControlChars.Tab)
                    If cols.Length < 3 Then Continue For
                    Dim lat, lon As Double
                    If Not ParseISO6709(cols(1), lat, lon) Then Continue For
                    Places.Add(New Place With {.Name = PlaceName(cols(2)), .Latitude = lat, .Longitude = lon})
                Next
            Catch ex As Exception
                Console.WriteLine("Cities.InitList: {0} - {1}", f, ex.Message)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' The name of the place nearest to the given latitude and longitude (degrees), or "" when
    ''' there is no place list.
    ''' </summary>
    Public Function GetCity(ByVal Latitude As Double, ByVal Longitude As Double) As String
        If Places.Count = 0 Then InitList()
        Dim best As String = ""
        Dim bestDist As Double = Double.MaxValue
        For Each p As Place In Places
            Dim d As Double = Distance(Latitude, Longitude, p.Latitude, p.Longitude)
            If d < bestDist Then
                bestDist = d
                best = p.Name
            End If
        Next
        Return best
    End Function

    ' "America/Argentina/Buenos_Aires" -> "Buenos Aires"
    Private Shared Function PlaceName(ByVal Zone As String) As String
        Dim parts As String() = Zone.Split("/"c)
        Return parts(parts.Length - 1).Replace("_", " ")
    End Function

    ' Great-circle angle between two points (radians), haversine form.
    Private Shared Function Distance(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double) As Double
        Dim r As Double = Math.PI / 180
        Dim dLat As Double = (lat2 - lat1) * r
        Dim dLon As Double = (lon2 - lon1) * r
        Dim a As Double = Math.Sin(dLat / 2) ^ 2 + Math.Cos(lat1 * r) * Math.Cos(lat2 * r) * Math.Sin(dLon / 2) ^ 2
        Return 2 * Math.Asin(Math.Min(1, Math.Sqrt(a)))
    End Function

    ''' <summary>
    ''' Reads "+DDMM+DDDMM" or "+DDMMSS+DDDMMSS" (ISO 6709, as in zone.tab): sign, degrees,
    ''' minutes and optional seconds for latitude, then the same for longitude.
    ''' </summary>
    Private Shared Function ParseISO6709(ByVal s As String, ByRef Latitude As Double, ByRef Longitude As Double) As Boolean
        s = s.Trim
        Dim split As Integer = s.IndexOfAny({"+"c, "-"c}, 1)
        If split < 0 Then Return False
        Return ParsePart(s.Substring(0, split), 2, Latitude) AndAlso ParsePart(s.Substring(split), 3, Longitude)
    End Function

    Private Shared Function ParsePart(ByVal s As String, ByVal DegreeDigits As Integer, ByRef Value As Double) As Boolean
        If s.Length < 1 + DegreeDigits + 2 Then Return False
        Dim sign As Double = If(s(0) = "-"c, -1, 1)
        Dim digits As String = s.Substring(1)
        Dim d, m, sec As Integer
        If Not Integer.TryParse(digits.Substring(0, DegreeDigits), NumberStyles.None, CultureInfo.InvariantCulture, d) Then Return False
        If Not Integer.TryParse(digits.Substring(DegreeDigits, 2), NumberStyles.None, CultureInfo.InvariantCulture, m) Then Return False
        If digits.Length >= DegreeDigits + 4 AndAlso
           Not Integer.TryParse(digits.Substring(DegreeDigits + 2, 2), NumberStyles.None, CultureInfo.InvariantCulture, sec) Then Return False
        Value = sign * (d + m / 60.0 + sec / 3600.0)
        Return True
    End Function
End Class
