' Saves and loads the channel list as a hand-built XML configuration file, and starts and stops
' scanning of the listed channels. SaveConfigFile writes the global settings and then one
' ProbeConfig block per list row. LoadConfigFile reads the same elements back with a forward-only
' XmlReader and rebuilds each row by appending cells in a fixed order, so the element order in
' both methods must agree. StartScanning turns each row into a ChannelDefinition, groups the rows
' by hostname and runs one background thread per licensed host; PauseScanning aborts those
' threads. The methods share boolRunning, Sweeping, ChannelSets and strFilename, and Option
' Compare Text makes every string comparison here case-insensitive, including the Select Case
' matches and host grouping.
Option Compare Text

Imports System.ComponentModel
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Imports System.Xml
Imports System.IO
Imports ComponentOwl.BetterListView
Imports System.Web
Imports System.Text.RegularExpressions
Imports System.Data.SqlTypes
Imports System.Runtime.ConstrainedExecution
Imports System.Configuration
Imports System.Data.Common
Partial Public Class frmChnlPowerMonitor
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Builds the XML by concatenation and reads each cell through its column's DisplayIndex. A cell
  ''' is written only if the row has enough subitems, so a short row simply omits its trailing
  ''' elements.
  ''' </summary>
  Friend Sub SaveConfigFile(ByVal Filename As String)
    Dim strText As String = "<SweepMonitorConfig>" & vbCrLf
    ' "F0" writes the interval with no decimals, and LoadConfigFile parses it back with
    ' Integer.TryParse.
    strText &= vbTab & "<Interval>" & Me.updnInterval.Value.ToString("F0") & "</Interval>" & vbCrLf

    strText &= vbTab & "<Trigger>" & Trigger.ToString & "</Trigger>" & vbCrLf
    ' Stored as a word that LoadConfigFile matches against the CMPSam.Delimiters names; any
    ' delimiter other than comma or semicolon is saved as Tab.
    If Delimiter = ","c Then
      strText &= vbTab & "<Delimiter>Comma</Delimiter>" & vbCrLf
    ElseIf Delimiter = ";"c Then
      strText &= vbTab & "<Delimiter>Semicolon</Delimiter>" & vbCrLf
    Else
      strText &= vbTab & "<Delimiter>Tab</Delimiter>" & vbCrLf
    End If

    ' Boolean.ToString gives "True" or "False", which Boolean.TryParse accepts on load.
    strText &= vbTab & "<SaveTrace>" & BoolSaveTraces.ToString & "</SaveTrace>" & vbCrLf
    strText &= vbTab & "<SaveGPS>" & boolSaveGPS.ToString & "</SaveGPS>" & vbCrLf

    For Each Item As BetterListViewItem In Me.blvChannelList.Items
      strText &= vbTab & "<ProbeConfig>" & vbCrLf

      ' Escaping turns characters such as & and < in free text like descriptions into entities, so
      ' they cannot break the XML structure.
      If Item.SubItems.Count > Me.bcolIndex.DisplayIndex Then strText &= Tab2 & "<Index>" & EscapeXmlText(Item.SubItems(Me.bcolIndex.DisplayIndex).Text) & "</Index>" & vbCrLf
      If Item.SubItems.Count > Me.bcolDescription.DisplayIndex Then strText &= Tab2 & "<Description>" & EscapeXmlText(Item.SubItems(Me.bcolDescription.DisplayIndex).Text) & "</Description>" & vbCrLf
      If Item.SubItems.Count > Me.bcolHostname.DisplayIndex Then strText &= Tab2 & "<Hostname>" & EscapeXmlText(Item.SubItems(Me.bcolHostname.DisplayIndex).Text) & "</Hostname>" & vbCrLf
      If Item.SubItems.Count > Me.bcolAntenna.DisplayIndex Then strText &= Tab2 & "<Antenna>" & EscapeXmlText(Item.SubItems(Me.bcolAntenna.DisplayIndex).Text) & "</Antenna>" & vbCrLf
      If Item.SubItems.Count > Me.bcolStartFreq.DisplayIndex Then strText &= Tab2 & "<StartFreq>" & EscapeXmlText(Item.SubItems(Me.bcolStartFreq.DisplayIndex).Text) & "</StartFreq>" & vbCrLf
      If Item.SubItems.Count > Me.bcolStopFreq.DisplayIndex Then strText &= Tab2 & "<StopFreq>" & EscapeXmlText(Item.SubItems(Me.bcolStopFreq.DisplayIndex).Text) & "</StopFreq>" & vbCrLf
      If Item.SubItems.Count > Me.bcolRBW.DisplayIndex Then strText &= Tab2 & "<RBW>" & EscapeXmlText(Item.SubItems(Me.bcolRBW.DisplayIndex).Text) & "</RBW>" & vbCrLf
      If Item.SubItems.Count > Me.bcolVBW.DisplayIndex Then strText &= Tab2 & "<VBW>" & EscapeXmlText(Item.SubItems(Me.bcolVBW.DisplayIndex).Text) & "</VBW>" & vbCrLf
      If Item.SubItems.Count > Me.bcolRefLevel.DisplayIndex Then strText &= Tab2 & "<RefLevel>" & EscapeXmlText(Item.SubItems(Me.bcolRefLevel.DisplayIndex).Text) & "</RefLevel>" & vbCrLf
      If Item.SubItems.Count > Me.bcoldBperDiv.DisplayIndex Then strText &= Tab2 & "<dBPerDiv>" & EscapeXmlText(Item.SubItems(Me.bcoldBperDiv.DisplayIndex).Text) & "</dBPerDiv>" & vbCrLf
      If Item.SubItems.Count > Me.bcolPreamp.DisplayIndex Then strText &= Tab2 & "<Preamp>" & EscapeXmlText(Item.SubItems(Me.bcolPreamp.DisplayIndex).Text) & "</Preamp>" & vbCrLf
      If Item.SubItems.Count > Me.bcolDisplayPoints.DisplayIndex Then strText &= Tab2 & "<Points>" & EscapeXmlText(Item.SubItems(Me.bcolDisplayPoints.DisplayIndex).Text) & "</Points>" & vbCrLf
      If Item.SubItems.Count > Me.bcolTraceMode.DisplayIndex Then strText &= Tab2 & "<TraceMode>" & EscapeXmlText(Item.SubItems(Me.bcolTraceMode.DisplayIndex).Text) & "</TraceMode>" & vbCrLf
      If Item.SubItems.Count > Me.bcolTraceCount.DisplayIndex Then strText &= Tab2 & "<TraceCount>" & EscapeXmlText(Item.SubItems(Me.bcolTraceCount.DisplayIndex).Text) & "</TraceCount>" & vbCrLf
      ' A cell whose text starts with "segment" keeps its mask XML in Tag, and that XML is written
      ' raw so it stays as child elements. Each CR becomes CRLF plus Tab4 for indentation, and one
      ' tab before each closing Segment tag is then removed.
      If Item.SubItems.Count > Me.bcolUpperLimit.DisplayIndex Then
        If Item.SubItems(Me.bcolUpperLimit.DisplayIndex).Text.ToLower.StartsWith("segment") Then
          Dim MaskTxt As String = Item.SubItems(Me.bcolUpperLimit.DisplayIndex).Tag.ToString.Replace(ControlChars.Cr, ControlChars.CrLf & Tab4)
          MaskTxt = MaskTxt.Replace(ControlChars.Tab & "</Segment>", "</Segment>")
          strText &= String.Format("{0}{1}{2}{3}{4}{5}{6}{7}{8}", Tab2, "<UpperLimit>", vbCrLf, Tab3, MaskTxt, vbCrLf, Tab2, "</UpperLimit>", vbCrLf)
        Else
          strText &= Tab2 & "<UpperLimit>" & EscapeXmlText(Item.SubItems(Me.bcolUpperLimit.DisplayIndex).Text) & "</UpperLimit>" & vbCrLf
        End If
      End If
      If Item.SubItems.Count > Me.bcolLowerLimit.DisplayIndex Then
        ' The stored lower mask is wrapped in a Mask element. Renaming Mask to LowerLimit makes
        ' that wrapper the LowerLimit element itself, and on load ReadInnerXml yields only the
        ' segments again.
        If Item.SubItems(Me.bcolLowerLimit.DisplayIndex).Text.ToLower.StartsWith("segment") Then
          strText &= Item.SubItems(Me.bcolLowerLimit.DisplayIndex).Tag.ToString.Replace("Mask", "LowerLimit")
        Else
          strText &= Tab2 & "<LowerLimit>" & EscapeXmlText(Item.SubItems(Me.bcolLowerLimit.DisplayIndex).Text) & "</LowerLimit>" & vbCrLf
        End If
      End If
      ' Names ending in 1 and 2 mark the two-marker layout; on load, the presence of "<Marker2>"
      ' anywhere in the file selects that layout over the single Marker/DeltaMarker one.
      If Item.SubItems.Count > Me.bcolMarker1Freq.DisplayIndex Then strText &= Tab2 & "<Marker1>" & EscapeXmlText(Item.SubItems(Me.bcolMarker1Freq.DisplayIndex).Text) & "</Marker1>" & vbCrLf
      If Item.SubItems.Count > Me.bcolDeltaMarker1Freq.DisplayIndex Then strText &= Tab2 & "<DeltaMarker1>" & EscapeXmlText(Item.SubItems(Me.bcolDeltaMarker1Freq.DisplayIndex).Text) & "</DeltaMarker1>" & vbCrLf
      If Item.SubItems.Count > Me.bcolMarker1Power.DisplayIndex Then strText &= Tab2 & "<MarkerPower1>" & EscapeXmlText(Item.SubItems(Me.bcolMarker1Power.DisplayIndex).Text) & "</MarkerPower1>" & vbCrLf
      If Item.SubItems.Count > Me.bcolDeltaMarker1Power.DisplayIndex Then strText &= Tab2 & "<DeltaPower1>" & EscapeXmlText(Item.SubItems(Me.bcolDeltaMarker1Power.DisplayIndex).Text) & "</DeltaPower1>" & vbCrLf
      If Item.SubItems.Count > Me.bcolMarker2Freq.DisplayIndex Then strText &= Tab2 & "<Marker2>" & EscapeXmlText(Item.SubItems(Me.bcolMarker2Freq.DisplayIndex).Text) & "</Marker2>" & vbCrLf
      If Item.SubItems.Count > Me.bcolDeltaMarker2Freq.DisplayIndex Then strText &= Tab2 & "<DeltaMarker2>" & EscapeXmlText(Item.SubItems(Me.bcolDeltaMarker2Freq.DisplayIndex).Text) & "</DeltaMarker2>" & vbCrLf
      If Item.SubItems.Count > Me.bcolMarker2Power.DisplayIndex Then strText &= Tab2 & "<MarkerPower2>" & EscapeXmlText(Item.SubItems(Me.bcolMarker2Power.DisplayIndex).Text) & "</MarkerPower2>" & vbCrLf
      If Item.SubItems.Count > Me.bcolDeltaMarker2Power.DisplayIndex Then strText &= Tab2 & "<DeltaPower2>" & EscapeXmlText(Item.SubItems(Me.bcolDeltaMarker2Power.DisplayIndex).Text) & "</DeltaPower2>" & vbCrLf
      ' Count, PassRate and ChannelPower are written here, but LoadConfigFile fills those three
      ' columns with empty cells.
      If Item.SubItems.Count > Me.bcolPassCount.DisplayIndex Then strText &= Tab2 & "<Count>" & EscapeXmlText(Item.SubItems(Me.bcolPassCount.DisplayIndex).Text) & "</Count>" & vbCrLf
      If Item.SubItems.Count > Me.bcolPassRate.DisplayIndex Then strText &= Tab2 & "<PassRate>" & EscapeXmlText(Item.SubItems(Me.bcolPassRate.DisplayIndex).Text) & "</PassRate>" & vbCrLf
      If Item.SubItems.Count > Me.bcolChannelPower.DisplayIndex Then strText &= Tab2 & "<ChannelPower>" & EscapeXmlText(Item.SubItems(Me.bcolChannelPower.DisplayIndex).Text) & "</ChannelPower>" & vbCrLf

      strText &= vbTab & "</ProbeConfig>" & vbCrLf
    Next

    strText &= "</SweepMonitorConfig>" & vbCrLf

    ' WriteAllText replaces any existing file; only after it succeeds does the file become the
    ' current one in strFilename and the window title.
    System.IO.File.WriteAllText(Filename, strText)
    strFilename = Filename
    Me.Text = System.Windows.Forms.Application.ProductName & " - " & System.IO.Path.GetFileName(strFilename)
  End Sub

  ''' <summary>
  ''' Shared by the Load button and the Open menu item. FilterIndex 1 preselects *.cpc, and the row
  ''' height is set to 20 after the list has been refilled.
  ''' </summary>
  Friend Sub bttnLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnLoad.Click, OpenToolStripMenuItem.Click
    Dim ofd As New OpenFileDialog
    ofd.Filter = "Channel power configuration files (*.cpc)|*.cpc|All files|*.*"
    ofd.FilterIndex = 1
    ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    If ofd.ShowDialog() = DialogResult.OK Then
      LoadConfigFile(ofd.FileName)
      SetListviewRowHeight(20)
    End If
  End Sub

  ''' <summary>
  ''' When the file does not exist, the list is left as it is, but SetButtonEnabled still runs.
  ''' </summary>
  Friend Sub LoadConfigFile(ByVal Filename As String)
    If System.IO.File.Exists(Filename) Then
      Dim strCompLine As String = IO.File.ReadAllText(Filename)
      ' Only 24 characters starting at the first StartFreq tag are checked for SystemDot. This
      ' runs outside the Try below. A file with no StartFreq skips the check, but a shorter
      ' tail makes Substring throw here.
      Dim intStartFreqPos As Integer = strCompLine.IndexOf("<StartFreq>")
      If intStartFreqPos > -1 AndAlso Not strCompLine.Substring(intStartFreqPos, 24).IndexOf(SystemDot) > -1 Then
        Dim strMessage As String = "The configuration file appears to be in a different regional format. "
        strMessage &= "If you continue to load, it will likely produce unexpected results." & ControlChars.NewLine & ControlChars.NewLine
        strMessage &= "Would you like to convert this file to match the current regional settings?"
        If MsgBox(strMessage, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
          ' Each line is split on ci's group separator. A line with exactly one separator, giving
          ' two fields, has it replaced by SystemDot. For example, with "," as separator,
          ' "<StartFreq>100,5</StartFreq>" gets SystemDot in place of the comma, while lines with
          ' several separators stay unchanged. Hostname lines are skipped so a separator inside a
          ' host name is not altered.
          Dim fileLines() As String = IO.File.ReadAllLines(Filename)
          For i As Integer = 0 To fileLines.Length - 1
            Dim strLineFields() As String = fileLines(i).Split(ci.NumberFormat.NumberGroupSeparator)
            If Not fileLines(i).Contains("Hostname") AndAlso strLineFields.Length = 2 Then
              fileLines(i) = fileLines(i).Replace(ci.NumberFormat.NumberGroupSeparator, SystemDot)
            End If
          Next
          ' The converted lines overwrite the original file before it is parsed.
          System.IO.File.WriteAllLines(Filename, fileLines)
        End If
      End If
      ' Read again because the conversion may have rewritten the file. Files that contain no
      ' dBPerDiv element at all get 10 in that column for every row.
      strCompLine = System.IO.File.ReadAllText(Filename)
      Dim boolConvert As Boolean = strCompLine.Contains("dBPerDiv")

      ' The list is cleared before parsing, and the Catch clears it again, so a file that fails
      ' partway leaves no half-built rows.
      Me.blvChannelList.SuspendLayout()
      Me.blvChannelList.BeginUpdate()
      Me.blvChannelList.Items.Clear()
      Try
        ' The reader runs over the string already in memory. ReadToFollowing only searches
        ' forward, so each element must come after the previous one, in the order SaveConfigFile
        ' writes them.
        Using reader As System.Xml.XmlReader = XmlReader.Create(New StringReader(strCompLine))
          If reader.ReadToFollowing("Interval") Then
            ' VB passes the control's Value property through a temporary and writes the parsed
            ' result back after the call.
            Integer.TryParse(reader.ReadElementContentAsString, Me.updnInterval.Value)
          End If
          If reader.ReadToFollowing("Trigger") Then
            ' A name that matches none of the cases leaves Trigger unchanged; the same holds for
            ' Delimiter below.
            Select Case reader.ReadElementContentAsString
              Case CMPSam.SaveTrigger.FailsOnly.ToString
                Trigger = CMPSam.SaveTrigger.FailsOnly
              Case CMPSam.SaveTrigger.None.ToString
                Trigger = CMPSam.SaveTrigger.None
              Case CMPSam.SaveTrigger.AllResults.ToString
                Trigger = CMPSam.SaveTrigger.AllResults
            End Select
          End If
          If reader.ReadToFollowing("Delimiter") Then
            Select Case reader.ReadElementContentAsString
              Case CMPSam.Delimiters.Comma.ToString
                Delimiter = ","c
              Case CMPSam.Delimiters.Semicolon.ToString
                Delimiter = ";"c
              Case CMPSam.Delimiters.Tab.ToString
                Delimiter = ControlChars.Tab
            End Select
          End If
          If reader.ReadToFollowing("SaveTrace") Then
            Boolean.TryParse(reader.ReadElementContentAsString, BoolSaveTraces)
          End If
          If reader.ReadToFollowing("SaveGPS") Then
            Boolean.TryParse(reader.ReadElementContentAsString, boolSaveGPS)
          End If

          ' Each ProbeConfig becomes one row: the Index text is the item's own text and every
          ' other column is appended in order. A missing element appends "" or a default, so every
          ' row gets the same cell count and the columns line up.
          While reader.ReadToFollowing("ProbeConfig")
            reader.ReadToFollowing("Index")
            Dim item As BetterListViewItem = Me.blvChannelList.Items.Add(reader.ReadElementContentAsString)
            If reader.ReadToFollowing("Description") Then
              item.SubItems.Add(reader.ReadElementContentAsString)
            Else
              item.SubItems.Add("")
            End If
            If reader.ReadToFollowing("Hostname") Then
              item.SubItems.Add(reader.ReadElementContentAsString)
            Else
              item.SubItems.Add("")
            End If
            If reader.ReadToFollowing("Antenna") Then
              item.SubItems.Add(reader.ReadElementContentAsString)
            Else
              item.SubItems.Add("")
            End If
            If reader.ReadToFollowing("StartFreq") Then
              item.SubItems.Add(reader.ReadElementContentAsString)
            Else
              item.SubItems.Add("")
            End If
            If reader.ReadToFollowing("StopFreq") Then
              item.SubItems.Add(reader.ReadElementContentAsString)
            Else
              item.SubItems.Add("")
            End If
            If reader.ReadToFollowing("RBW") Then
              item.SubItems.Add(reader.ReadElementContentAsString)
            Else
              item.SubItems.Add("")
            End If
            If reader.ReadToFollowing("VBW") Then
              item.SubItems.Add(reader.ReadElementContentAsString)
            Else
              item.SubItems.Add("")
            End If
            If reader.ReadToFollowing("RefLevel") Then
              item.SubItems.Add(reader.ReadElementContentAsString)
            Else
              item.SubItems.Add("")
            End If
            ' dBPerDiv falls back to "10" when the file has no such element or this probe's lookup
            ' fails.
            If boolConvert Then
              If reader.ReadToFollowing("dBPerDiv") Then
                item.SubItems.Add(reader.ReadElementContentAsString)
              Else
                item.SubItems.Add("10")
              End If
            Else
              item.SubItems.Add("10")
            End If
            If reader.ReadToFollowing("Preamp") Then
              item.SubItems.Add(reader.ReadElementContentAsString)
            Else
              item.SubItems.Add("")
            End If
            If reader.ReadToFollowing("Points") Then
              item.SubItems.Add(reader.ReadElementContentAsString)
            Else
              item.SubItems.Add("")
            End If
            ' The whole-text Contains check comes first. A failed ReadToFollowing leaves the
            ' reader at the end of the document, so without the check a file lacking these tags
            ' would lose every element after them. Defaults are "Normal" and "20".
            If strCompLine.Contains("<TraceMode>") AndAlso reader.ReadToFollowing("TraceMode") Then
              item.SubItems.Add(reader.ReadElementContentAsString)
            Else
              item.SubItems.Add("Normal")
            End If
            If strCompLine.Contains("<TraceCount>") AndAlso reader.ReadToFollowing("TraceCount") Then
              item.SubItems.Add(reader.ReadElementContentAsString)
            Else
              item.SubItems.Add("20")
            End If
            ' ReadInnerXml returns the content as markup. Segment content shows "Segmented" and
            ' keeps the tab-stripped XML in Tag, adding a Mask wrapper only if none is present;
            ' plain content becomes the cell text.
            If reader.ReadToFollowing("UpperLimit") Then
              Dim strContent As String = reader.ReadInnerXml()
              If strContent.Contains("<Segment>") Then
                item.SubItems.Add("Segmented").Tag = If(strContent.Contains("<Mask>"), strContent.Replace(ControlChars.Tab, "").Trim(), "<Mask>" & vbCrLf & strContent.Replace(ControlChars.Tab, "") & vbCrLf & "</Mask>")
              Else
                item.SubItems.Add(strContent)
              End If
            Else
              item.SubItems.Add("")
            End If
            If reader.ReadToFollowing("LowerLimit") Then
              Dim strContent As String = reader.ReadInnerXml()
              If strContent.Contains("<Segment>") Then
                ' Always wrapped in Mask, because saving turned the Mask wrapper into the
                ' LowerLimit element and the inner content is only segments.
                item.SubItems.Add("Segmented").Tag = "<Mask>" & vbCrLf & strContent.Replace(ControlChars.Tab, "") & vbCrLf & "</Mask>"
              Else
                item.SubItems.Add(strContent)
              End If
            Else
              item.SubItems.Add("")
            End If
            ' Both branches add exactly eight cells, so the columns after the markers stay
            ' aligned. The two cells after each marker pair stay empty and are not read from the
            ' file.
            If strCompLine.Contains("<Marker2>") Then
              If reader.ReadToFollowing("Marker1") Then
                item.SubItems.Add(reader.ReadElementContentAsString)
              Else
                item.SubItems.Add("")
              End If
              If reader.ReadToFollowing("DeltaMarker1") Then
                item.SubItems.Add(reader.ReadElementContentAsString)
              Else
                item.SubItems.Add("")
              End If
              item.SubItems.Add("")
              item.SubItems.Add("")
              If reader.ReadToFollowing("Marker2") Then
                item.SubItems.Add(reader.ReadElementContentAsString)
              Else
                item.SubItems.Add("")
              End If
              If reader.ReadToFollowing("DeltaMarker2") Then
                item.SubItems.Add(reader.ReadElementContentAsString)
              Else
                item.SubItems.Add("")
              End If
              item.SubItems.Add("")
              item.SubItems.Add("")
            Else
              ' Layout with a single marker: the first pair is filled and all second-marker cells
              ' stay empty.
              If reader.ReadToFollowing("Marker") Then
                item.SubItems.Add(reader.ReadElementContentAsString)
              Else
                item.SubItems.Add("")
              End If
              If reader.ReadToFollowing("DeltaMarker") Then
                item.SubItems.Add(reader.ReadElementContentAsString)
              Else
                item.SubItems.Add("")
              End If
              item.SubItems.Add("")
              item.SubItems.Add("")
              item.SubItems.Add("")
              item.SubItems.Add("")
              item.SubItems.Add("")
              item.SubItems.Add("")
            End If
            ' Three empty cells for the result columns that SaveConfigFile writes last.
            item.SubItems.Add("")
            item.SubItems.Add("")
            item.SubItems.Add("")
          End While
        End Using
      Catch ex As Exception
        ' Any read or parse error ends up here. The list is emptied, and the file is still
        ' recorded as current below.
        Me.blvChannelList.Items.Clear()
        MsgBox("There is a problem reading the selected file." & ControlChars.NewLine & _
        "Please verify that it is a configuration file.", MsgBoxStyle.Critical)
      End Try
      Me.blvChannelList.ResumeLayout()
      Me.blvChannelList.EndUpdate()
      ' Runs whether or not parsing succeeded.
      strFilename = Filename
      Me.Text = System.Windows.Forms.Application.ProductName & " - " & System.IO.Path.GetFileName(Filename)
    End If

    SetButtonEnabled()
  End Sub

  Friend Sub bttnRunStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnRunStop.Click

    ' The button stays disabled while scanning is toggled and is re-enabled at the end. The
    ' editing buttons stay disabled while scanning runs.
    Me.bttnRunStop.Enabled = False

    If Me.boolRunning Then
      PauseScanning()
    Else
      StartScanning()
    End If

    Me.bttnSave.Enabled = Not Me.boolRunning
    Me.bttnLoad.Enabled = Not Me.boolRunning
    Me.bttnAdd.Enabled = Not Me.boolRunning
    Me.bttnDelete.Enabled = Not Me.boolRunning
    ' VB converts True to -1, so negating gives image 1 while running and 0 when stopped.
    Me.bttnRunStop.ImageIndex = -CShort(Me.boolRunning)
    Me.bttnRunStop.Enabled = True
  End Sub

  Friend Sub PauseScanning()
    ' The flag is cleared first, then each live thread is aborted and its slot is set to Nothing;
    ' slots for skipped hosts are already Nothing.
    Me.boolRunning = False

    For j As Integer = 0 To Sweeping.Count - 1
      If Not IsNothing(Sweeping(j)) Then
        Sweeping(j).Abort()
        Sweeping(j) = Nothing

      End If
    Next

    Console.WriteLine("All stopped.")
  End Sub

  Friend Sub StartScanning()
    ' Does nothing if scanning is already running or the list is empty.
    If Me.boolRunning OrElse Me.blvChannelList.Items.Count = 0 Then Return

    Dim Hosts As New List(Of String)
    Dim Sets As New List(Of List(Of CMPSam.ChannelDefinition))
    For Each Item As BetterListViewItem In Me.blvChannelList.Items
      Dim ChannelDef As New CMPSam.ChannelDefinition
      ChannelDef.ListIndex = Item.Index
      ' The finished ChannelDefinition is stored in the row's Tag.
      ChannelDef.Hostname = Item.SubItems(bcolHostname.DisplayIndex).Text.Trim
      ChannelDef.ParamString = GetSweepString(Item)
      ' When a TryParse fails, the field is set to 0. RefLevel is parsed with Sam.ci and
      ' NumberStyles.Any so it follows that culture's format.
      Integer.TryParse(Item.SubItems(bcolDisplayPoints.DisplayIndex).Text, ChannelDef.DisplayPoints)
      ChannelDef.TraceMode = Item.SubItems(bcolTraceMode.DisplayIndex).Text
      Integer.TryParse(Item.SubItems(bcolTraceCount.DisplayIndex).Text, ChannelDef.TraceCount)
      Single.TryParse(Item.SubItems(bcolRefLevel.DisplayIndex).Text, System.Globalization.NumberStyles.Any, Sam.ci, ChannelDef.RefLevel)
      Integer.TryParse(Item.SubItems(bcoldBperDiv.DisplayIndex).Text, ChannelDef.dBPerDiv)
      ChannelDef.UpperLimit = GetLimit(Item.SubItems(bcolUpperLimit.DisplayIndex), ChannelDef.UpperMask)
      ChannelDef.LowerLimit = GetLimit(Item.SubItems(bcolLowerLimit.DisplayIndex), ChannelDef.LowerMask)
      Item.Tag = ChannelDef

      ' A fresh power-vs-time buffer and counters for each run.
      Dim pt As New CPM_Module.PowerTag
      ReDim pt.Value(CPM_Module.MaxRSSiCount)
      ' Min starts at Single.MaxValue and Max at Single.MinValue, so the first sample replaces
      ' both.
      pt.MinPower = Single.MaxValue
      pt.MaxPower = Single.MinValue
      Item.SubItems(bcolChannelPower.DisplayIndex).Tag = pt
      Item.SubItems(bcolPassCount.DisplayIndex).Text = ""
      Item.SubItems(bcolPassRate.DisplayIndex).Text = ""

      ' FindIndex's predicate takes no extra argument, so the target goes through HostToFind.
      ' Hosts and Sets stay index-aligned. For example, rows on hosts A, B, A give Hosts [A, B],
      ' with rows 0 and 2 in Sets(0) and row 1 in Sets(1).
      HostToFind = ChannelDef.Hostname
      Dim j As Integer = Hosts.FindIndex(AddressOf IsHostToFind)
      If j = -1 Then
        Hosts.Add(ChannelDef.Hostname)
        Sets.Add(New List(Of CMPSam.ChannelDefinition))
        j = Hosts.Count - 1
      End If
      Sets(j).Add(ChannelDef)
    Next

    ' One sweep counter per row; the minimum count, last sweep seconds and elapsed timer start
    ' again from zero for this run.
    ReDim SweepCounts(Me.blvChannelList.Items.Count - 1)
    MinSweepCounts = 0
    LastSweepSecs = 0
    TotalElapsed.Restart()

    ChannelSets = Sets.ToArray
    ' Index j is shared by Hosts, ChannelSets, PortScannerStrategies and Sweeping.
    ReDim PortScannerStrategies(ChannelSets.Length - 1)
    ReDim Sweeping(ChannelSets.Length - 1)
    Dim Warning As String = ""
    For j As Integer = 0 To ChannelSets.Length - 1
      ' Hosts without the instrument option are not scanned.
      Dim Status As CMPSam.LicenseStatus = LicenseIsValid(Hosts(j))
      ' A rejected host keeps Nothing in its slots and adds a warning. boolRunning becomes True
      ' only once a thread starts, so if every host is rejected it stays False.
      If Status <> CMPSam.LicenseStatus.Valid Then
        Warning &= Hosts(j) & ": " & If(Status = CMPSam.LicenseStatus.NoResponse, "no response", "option 407 missing") & "  "
        Continue For
      End If
      ' Both event handlers are attached before the thread starts, so the first updates reach
      ' DisplayResults and SweepAllChannelsComplete. As background threads, the scans do not keep
      ' the process alive on exit.
      Dim ps As IPortScannerStrategy = PortScannerStrategyFactory.CreatePortScannerStrategy(ChannelSets(j), updnInterval.Value, boolSaveGPS, Sam.ConnectionManager)
      AddHandler ps.ChannelUpdated, AddressOf DisplayResults
      AddHandler ps.ChannelScanCompleted, AddressOf SweepAllChannelsComplete
      PortScannerStrategies(j) = ps
      Sweeping(j) = New Threading.Thread(AddressOf ps.ScanChannels)
      Sweeping(j).IsBackground = True
      Sweeping(j).Start()
      Me.boolRunning = True
    Next

    If Warning.Length > 0 Then
      ' The label's normal text is saved in Tag only when no warning is already showing, so a
      ' repeated start within the ten seconds does not save the warning as the text to restore.
      If Not timerLicenseWarningClear.Enabled Then lblFilename.Tag = lblFilename.Text
      lblFilename.Text = Warning
      lblFilename.ForeColor = Color.Red
      timerLicenseWarningClear.Interval = 10000
      timerLicenseWarningClear.Start()
    End If
  End Sub

  ''' <summary>
  ''' None or an empty cell gives NoMask, "Segmented" gives Segmented with the mask XML from the
  ''' cell's Tag, anything else is the limit in dBm.
  ''' </summary>
  Private Function GetLimit(Cell As BetterListViewSubItem, ByRef Mask As String) As Single
    ' Mask is always reset, so any limit that is not segmented returns an empty mask. Text that
    ' does not parse falls back to NoMask, and "None" matches in any case because of Option
    ' Compare Text.
    Dim Limit As Single = CMPSam.NoMask
    Mask = ""
    If Cell.Text.ToLower.StartsWith("segment") Then
      Mask = CStr(Cell.Tag)
      Limit = CMPSam.Segmented
    ElseIf Cell.Text.Trim.Length > 0 AndAlso Cell.Text <> "None" Then
      If Not Single.TryParse(Cell.Text, System.Globalization.NumberStyles.Any, Sam.ci, Limit) Then Limit = CMPSam.NoMask
    End If
    Return Limit
  End Function

  Private Sub timerLicenseWarningClear_Tick(sender As Object, e As EventArgs) Handles timerLicenseWarningClear.Tick
    ' One-shot timer: it stops itself and restores the label, preferring Save2Filename when set
    ' and otherwise the text saved in Tag.
    timerLicenseWarningClear.Stop()
    lblFilename.ForeColor = SystemColors.ControlText
    lblFilename.Text = If(Save2Filename.Length > 0, Save2Filename, CStr(lblFilename.Tag))
  End Sub

  Private Shared Function EscapeXmlText(ByVal s As String) As String
    ' Replaces the XML special characters (&, <, >, quote, apostrophe) with entity references.
    Return System.Security.SecurityElement.Escape(s)
  End Function

  Private Function IsHostToFind(ByVal s As String) As Boolean
    ' Because of Option Compare Text, "HostA" and "hosta" count as the same host.
    Return s = HostToFind
  End Function

End Class
