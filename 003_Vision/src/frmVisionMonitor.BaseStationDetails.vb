' Refreshes the base station list from the SQLite monitor database, working only on rows that
' already exist in blvBaseStations. For each row it reads the station's error count and offline
' level to colour the row, and its map marker when a map is loaded. It then reads each port of the
' station and draws a small pass-rate image into the matching sub-item, storing a Sam.ChannelInfo
' in that sub-item's Tag. Sam.MaxChannelsPerBS picks the image layout: one channel gets a tall
' image with a percentage and pass/total counts, while more channels get a thin bar. The
' boolLoadingDetails flag is raised for the duration, ShutDown ends the loops early, and a failed
' ports read stops TimerMonitor and leaves a red status message.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Xml.Serialization
Imports Vision.Support
Imports ComponentOwl.BetterListView
Imports Vision.FTPInfo
Imports Hydra
Imports Sam.FolderFileStuff
Imports Sam
Imports System.Data.SQLite
Imports System.Text.Json
Imports System.Threading

Partial Public Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each row's Tag must already hold a Sam.MonitorInfo, and each row must have a sub-item for
    ''' every port the station has; this method only updates existing rows and never adds any.
    ''' </summary>
    Private Sub LoadBaseStationDetails()
        ' The flag is set back to False at the end on every path that finishes normally, including
        ' when the database check or file check fails and nothing is read.
        boolLoadingDetails = True

        Dim cBaseStationDB As New SQLiteConnection
        Dim SQLCmd As New SQLiteCommand

        If Sam.Check4MonitorDB() Then

            ' The stored format string receives the folder and the file name, and the next line
            ' checks the same path with the two joined by a backslash.
            cBaseStationDB.ConnectionString = String.Format(ConnectionString, My.Settings.ActiveDBPath, DBName)

            If File.Exists(My.Settings.ActiveDBPath & "\" & DBName) Then
                If blvBaseStations.Columns.Count > 1 Then
                    ' BarWidth follows the second column, less 16 pixels and never below 8. A
                    ' 120-pixel column gives 104, and a 20-pixel column gives 8. With only one
                    ' column, the previous BarWidth is kept.
                    BarWidth = Math.Max(blvBaseStations.Columns(1).Width - 16, 8)
                End If

                If Sam.OpenDB(cBaseStationDB) Then

                    Dim SQLReader As SQLiteDataReader

                    Dim SweepCountImage As Bitmap
                    Dim g As Graphics

                    Dim FontSweeps16 As New Font("Arial", 16)
                    Dim FontSweeps10 As New Font("Arial", 10)
                    Dim FontSweeps9 As New Font("Arial", 9)

                    Dim BarBrush As New SolidBrush(Color.Black)

                    Dim BlackPen As New Pen(Color.Black)

                    Dim Sweeps As Integer = 0
                    Dim bli As New BetterListViewSubItem
                    Dim ci As New Sam.ChannelInfo
                    Dim mi As New Sam.MonitorInfo
                    Dim PortsReadFailed As Boolean = False

                    Dim SQL As String

                    ' Repainting is suspended until EndUpdate after the loop, so the many sub-item
                    ' changes show up together.
                    blvBaseStations.BeginUpdate()

                    For Each blviM As BetterListViewItem In blvBaseStations.Items
                        ' The fraction of rows done so far is passed to caPercent; row index 5 of
                        ' 20 gives 0.25.
                        UpdateProgress(caPercent(blviM.Index / blvBaseStations.Items.Count, 0).ToString)
                        mi = blviM.Tag

                        'get error count and set row color
                        SQL = "SELECT ErrorCount, OffLine FROM BaseStations WHERE BaseStationName=@BaseStationName"
                        SQLCmd = New SQLiteCommand(SQL, cBaseStationDB)
                        ' A missing station name is sent as an empty string, so the parameter is
                        ' never Nothing.
                        SQLCmd.Parameters.AddWithValue("@BaseStationName", If(mi.Name, ""))

                        Try
                            SQLReader = SQLCmd.ExecuteReader

                            If SQLReader.Read Then
                                Dim ErrorCount As Integer = 0
                                Dim OffLine As Integer = 0
                                'row coloring
                                If Not IsDBNull(SQLReader.GetValue(0)) Then ErrorCount = (SQLReader.GetValue(0))
                                ' An error count of 1 gives khaki and more than 2 gives pink.
                                ' Counts of 0, 2 or anything negative fall through to white. This
                                ' colour goes on the first sub-item only, over the whole-row
                                ' offline colour.
                                If ErrorCount = 1 Then
                                    blviM.SubItems(0).BackColor = Color.Khaki
                                ElseIf ErrorCount > 2 Then
                                    blviM.SubItems(0).BackColor = Color.FromArgb(255, 200, 200)
                                Else
                                    blviM.SubItems(0).BackColor = Color.White
                                End If
                                'offline coloring
                                If Not IsDBNull(SQLReader.GetValue(1)) Then
                                    OffLine = (SQLReader.GetValue(1))
                                Else
                                    OffLine = 0
                                End If
                                If OffLine < 0 Then OffLine = 0
                                ' Clamp the offline level into the colour table, so any stored
                                ' value picks a colour. With the 3 colours, -3 becomes 0 and 9
                                ' becomes 2.
                                If OffLine >= OffLineColors.Count Then OffLine = OffLineColors.Count - 1
                                blviM.BackColor = OffLineColors(OffLine)

                                If MapIsLoaded Then
                                    ' Markers are addressed by row index, so the map markers must
                                    ' stay in the same order as the list rows. The reader is closed
                                    ' first: the marker is set on the UI thread, whose database
                                    ' writes would otherwise wait on this reader's lock.
                                    SQLReader.Close()
                                    SetMarkerColor(blviM.Index, OffLine)
                                End If
                            End If

                            SQLReader.Close()
                            SQLReader.Dispose()

                        Catch ex As Exception
                            ' A failure in the station query is shown in a message box, and the
                            ' ports query for the same row still runs.
                            MsgBox(ex.Message, vbCritical)


                        End Try

                        SQLCmd.Dispose()

                        'read ports and create sweeps bar
                        SQL = "SELECT LastSweep, LastFail, TraceCount, Status, FailRate, Active, MaskName, Direction, Frequency, PortNumber, ID FROM Ports WHERE BaseStationName=@BaseStationName"
                        SQLCmd = New SQLiteCommand(SQL, cBaseStationDB)
                        SQLCmd.Parameters.AddWithValue("@BaseStationName", If(mi.Name, ""))

                        Try
                            Dim ChannelCount As Integer = 0
                            SQLReader = SQLCmd.ExecuteReader

                            Do While SQLReader.Read

                                ci = New Sam.ChannelInfo
                                ChannelCount += 1
                                ' Channels are numbered by read order, with no ORDER BY in the
                                ' query: the first port row is channel 1 and fills sub-item 1.
                                ' PortNumber is stored separately as Antenna.
                                ci.ChannelNumber = ChannelCount

                                ci.Antenna = SQLReader.GetValue(9)

                                bli = blviM.SubItems(ChannelCount)

                                ' In the single-channel layout, a square image BarWidth+4 pixels
                                ' on a side becomes the row image. bli is then repointed to
                                ' sub-item 0, so the same image is also placed there further down.
                                If Sam.MaxChannelsPerBS = 1 Then
                                    SweepCountImage = New Bitmap(BarWidth + 4, BarWidth + 4)
                                    g = Graphics.FromImage(SweepCountImage)

                                    ' A trace count of zero leaves the new bitmap undrawn.
                                    If CInt(SQLReader.GetValue(2)) > 0 Then

                                        'bargraph
                                        Dim passTextBrush As New SolidBrush(Color.Black)
                                        Dim passStringFormat As New StringFormat
                                        passStringFormat.Alignment = StringAlignment.Center

                                        ' A Status of 0 gives a light pink background, while any
                                        ' other value uses the list's own back colour.
                                        If CInt(SQLReader.GetValue(3)) = 0 Then
                                            g.Clear(Color.LightPink)
                                        Else
                                            g.Clear(blvBaseStations.BackColor)
                                        End If

                                        ' The bar frame sits at y 25 and is 14 pixels high, below
                                        ' the percentage text drawn from y 2.
                                        g.DrawRectangle(BlackPen, 1, 25, BarWidth + 1, 14)

                                        ' A null fail rate draws no bar and no counts, as in the thin layouts.
                                        If Not SQLReader.IsDBNull(4) Then
                                            'set colors based on %
                                            Dim FailRate As Single = SQLReader.GetValue(4)
                                            ' Below a 0.1 fail rate the bar and text are green,
                                            ' below 0.35 they are dark goldenrod, and otherwise
                                            ' red.
                                            If FailRate < 0.1 Then
                                                BarBrush = New SolidBrush(Color.Green)
                                                passTextBrush = New SolidBrush(Color.Green)
                                            ElseIf FailRate < 0.35 Then
                                                BarBrush = New SolidBrush(Color.DarkGoldenrod)
                                                passTextBrush = New SolidBrush(Color.DarkGoldenrod)
                                            Else
                                                BarBrush = New SolidBrush(Color.Red)
                                                passTextBrush = New SolidBrush(Color.Red)
                                            End If

                                            ' The filled length is BarWidth times the pass
                                            ' fraction. With BarWidth 104 and a fail rate of 0.25,
                                            ' 78 pixels are filled.
                                            g.FillRectangle(BarBrush, 2, 26, CInt(BarWidth * (1 - CSng(SQLReader.GetValue(4)))), 13)
                                            ' With centre alignment, x 30 is the horizontal centre
                                            ' of the text rather than its left edge.
                                            g.DrawString(caPercent(1 - FailRate, 0), FontSweeps16, passTextBrush, 30, 2, passStringFormat)

                                            Sweeps = SQLReader.GetValue(2)
                                            ' The pass count is rounded by the conversion to
                                            ' Integer. A fail rate of 0.25 over 200 sweeps gives
                                            ' 150, drawn as "150/200".
                                            Dim passCount As Integer = (1 - FailRate) * Sweeps
                                            ' Totals of 10000 or more switch to the 9-point font
                                            ' for the counts line.
                                            If Sweeps < 10000 Then
                                                g.DrawString(passCount.ToString & "/" & Sweeps.ToString, FontSweeps10, passTextBrush, 30, 42, passStringFormat)
                                            Else
                                                g.DrawString(passCount.ToString & "/" & Sweeps.ToString, FontSweeps9, passTextBrush, 30, 42, passStringFormat)
                                            End If
                                        End If

                                        passTextBrush.Dispose()
                                        passStringFormat.Dispose()

                                    End If

                                    blviM.Image = SweepCountImage
                                    bli = blviM.SubItems(0)

                                ElseIf Sam.MaxChannelsPerBS < 18 Then

                                    ' With fewer than 18 channels, each sub-item gets a
                                    ' 12-pixel-high strip. A null fail rate chooses a gray brush,
                                    ' but nothing is filled with it.
                                    SweepCountImage = New Bitmap(BarWidth + 4, 12)
                                    g = Graphics.FromImage(SweepCountImage)

                                    If CInt(SQLReader.GetValue(2)) > 0 Then

                                        If CInt(SQLReader.GetValue(3)) = 0 Then
                                            g.Clear(Color.LightPink)
                                        Else
                                            g.Clear(blvBaseStations.BackColor)
                                        End If

                                        g.DrawRectangle(BlackPen, 1, 1, BarWidth + 1, 9)

                                        If SQLReader.IsDBNull(4) Then
                                            BarBrush = New SolidBrush(Color.Gray)
                                        Else
                                            If CSng(SQLReader.GetValue(4)) < 0.1 Then
                                                BarBrush = New SolidBrush(Color.Green)
                                            ElseIf CSng(SQLReader.GetValue(4)) < 0.35 Then
                                                BarBrush = New SolidBrush(Color.DarkGoldenrod)
                                            Else
                                                BarBrush = New SolidBrush(Color.Red)
                                            End If
                                            g.FillRectangle(BarBrush, 2, 2, CInt(BarWidth * (1 - CSng(SQLReader.GetValue(4)))), 8)
                                        End If
                                    End If

                                Else

                                    ' With 18 or more channels, the strip and colours match the
                                    ' layout above, with the brush chosen in a single chain.
                                    SweepCountImage = New Bitmap(BarWidth + 4, 12)
                                    g = Graphics.FromImage(SweepCountImage)

                                    If CInt(SQLReader.GetValue(2)) > 0 Then

                                        If CInt(SQLReader.GetValue(3)) = 0 Then
                                            g.Clear(Color.LightPink)
                                        Else
                                            g.Clear(blvBaseStations.BackColor)
                                        End If

                                        g.DrawRectangle(BlackPen, 1, 1, BarWidth + 1, 9)

                                        If SQLReader.IsDBNull(4) Then
                                            BarBrush = New SolidBrush(Color.Gray)
                                        ElseIf CSng(SQLReader.GetValue(4)) < 0.1 Then
                                            BarBrush = New SolidBrush(Color.Green)
                                        ElseIf CSng(SQLReader.GetValue(4)) < 0.35 Then
                                            BarBrush = New SolidBrush(Color.DarkGoldenrod)
                                        Else
                                            BarBrush = New SolidBrush(Color.Red)
                                        End If

                                        ' A null fail rate draws no bar, as in the layout above.
                                        If Not SQLReader.IsDBNull(4) Then g.FillRectangle(BarBrush, 2, 2, CInt(BarWidth * (1 - CSng(SQLReader.GetValue(4)))), 8)

                                    End If

                                End If

                                ' Sweeps is assigned only in the single-channel layout when the
                                ' fail rate is present. Otherwise this carries the value last set,
                                ' starting from 0.
                                ci.TraceCount = Sweeps

                                If Not SQLReader.IsDBNull(5) Then ci.Active = SQLReader.GetValue(5)
                                If Not SQLReader.IsDBNull(6) Then ci.MaskName = SQLReader.GetValue(6)
                                ' PassRate is 1 minus the fail rate, the same fraction the bar
                                ' length is drawn from.
                                If Not SQLReader.IsDBNull(4) Then ci.PassRate = 1 - CSng(SQLReader.GetValue(4))

                                If Not SQLReader.IsDBNull(7) Then ci.Direction = SQLReader.GetValue(7)
                                If Not SQLReader.IsDBNull(8) Then ci.CarrierFreq = SQLReader.GetValue(8)
                                ci.MonitorName = mi.Name
                                ' The row index ties the channel back to its row, and through it
                                ' to the map marker with the same index.
                                ci.MonitorIndex = blviM.Index

                                ' The sub-item's image is replaced and its Tag gets the
                                ' ChannelInfo for this port.
                                bli.Image = SweepCountImage
                                bli.Tag = ci

                                ' Leaving here also ends the station loop through the check after
                                ' the ports block, and cleanup below still runs.
                                If ShutDown Then Exit Do
                            Loop

                            SQLReader.Close()
                            SQLReader.Dispose()


                        Catch ex As Exception
                            ' Any failure in the ports query stops the monitor timer and marks the
                            ' failure, so the status message is kept after the loop. The loop then
                            ' moves on to the next station.
                            TimerMonitor.Stop()
                            PortsReadFailed = True
                            SetMonitorToolstripLabelText(lblStatus, "Cannot read from Database: " & My.Settings.ActiveDBPath, Color.Red, Color.White)
                            Console.WriteLine("{0} - {1}", MethodBase.GetCurrentMethod, ex.Message)
                        End Try

                        If ShutDown Then Exit For

                    Next

                    ' The connection stays open across all rows and is closed only once the
                    ' station loop ends.
                    cBaseStationDB.Close()

                    ci = Nothing
                    mi = Nothing
                    If Not IsNothing(g) Then g.Dispose()
                    BlackPen.Dispose()
                    If Not IsNothing(bli) Then bli.Dispose()
                    FontSweeps16.Dispose()
                    FontSweeps10.Dispose()
                    FontSweeps9.Dispose()
                    BarBrush.Dispose()
                    ' Repainting resumes here, showing every row update made since BeginUpdate.
                    blvBaseStations.EndUpdate()

                    ' A status message starting with "Cannot" is cleared once the loop has
                    ' finished without a failed ports read.
                    If Not PortsReadFailed AndAlso GetMonitorToolstripLabelText(lblStatus).StartsWith("Cannot") Then
                        SetMonitorToolstripLabelText(lblStatus, "", Me.BackColor, Color.Black)
                    End If

                Else
                    ' When the database cannot be opened, the list is left unchanged, but progress
                    ' and the tool strip are still updated below.
                    SetMonitorToolstripLabelText(lblStatus, "Cannot read from Database: " & My.Settings.ActiveDBPath, Color.Red, Color.White)
                End If

                cBaseStationDB.Dispose()
                SQLCmd.Dispose()

                ' The final progress report is the row count, not a percentage.
                UpdateProgress(blvBaseStations.Items.Count.ToString)
                EnableToolStrip()
                ' A full garbage collection runs after the drawing objects have been released.
                GC.Collect()
            End If
        End If
        ' This line is also reached when the database check or the file check fails; in that case
        ' the list is never touched.
        boolLoadingDetails = False
    End Sub

End Class
