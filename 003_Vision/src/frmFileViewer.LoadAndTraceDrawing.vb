' Builds the file viewer's startup state and draws the loaded trace data. Main_Load sets up
' painting, the embedded map, list tab stops and a layered overlay form, restores the last session
' from the current user's registry through LoadSettings, and opens a .cpm file named on the
' command line; SaveSettings writes the same key back. LoadPowers parses delimited trace lines
' into a trace-by-bin Single array and sets the shared PCount, TraceCount, MinPwr and MaxPwr
' fields. DrawTraces and DrawSingleTrace read a Pwrs array of that shape together with those
' fields. DrawTraces renders a rotated 3D waterfall into bitmap3D and calls DrawMarker and
' DrawSingleTrace for the selected trace.
Option Compare Text
Imports System.Data.SQLite
Imports System.IO
Imports System.Math
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Ionic.Zip


Partial Public Class frmFileViewer
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' Form Load handler. The order matters: LoadSettings must run before bttnDeleteRMS is enabled,
   ''' because it restores boolLockRemoteDelete, and before the command line is checked, so a
   ''' dropped file overrides the saved file mode.
   ''' </summary>
   Private Sub Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
      '***************************************************************************************    
      'images draw fast now, but sometimes I still want them double buffered, 
      'so I can set it in the form load                
      'updates form paint method to double buffer everything painted to the screen
      Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
      Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
      '**************************************************************************************

      MenuStrip1.SendToBack()

      ' The map control is re-parented into the breadcrumb panel and filled to it, so it resizes
      ' with that panel.
      MyMaps.Parent = pnlBreadCrumbMapView
      MyMaps.Dock = DockStyle.Fill
      MyMaps.ShowTrackingMenu = False
      MyMaps.ShowMonitorTips = True

      ' initialize the trace file listing
      ' Define tab spacing for listview		
      Dim lPtr As IntPtr
      Dim lWArr() As Integer
      lWArr = New Integer() {80, 100, 120}
      ' LB_SETTABSTOPS reads the tab-stop array through a raw pointer, so the array is pinned to
      ' stop the garbage collector moving it during the call, and unpinned as soon as SendMessage
      ' returns.
      Dim pinnedArray As GCHandle =
       GCHandle.Alloc(lWArr, GCHandleType.Pinned)
      lPtr = pinnedArray.AddrOfPinnedObject()
      ' wParam carries the number of tab stops (three here) and lParam the pinned array's address.
      Sam.SendMessage(lstRSMFileDescription.Handle, LB_SETTABSTOPS, New IntPtr(lWArr.Length), lPtr)
      pinnedArray.Free()

      'double buffer the form
      Me.DoubleBuffered = True

      'if this is the newform borderstyle.none with a panel strip at the top to move the windows
      newform.FormBorderStyle = FormBorderStyle.FixedToolWindow
      ' Setting TransparencyKey to the same white as BackColor makes every white pixel of the
      ' overlay see-through.
      newform.BackColor = [Color].White
      newform.TransparencyKey = [Color].White
      newform.ShowInTaskbar = False
      ' This second border assignment replaces the FixedToolWindow one above, leaving the overlay
      ' borderless.
      newform.FormBorderStyle = FormBorderStyle.None
      LoadSettings()
      bttnDeleteRMS.Enabled = Not boolLockRemoteDelete
      GenerateColorTable()
      HeatMapLegend(pnlScale)
      ' The spectrogram image starts just right of the marker strip, at the top of its container.
      pctrSpectrogram.Left = pctrSpectrogramMarker.Width
      pctrSpectrogram.Top = 0

      ' make the child window layered and click-through
      Try
         ' The extended style is read, LAYERED and TRANSPARENT are ORed in and it is written back,
         ' so the overlay passes mouse clicks through to the windows beneath it.
         Dim exStyle = CType(User32Wrappers.GetWindowLong(newform.Handle, User32Wrappers.GWL.ExStyle), User32Wrappers.WS_EX)
         exStyle = exStyle Or User32Wrappers.WS_EX.LAYERED
         exStyle = exStyle Or User32Wrappers.WS_EX.TRANSPARENT
         User32Wrappers.SetWindowLong(newform.Handle, User32Wrappers.GWL.ExStyle, exStyle)
      Catch ex As TypeLoadException
         ' No user32 window styles here (Mono on Linux): the overlay cannot be see-through, so it is
         ' kept out of sight.
         newform.StartPosition = FormStartPosition.Manual
         ' -32000 places the overlay far outside any screen, since it cannot be made transparent
         ' here.
         newform.Location = New Point(-32000, -32000)
      End Try
      ' As an owned form the overlay stays above the viewer and is minimised and closed with it.
      newform.Owner = Me
      newform.Hide()

      ' Support CPM File drag and drop 
      pnlHostname.Height = 160
      Dim argument As String
      ' Command() returns the whole command line. Quotes are stripped so a dropped path with
      ' spaces resolves. More than one argument fails File.Exists and nothing opens; the shell's own
      ' argument, a database path, is not a .cpm file and is left to the shell.
      argument = Command().Replace(Chr(34), "")
      ' ToLower makes the extension test case-insensitive, so FILE.CPM is accepted too.
      If File.Exists(argument) AndAlso argument.ToLower.EndsWith(".cpm") Then
         ' File mode and the UI switch happen before the file is opened, so OpenCPMFile runs with
         ' the form already in CPM mode.
         Sam.FileMode = Sam.FileModes.CPMFile
         SetFileMode()
         txtCPMFilename.Text = argument
         OpenCPMFile(argument)
      End If

      ' The title shows the assembly's product name and version.
      Text = Application.ProductName & " - " & Application.ProductVersion
   End Sub

   ''' <summary>
   ''' Restores the previous session from the FileViewer key. LoadingSettings is raised for the
   ''' whole load and lowered afterwards even if a step throws, because the Catch swallows every
   ''' exception.
   ''' </summary>
   Private Sub LoadSettings()
      LoadingSettings = True
      Try
         ' Creating and closing the key first guarantees OpenSubKey finds it on a first run
         ' instead of returning Nothing.
         Registry.CurrentUser.CreateSubKey("Software\Vision\FileViewer").Close()
         Dim RegistryKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Vision\FileViewer", False)
         ' The "" default means a missing or empty value leaves the text box at its designer
         ' value.
         Dim tmp As String = RegistryKey.GetValue("Hostname", "")
         If tmp.Length > 0 Then txtRemoteHostName.Text = tmp
         tmp = RegistryKey.GetValue("LocalPath", "")
         If tmp.Length > 0 Then txtLocalFolder.Text = tmp
         tmp = RegistryKey.GetValue("CPMFile", "")
         If tmp.Length > 0 Then txtCPMFilename.Text = tmp
         ' The current mode is the fallback, so an absent value keeps the default; the Object
         ' returned is converted implicitly.
         Sam.FileMode = RegistryKey.GetValue("FileMode", Sam.FileMode)
         Sam.ViewMode = RegistryKey.GetValue("ViewMode", Sam.ViewMode)

         ' A negative mode falls back to the first location entry.
         If Sam.FileMode > -1 Then comboFileLocation.SelectedIndex = CInt(Sam.FileMode) Else comboFileLocation.SelectedIndex = 0
         Dim V As String = CStr(RegistryKey.GetValue("WindowState", "Normal"))
         ' Any stored state other than "Normal" hides the toolbar and forces the
         ' trace-and-spectrogram view. SaveSettings always writes "Normal", so only an edited key
         ' takes this branch.
         If V = "Normal" Then Me.ToolStrip1.Visible = True Else Me.ToolStrip1.Visible = False : Sam.ViewMode = Sam.ViewModes.TraceAndSpectrogram

         boolLockRemoteDelete = CBool(RegistryKey.GetValue("LockRemoteDelete", boolLockRemoteDelete))
         tmp = RegistryKey.GetValue("LockDeletePassword", "")
         ' Paired with the Encrypt call in SaveSettings, which uses the same machine-name
         ' argument.
         If tmp.Length > 0 Then strDeleteRemotePassword = Sam.Decrypt(tmp, System.Environment.MachineName)

         SetViewMode()
         RegistryKey.Close()

         'bug event was not being called
         If Directory.Exists(txtLocalFolder.Text) Then Call LoadLocalFileList(txtLocalFolder.Text)
      Catch ex As Exception
      End Try
      LoadingSettings = False
   End Sub

   ''' <summary>
   ''' Writes the session back to the key LoadSettings reads. The key is opened writable, and any
   ''' registry error is swallowed.
   ''' </summary>
   Private Sub SaveSettings()
      Try
         Registry.CurrentUser.CreateSubKey("Software\Vision\FileViewer").Close()
         Dim RegistryKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Vision\FileViewer", True)
         ' The hostname is written only when non-empty, so clearing the box keeps the last saved
         ' host.
         If txtRemoteHostName.Text.Length > 0 Then RegistryKey.SetValue("Hostname", txtRemoteHostName.Text)
         RegistryKey.SetValue("LocalPath", txtLocalFolder.Text)
         RegistryKey.SetValue("CPMFile", txtCPMFilename.Text)
         RegistryKey.SetValue("FileMode", CInt(Sam.FileMode))
         RegistryKey.SetValue("ViewMode", CInt(Sam.ViewMode))
         RegistryKey.SetValue("LockRemoteDelete", boolLockRemoteDelete)
         RegistryKey.SetValue("LockDeletePassword", Encrypt(strDeleteRemotePassword, System.Environment.MachineName))
         RegistryKey.SetValue("WindowState", "Normal")
         RegistryKey.Close()
      Catch ex As Exception
      End Try
   End Sub

#Region " Trace Drawing "

   ''' <summary>
   ''' Makes two passes over the lines. The first finds the widest line; the second parses every
   ''' field into a zero-based array. Example: lines of 5, 7 and 6 fields give TraceCount 2 and
   ''' PCount 6, so the result is 3 rows by 7 bins.
   ''' </summary>
   Private Function LoadPowers(ByVal TraceArray As List(Of String)) As Single(,)
      Dim Temp As Single

      PCount = 0
      TraceCount = TraceArray.Count - 1

      For i As Integer = 0 To TraceCount 'columns
         Dim Point = TraceArray.Item(i)
         Dim values() As String = Point.Split(Sam.CPM_Delimiter)
         If values.Length > PCount Then PCount = values.Length
      Next

      ' PCount becomes the index of the last bin, not a count. Loops elsewhere run 0 To PCount.
      PCount -= 1

      ' Setup slider bars to adjust traces showing
      TrackBarTraceCount.Maximum = Math.Min(TraceCount, 1250)
      If TraceCount > 500 Then
         TrackBarTraceCount.Minimum = 200
         TrackBarTraceCount.Value = 400
      ElseIf TraceCount > 200 Then
         TrackBarTraceCount.Minimum = 100
         TrackBarTraceCount.Value = 200
      ElseIf TraceCount > 100 Then
         TrackBarTraceCount.Minimum = 50
         TrackBarTraceCount.Value = TraceCount
      ElseIf TraceCount = 0 Then
         TrackBarTraceCount.Minimum = 0
         TrackBarTraceCount.Value = TraceCount
      Else
         TrackBarTraceCount.Minimum = 1
         TrackBarTraceCount.Value = TraceCount
      End If
      TrackBarTraceMarker.Maximum = TraceCount
      TrackBarTraceMarker.Minimum = 1
      TrackBarFreqMarker.Maximum = PCount
      TrackBarFreqMarker.Minimum = 0
      lblFreqMarker.BorderStyle = BorderStyle.None
      lblMarkerPower.BorderStyle = BorderStyle.None
      lblMarkerTimeStamp.BorderStyle = BorderStyle.None
      lblTraceMarker.BorderStyle = BorderStyle.None
      ' Seeded at -180 and 20. A value above -180 raises MaxPwr and one below 20 lowers MinPwr, so
      ' if every power is below -180, MaxPwr stays at -180.
      MaxPwr = -180
      MinPwr = 20
      ' VB array bounds are upper indices, so this allocates (TraceCount+1) by (PCount+1) cells,
      ' all starting at 0.
      Dim Result(TraceCount, PCount) As Single

      Try
         For i As Integer = 0 To TraceArray.Count - 1 'columns
            Dim Point = TraceArray.Item(i)
            Dim values() As String = Point.Split(Sam.CPM_Delimiter)
            ' Short lines fill only their own fields; the rest of the row, and any field that
            ' fails to parse, stays 0 and does not move the power range.
            For o As Integer = 0 To Min(PCount, values.Length - 1)

               If Single.TryParse(values(o), Sam.style, Sam.cinv, Temp) Then
                  Result(i, o) = Temp
                  If Result(i, o) > MaxPwr Then MaxPwr = Result(i, o)
                  If Result(i, o) < MinPwr Then MinPwr = Result(i, o)
               End If
            Next
         Next
      Catch ex As Exception
         ' On an exception, the method logs the method name and message and returns whatever was
         ' filled so far.
         Console.WriteLine("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
      End Try
      ' The legend is redrawn only after MinPwr and MaxPwr are final for this data.
      Call HeatMapLegend(pnlScale)

      Return Result
   End Function

   ''' <summary>
   ''' Renders the waterfall. Pixel plotting runs when DrawFull is set or the last full render took
   ''' under 500 ms. Otherwise only the frame and the marker trace are drawn, which keeps slider
   ''' drags responsive on large files.
   ''' </summary>
   Private Sub DrawTraces(ByVal DrawFull As Boolean)
      If IsNothing(Pwrs) Then Exit Sub
      InDrawTraces = True 'don't let a timer event call this sub while it's active

      Dim ExecutionTime As Stopwatch = New Stopwatch()
      Dim DrewEndTrace As Boolean = True
      System.GC.Collect()
      ExecutionTime.Start()

      Dim TraceCt As Integer = TrackBarTraceCount.Value
      ' The square bitmap's side is twice the larger of bin count and visible traces. Example:
      ' PCount 500 and 400 traces give 1000 by 1000.
      Dim BWidth As Integer = Max(2 * (PCount), 2 * TraceCt)
      bitmap3D = New Bitmap(BWidth, BWidth)
      Dim g3 As Graphics = Graphics.FromImage(bitmap3D)
      Dim Color1 As Color
      g3.Clear(Color.Black)

      iTraceMarker = TrackBarTraceMarker.Value
      iFreqMarker = TrackBarFreqMarker.Value

      Dim baseWidth As Integer = bitmap3D.Width \ 2 'Middle of bottom edge
      Dim baseHeight As Integer = bitmap3D.Height \ 2 'Middle of bottom edge
      Dim curP As Integer, p As Integer, Tp As Integer

      'Draw Lower Face
      Dim P1 As New Point3D(0, TrackBarStartAt.Value, TrackBarScaling.Value * MinPwr)
      Dim P2 As New Point3D(0, TrackBarStartAt.Value + TrackBarTraceCount.Value - 1, TrackBarScaling.Value * MinPwr)
      Dim P3 As New Point3D(PCount, TrackBarStartAt.Value + TrackBarTraceCount.Value - 1, TrackBarScaling.Value * MinPwr)
      Dim P4 As New Point3D(PCount, TrackBarStartAt.Value, TrackBarScaling.Value * MinPwr)

      'Draw Upper Face
      Dim P5 As New Point3D(0, TrackBarStartAt.Value, TrackBarScaling.Value * MaxPwr)
      Dim P6 As New Point3D(0, TrackBarStartAt.Value + TrackBarTraceCount.Value - 1, TrackBarScaling.Value * MaxPwr)
      Dim P7 As New Point3D(PCount, TrackBarStartAt.Value + TrackBarTraceCount.Value - 1, TrackBarScaling.Value * MaxPwr)
      Dim P8 As New Point3D(PCount, TrackBarStartAt.Value, TrackBarScaling.Value * MaxPwr)

      ' Every point in this method and in DrawMarker is rotated X, then Y, then Z with the same
      ' angles, so all of them share one projection.
      P1 = P1.RotateX(ThreeDX).RotateY(ThreeDY).RotateZ(ThreeDZ)
      P2 = P2.RotateX(ThreeDX).RotateY(ThreeDY).RotateZ(ThreeDZ)
      P3 = P3.RotateX(ThreeDX).RotateY(ThreeDY).RotateZ(ThreeDZ)
      P4 = P4.RotateX(ThreeDX).RotateY(ThreeDY).RotateZ(ThreeDZ)
      P5 = P5.RotateX(ThreeDX).RotateY(ThreeDY).RotateZ(ThreeDZ)
      P6 = P6.RotateX(ThreeDX).RotateY(ThreeDY).RotateZ(ThreeDZ)
      P7 = P7.RotateX(ThreeDX).RotateY(ThreeDY).RotateZ(ThreeDZ)
      P8 = P8.RotateX(ThreeDX).RotateY(ThreeDY).RotateZ(ThreeDZ)
      ' The offset puts the rotated P1 at the bitmap centre. Example: a 1000-pixel bitmap with P1
      ' at (-120, 40) gives baseWidth 620 and baseHeight 460, so P1 lands at (500, 500).
      baseHeight = CInt(baseHeight - P1.Y)
      baseWidth = CInt(baseWidth - P1.X)
      P1.X += baseWidth : P1.Y += baseHeight
      P2.X += baseWidth : P2.Y += baseHeight
      P3.X += baseWidth : P3.Y += baseHeight
      P4.X += baseWidth : P4.Y += baseHeight
      P5.X += baseWidth : P5.Y += baseHeight
      P6.X += baseWidth : P6.Y += baseHeight
      P7.X += baseWidth : P7.Y += baseHeight
      P8.X += baseWidth : P8.Y += baseHeight
      'Draw outer frame

      Dim pen As New Pen(Color.DarkGray)
      If chkShowFrame.Checked Then
         g3.DrawLine(pen, CInt(P1.X), CInt(P1.Y), CInt(P5.X), CInt(P5.Y))
         g3.DrawLine(pen, CInt(P1.X), CInt(P1.Y), CInt(P2.X), CInt(P2.Y))
         g3.DrawLine(pen, CInt(P1.X), CInt(P1.Y), CInt(P4.X), CInt(P4.Y))
      End If
      Dim MouseInWindow As Boolean = pnlCPMFile.ClientRectangle.Contains(pnlCPMFile.PointToClient(Cursor.Position))
      ' TraceTime is updated only after a full render, so one slow render keeps later non-full
      ' calls in frame-only mode until a DrawFull call.
      If DrawFull OrElse TraceTime < 500 Then

         If MouseButtons = Windows.Forms.MouseButtons.None OrElse MouseInWindow Then  ' jump back to graph when mouse leaves drawing area.
            DrewEndTrace = False
            ' The extents start inverted so the first segment sets them.
            MinX = bitmap3D.Width : MaxX = 0 : MinY = bitmap3D.Height : MaxY = 0

            ' Create a Bitmap and lock the bits.
            Dim PixelFormat As System.Drawing.Imaging.PixelFormat = Imaging.PixelFormat.Format24bppRgb
            Dim rect As New Rectangle(0, 0, bitmap3D.Width, bitmap3D.Height)
            ' A 24bpp lock gives 3 bytes per pixel in B, G, R order. Rows are Stride bytes apart,
            ' and Stride may include padding, so pixel offsets use Stride rather than width times
            ' 3.
            Dim bmpData As System.Drawing.Imaging.BitmapData = bitmap3D.LockBits(rect, Imaging.ImageLockMode.ReadWrite, PixelFormat)

            ' Get the address of the first line.
            Dim ptr As IntPtr = bmpData.Scan0
            ' Declare an array to hold the bytes of the bitmap. 
            Dim bytes As Integer = (bmpData.Stride * bitmap3D.Height)
            Dim rgbValues(bytes) As Byte

            ' Copy the RGB values into the array.
            Marshal.Copy(ptr, rgbValues, 0, bytes)

            Dim firstP1 As Point3D, firstP As Integer
            firstP1 = New Point3D(0, 0, 0)
            firstP = TrackBarStartAt.Value - 1

            Dim x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer
            Dim ix As Integer, iy As Integer, pixelLoc As Integer
            ' Clamping to TraceCount keeps ctr within Pwrs' first dimension.
            Dim LastTrace As Integer = Min(TrackBarStartAt.Value - 1 + TrackBarTraceCount.Value, TraceCount)
            For ctr As Integer = firstP To LastTrace
               ' At the marker row, the byte buffer is written back and unlocked so Graphics can
               ' draw the translucent marker plane and frequency line. It is then relocked and
               ' recopied so later rows keep those pixels. Rows before the marker end up under the
               ' plane; later rows are drawn over it.
               If ctr = iTraceMarker Then
                  ' Copy the RGB values back to the bitmap
                  Marshal.Copy(rgbValues, 0, ptr, bytes)
                  bitmap3D.UnlockBits(bmpData)

                  DrawMarker(g3, bitmap3D, iTraceMarker, baseWidth, baseHeight)

                  ' A vertical line from MinPwr to MaxPwr at the marker bin on the marker trace.
                  Dim P3A As New Point3D(iFreqMarker, iTraceMarker, TrackBarScaling.Value * MinPwr)
                  P3A = P3A.RotateX(ThreeDX).RotateY(ThreeDY).RotateZ(ThreeDZ)
                  x1 = CInt(P3A.X) + baseWidth
                  y1 = CInt(P3A.Y) + baseHeight

                  Dim PTopA As New Point3D(iFreqMarker, iTraceMarker, TrackBarScaling.Value * MaxPwr)
                  PTopA = PTopA.RotateX(ThreeDX).RotateY(ThreeDY).RotateZ(ThreeDZ)
                  x2 = CInt(PTopA.X) + baseWidth
                  y2 = CInt(PTopA.Y) + baseHeight
                  g3.DrawLine(pen, x1, y1, x2, y2)
                  DrawSingleTrace()

                  ' Make sure the BitMap is exclusively locked to this process.
                  bmpData = bitmap3D.LockBits(rect, Imaging.ImageLockMode.ReadWrite, PixelFormat)
                  ptr = bmpData.Scan0
                  Marshal.Copy(ptr, rgbValues, 0, bytes)
               End If
               If ctr > -1 Then
                  ' Powers are converted to Integer here, and that whole-dB value is also the
                  ' ColorMap index.
                  curP = Pwrs(ctr, 0)

                  Dim P3D As New Point3D(0, ctr, TrackBarScaling.Value * curP)
                  P3D = P3D.RotateX(ThreeDX).RotateY(ThreeDY).RotateZ(ThreeDZ)
                  P3D.X += baseWidth : P3D.Y += baseHeight
                  x1 = CInt(P3D.X) : y1 = CInt(P3D.Y)
                  ' Each segment between neighbouring bins is rasterised by stepping one pixel
                  ' along its longer axis, with power interpolated along the way for the colour.
                  ' Example: (10,50) to (14,52) steps ix 10 to 14 while iy rises from 50 to 52.
                  For i As Integer = 1 To PCount
                     Tp = Pwrs(ctr, i)
                     Dim P2D As New Point3D(i, ctr, TrackBarScaling.Value * Tp)
                     P2D = P2D.RotateX(ThreeDX).RotateY(ThreeDY).RotateZ(ThreeDZ)
                     P2D.X += baseWidth : P2D.Y += baseHeight
                     x2 = CInt(P2D.X) : y2 = CInt(P2D.Y)
                     ' Mostly horizontal segments take this branch, steep ones the next, and
                     ' segments whose ends meet in one pixel the last.
                     If Abs(x2 - x1) > Abs(y2 - y1) AndAlso Abs(x2 - x1) > 0 Then
                        For ix = x1 To x2 Step Math.Sign(x2 - x1)
                           iy = CInt(y1 + (y2 - y1) * CSng((ix - x1) / (x2 - x1)))

                           ' Each pixel is clipped to the bitmap before its offset is computed, so
                           ' off-image points are dropped instead of indexing outside the buffer.
                           If iy >= 0 AndAlso iy < bitmap3D.Height AndAlso ix >= 0 AndAlso ix < bitmap3D.Width Then
                              p = CInt(curP + (Tp - curP) * CSng((ix - x1) / (x2 - x1)))
                              Color1 = ColorMap(p)

                              ' Example: iy 3, Stride 3000, ix 10 gives offset 9030, with B at
                              ' 9030, G at 9031 and R at 9032.
                              pixelLoc = (iy * bmpData.Stride) + (ix * 3)
                              rgbValues(pixelLoc) = Color1.B
                              rgbValues(pixelLoc + 1) = Color1.G
                              rgbValues(pixelLoc + 2) = Color1.R
                           End If
                        Next
                     ElseIf Abs(y2 - y1) > 0 Then
                        For iy = y1 To y2 Step Math.Sign(y2 - y1)
                           ix = CInt(x1 + (x2 - x1) * CSng((iy - y1) / (y2 - y1)))
                           If iy >= 0 AndAlso iy < bitmap3D.Height AndAlso ix >= 0 AndAlso ix < bitmap3D.Width Then
                              p = CInt(curP + (Tp - curP) * CSng((iy - y1) / (y2 - y1)))
                              Color1 = ColorMap(p)
                              pixelLoc = (iy * bmpData.Stride) + (ix * 3)
                              rgbValues(pixelLoc) = Color1.B
                              rgbValues(pixelLoc + 1) = Color1.G
                              rgbValues(pixelLoc + 2) = Color1.R
                           End If
                        Next
                     ElseIf y2 >= 0 AndAlso y2 < bitmap3D.Height AndAlso x2 >= 0 AndAlso x2 < bitmap3D.Width Then
                        Color1 = ColorMap(Tp)
                        pixelLoc = (y2 * bmpData.Stride) + (x2 * 3)
                        rgbValues(pixelLoc) = Color1.B
                        rgbValues(pixelLoc + 1) = Color1.G
                        rgbValues(pixelLoc + 2) = Color1.R
                     End If
                     ' Extents and the power range widen with each segment's start point as the
                     ' loop advances.
                     If MinX > x1 Then MinX = x1
                     If MaxX < x2 Then MaxX = x2
                     If MinY > y1 Then MinY = y1
                     If MaxY < y2 Then MaxY = y2
                     If MinPwr > curP Then MinPwr = curP
                     If MaxPwr < curP Then MaxPwr = curP
                     x1 = x2 : y1 = y2
                     curP = Tp
                  Next i
               End If
            Next ctr

            ' Copy the RGB values back to the bitmap
            Marshal.Copy(rgbValues, 0, ptr, bytes)
            ' Unlock the bits.
            bitmap3D.UnlockBits(bmpData)
            ExecutionTime.Stop()
            ' The time covers the whole render from the stopwatch start and decides whether the
            ' next non-full call plots pixels.
            TraceTime = CInt(ExecutionTime.ElapsedMilliseconds)
         End If ' jump back to graph when mouse leaves drawing area.
      End If

      If DrewEndTrace = True Then
         DrawSingleTrace()
      End If

      ' The nine remaining box edges, drawn over the surface.
      If chkShowFrame.Checked Then
         g3.DrawLine(pen, CInt(P6.X), CInt(P6.Y), CInt(P2.X), CInt(P2.Y))
         g3.DrawLine(pen, CInt(P6.X), CInt(P6.Y), CInt(P5.X), CInt(P5.Y))
         g3.DrawLine(pen, CInt(P6.X), CInt(P6.Y), CInt(P7.X), CInt(P7.Y))

         g3.DrawLine(pen, CInt(P3.X), CInt(P3.Y), CInt(P2.X), CInt(P2.Y))
         g3.DrawLine(pen, CInt(P3.X), CInt(P3.Y), CInt(P4.X), CInt(P4.Y))
         g3.DrawLine(pen, CInt(P3.X), CInt(P3.Y), CInt(P7.X), CInt(P7.Y))

         g3.DrawLine(pen, CInt(P8.X), CInt(P8.Y), CInt(P4.X), CInt(P4.Y))
         g3.DrawLine(pen, CInt(P8.X), CInt(P8.Y), CInt(P5.X), CInt(P5.Y))
         g3.DrawLine(pen, CInt(P8.X), CInt(P8.Y), CInt(P7.X), CInt(P7.Y))

      End If
      pen.Dispose()
      g3.Dispose()

      ' Asks the 3D panel to repaint now that bitmap3D is complete.
      pnl3DSpectrogram.Invalidate()
      InDrawTraces = False
   End Sub

   ''' <summary>
   ''' Fills a semi-transparent grey quad (alpha 122 of 255) across all bins at trace i, from MinPwr
   ''' to MaxPwr, using the same rotation and offset as the surface.
   ''' </summary>
   Private Sub DrawMarker(ByRef g As Graphics, ByRef b As Bitmap, ByVal i As Integer, ByVal bw As Integer, ByVal bh As Integer)
      'Vertical To the right
      Dim P1 As Point3D = New Point3D(0, i, TrackBarScaling.Value * MinPwr).RotateX(ThreeDX).RotateY(ThreeDY).RotateZ(ThreeDZ)
      Dim x1 As Integer = CInt(P1.X + bw)
      Dim y1 As Integer = CInt(P1.Y + bh)
      Dim P2 As Point3D = New Point3D(0, i, TrackBarScaling.Value * MaxPwr).RotateX(ThreeDX).RotateY(ThreeDY).RotateZ(ThreeDZ)
      Dim x2 As Integer = CInt(P2.X + bw)
      Dim y2 As Integer = CInt(P2.Y + bh)

      Dim P3 As Point3D = New Point3D(PCount, i, TrackBarScaling.Value * MaxPwr).RotateX(ThreeDX).RotateY(ThreeDY).RotateZ(ThreeDZ)
      Dim x3 As Integer = CInt(P3.X + bw)
      Dim y3 As Integer = CInt(P3.Y + bh)
      Dim P4 As Point3D = New Point3D(PCount, i, TrackBarScaling.Value * MinPwr).RotateX(ThreeDX).RotateY(ThreeDY).RotateZ(ThreeDZ)
      Dim x4 As Integer = CInt(P4.X + bw)
      Dim y4 As Integer = CInt(P4.Y + bh)
      ' The corner order (min left, max left, max right, min right) keeps the polygon from
      ' crossing itself.
      Dim ps() As Point = {New Point(x1, y1), New Point(x2, y2), New Point(x3, y3), New Point(x4, y4)}

      Dim gp As New Drawing2D.GraphicsPath()
      gp.AddPolygon(ps)

      Dim sb As New SolidBrush(Color.FromArgb(122, 120, 120, 120))
      Dim r As New Region(gp)
      g.FillRegion(sb, r)
      r.Dispose()
      sb.Dispose()
      gp.Dispose()
   End Sub

   ''' <summary>
   ''' Plots the marker trace as a 2D line graph in pctrMarkerTrace with a 2-pixel margin, then
   ''' updates the marker labels. The power range is padded by 10% each side. Example: MinPwr -100
   ''' and MaxPwr -40 give a scale from -106 to -34.
   ''' </summary>
   Sub DrawSingleTrace()
      Dim bitmap As Bitmap
      Dim g As Graphics

      Dim W As Integer = pctrMarkerTrace.Width
      Dim H As Integer = pctrMarkerTrace.Height
      ' Exits before creating a bitmap when the picture box has no area, since a zero-sized Bitmap
      ' cannot be created.
      If H <= 0 OrElse W <= 0 Then Exit Sub
      bitmap = New Bitmap(W, H)
      g = Graphics.FromImage(bitmap)
      g.Clear(Color.Black)
      ' Skips plotting when the marker is beyond Pwrs' last row; the black bitmap is still shown.
      If iTraceMarker <= UBound(Pwrs, 1) Then

         Dim pen As New Pen(Color.Yellow)
         ' 999 marks "no previous point", so no line is drawn at bin 0 and Pwrs(.., -1) is never
         ' read.
         Dim curY As Single = 0, lastY As Single = 999
         Dim Max As Integer = CInt(MaxPwr + 0.1 * (MaxPwr - MinPwr))
         Dim Min As Integer = CInt(MinPwr - 0.1 * (MaxPwr - MinPwr))
         Dim TH As Integer = H - 4, TW As Integer = W - 4
         Dim xTop As Integer = 2, yTop As Integer = 2
         Dim lastX As Integer = 0, curX As Integer
         For i As Integer = 0 To PCount
            ' Example: width 404 (TW 400) and PCount 200 put bin 50 at x = 2 + 100 = 102.
            curX = xTop + (i * TW \ PCount)
            ' Higher power plots nearer the top. Example: TH 200 on the -106 to -34 scale puts -70
            ' dBm at y = 2 + 200*36/72 = 102.
            curY = CSng(yTop + (TH * (Max - Pwrs(iTraceMarker, i)) / (Max - Min)))
            ' Points are clamped one pixel inside the plot box.
            If curY <= yTop Then curY = yTop + 1
            If curY >= (yTop + TH) Then curY = (yTop + TH - 1)
            If lastY < 999 Then
               ' Each segment is coloured by the average of its two end powers.
               pen.Color = ColorMap((Pwrs(iTraceMarker, i) + Pwrs(iTraceMarker, i - 1)) / 2)
               g.DrawLine(pen, CSng(lastX), lastY, CSng(curX), curY)
            End If
            lastY = curY : lastX = curX
         Next
         curX = xTop + (iFreqMarker * TW \ PCount)
         g.DrawLine(pen, curX, yTop, curX, yTop + TH)

         lblTraceMarker.Text = iTraceMarker.ToString("F0")
         ' The timestamp is the current time minus iTraceMarker minutes.
         lblMarkerTimeStamp.Text = DateAdd(DateInterval.Minute, -iTraceMarker, Now).ToString("M/dd/yy h:mm tt")
         ' The frequency is interpolated linearly across the bins. Example: Freq1 100e6, Freq2
         ' 200e6, PCount 1000 and bin 250 give 125e6.
         lblFreqMarker.Text = Sam.FormatFrequency(CLng(Freq1 + iFreqMarker * (Freq2 - Freq1) / (PCount)))
         lblMarkerPower.Text = Pwrs(iTraceMarker, iFreqMarker).ToString("F1", Sam.ci) & " dBm"
         pen.Dispose()

      End If
      g.Dispose()

      Me.pctrMarkerTrace.BackgroundImage = bitmap
      ' DoEvents processes pending messages so the new image paints at once, even when called
      ' mid-loop from DrawTraces.
      Application.DoEvents()
   End Sub

#End Region

End Class
