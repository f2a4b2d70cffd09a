Partial Class frmVisionMonitor
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVisionMonitor))
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblTracdDescription = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.PreviewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.pctrPreview = New System.Windows.Forms.PictureBox()
        Me.pnlPreview = New System.Windows.Forms.Panel()
        Me.HScrollBarPreview = New System.Windows.Forms.HScrollBar()
        Me.LiveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.TimerMonitor = New System.Windows.Forms.Timer(Me.components)
        Me.ImageListStatus = New System.Windows.Forms.ImageList(Me.components)
        Me.SourceHunterToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.MapToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.pnlSpectrogram = New System.Windows.Forms.Panel()
        Me.pnlTimeChart = New System.Windows.Forms.Panel()
        Me.pctrSpectrogram = New System.Windows.Forms.PictureBox()
        Me.pctrTimeChart = New System.Windows.Forms.PictureBox()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.blvBaseStations = New ComponentOwl.BetterListView.BetterListView()
        Me.bcolBaseStation = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolChannel1 = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolChannel2 = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolChannel3 = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolChannel4 = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolChannel5 = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolChannel6 = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolChannel7 = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolChannel8 = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolChannel9 = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolChannel10 = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolChannel11 = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.bcolChannel12 = New ComponentOwl.BetterListView.BetterListViewColumnHeader()
        Me.radioMaxHoldTrace = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.radioNormalTrace = New System.Windows.Forms.RadioButton()
        Me.radioMiniHoldTrace = New System.Windows.Forms.RadioButton()
        Me.pnlSweepParams = New System.Windows.Forms.Panel()
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblLastFail = New System.Windows.Forms.Label()
        Me.lblLastSweep = New System.Windows.Forms.Label()
        Me.lblPassRate = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblChannelCount = New System.Windows.Forms.Label()
        Me.lvSignalList = New Vision.BufferedListview()
        Me.colFrequency = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colBandwidth = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colOccupancy = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colChannelPower = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colAmplitude = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.MapFileViewer = New VisionAPI.ctlMapFileViewer()
        Me.lblFrequencyUnits = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopySelectedChannelDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopySelectedMonitorDetailsAllChannelsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.PasteChannelDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteChannelDetailsToEntireColumnInGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteChannelDetailsToEntireColumnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.PasteMonitorDetailsToSelectedMoniotorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteMonitorDetailsToMonitorsInGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteMonitorDetailsToAllMonitorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewVisionClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyBaseStationListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyTraceImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopySpectrogramImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyTimeChartImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyTraceDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportTraceDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetTimeFrameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator40 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowLocationEstimateOnMapToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PreferredWebBrowserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator39 = New System.Windows.Forms.ToolStripSeparator()
        Me.UseHighContrastColorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GenerateFailureReportToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportFailureReportToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NetworkHealthCheckToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BrowseReportArchiveToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportOptionsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator41 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator43 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator44 = New System.Windows.Forms.ToolStripSeparator()
        Me.HourToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Hours3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Hours6ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Hours12ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Days2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Days7ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Days14ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Days30ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Days60ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Days90ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtAttenuationLevel = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkColorScheme = New System.Windows.Forms.CheckBox()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.GroupsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddANewGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteAGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AssignBaseStationToAGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowGroupsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.pctrSpectrogramMarker = New System.Windows.Forms.PictureBox()
        Me.lblBSHostName = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.txtFrequency = New System.Windows.Forms.TextBox()
        Me.txtSector = New System.Windows.Forms.TextBox()
        Me.chkPreamp = New System.Windows.Forms.CheckBox()
        Me.chkLockParams = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.RetrieveMonitorOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateSelectedMonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateAllMonitorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblAcquire = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblLocate = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblTDOA = New System.Windows.Forms.ToolStripStatusLabel()
        Me.EnterBaseStationHeightToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.SideBarContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TraceHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MonitorMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.CollapseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.ToolStripLabelActiveChannel = New System.Windows.Forms.ToolStripLabel()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.updnTraceCount = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtTracePoints = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkFFT = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.EditChannelDelayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImgTools = New System.Windows.Forms.ImageList(Me.components)
        Me.toollabelCursor = New System.Windows.Forms.ToolStripLabel()
        Me.lblSpacer = New System.Windows.Forms.ToolStripLabel()
        Me.toolbttnFailedOnly = New System.Windows.Forms.ToolStripButton()
        Me.lblSpectrogramMarker = New System.Windows.Forms.Label()
        Me.pctrSpectrogramLegend = New System.Windows.Forms.PictureBox()
        Me.pnlSpectrogramLegend = New System.Windows.Forms.Panel()
        Me.bttnTraceMarker = New System.Windows.Forms.Button()
        Me.lblTraceMarker = New System.Windows.Forms.Label()
        Me.CursorDisplayDropDownButton = New System.Windows.Forms.ToolStripDropDownButton()
        Me.FrequecnyAndPowerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.OccupiedBandwidth3DBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OccupiedBandwidth6dBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OccupiedBandwidth9DBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OccupiedBandwidth12DBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OccupiedBandwidth16DBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OccupiedBandwidth20DBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OccupiedBandwidth25DBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OccupiedBandwidth30DBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OccupiedBandwidth40DBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OccupiedBandwidth50DBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OccupiedBandwidth60DBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.bttnXmitters = New System.Windows.Forms.Button()
        Me.XmitterContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowTranmistterLocationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        Me.LoadFromFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        Me.TransmitterLineColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WhiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GreenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BlueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrangeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BrownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowTransmittersOnMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowSelectedTransmitterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowTransmittersInActiveFrequencySpanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowAllLoadedTransmitterLocationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerResize = New System.Windows.Forms.Timer(Me.components)
        Me.bttnPlayTraces = New System.Windows.Forms.Button()
        Me.cmboTraceMode = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GTrackBar1 = New gTrackBar.gTrackBar()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtCableLoss = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtChannelDelay = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.SignalIDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.timerAudioStream = New System.Windows.Forms.Timer(Me.components)
        Me.MonitorCommunicationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearActiveStatusCurrentMonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearActiveStatusAllMonitorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator()
        Me.ResetMonitorCommunicationPortCurrentMonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResetMonitorCommunicationPortAllMonitorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetMonitorWebPortToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator()
        Me.UpdateGPSLocationCurrentMonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateGPSLocationAllMonitorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator37 = New System.Windows.Forms.ToolStripSeparator()
        Me.bttnColapseSweepParams = New System.Windows.Forms.Button()
        Me.EnableDisableChannelSweepingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnableAllChannelsOnCurrentMonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisableAllChannelsOnCurrentMonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator38 = New System.Windows.Forms.ToolStripSeparator()
        Me.EnableAllChannelsAllMonitorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisableAllChanelsAllMonitorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.timerTrackingLabel = New System.Windows.Forms.Timer(Me.components)
        Me.LogContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PauseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpectrogramScaleMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AutoScaleSpectrogramToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator42 = New System.Windows.Forms.ToolStripSeparator()
        Me.UpperLimitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LowerLimitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem17 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem18 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem23 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem24 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBmToolStripMenuItem25 = New System.Windows.Forms.ToolStripMenuItem()
        Me.bttnZoomGraph = New System.Windows.Forms.Button()
        Me.bttnGraphHelp = New System.Windows.Forms.Button()
        Me.tabSignalID = New System.Windows.Forms.TabControl()
        Me.pgSignalID = New System.Windows.Forms.TabPage()
        Me.lblProfileLabel = New System.Windows.Forms.Label()
        Me.lblChannelLabel = New System.Windows.Forms.Label()
        Me.lbSigIDMatchKnownXmitter = New System.Windows.Forms.ListBox()
        Me.pbSigIDProgress = New System.Windows.Forms.ProgressBar()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.lblSigIDChannelPower = New System.Windows.Forms.Label()
        Me.lblSigIDKnownFreq = New System.Windows.Forms.Label()
        Me.lbSigIDMatchShapeMatching = New System.Windows.Forms.ListBox()
        Me.lbSigIDMatchChannelMatching = New System.Windows.Forms.ListBox()
        Me.lblSigIDChannelMatch = New System.Windows.Forms.Label()
        Me.lblSigIDFM = New System.Windows.Forms.Label()
        Me.lblSigIDFMDeviation = New System.Windows.Forms.Label()
        Me.lblSigIDAM = New System.Windows.Forms.Label()
        Me.lblSigIDAMModulation = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lblSigIDBandwidth = New System.Windows.Forms.Label()
        Me.lblFrequency = New System.Windows.Forms.Label()
        Me.lblSigIDFrequency = New System.Windows.Forms.Label()
        Me.pgChannels = New System.Windows.Forms.TabPage()
        Me.chkShow4AllTraces = New System.Windows.Forms.CheckBox()
        Me.cmboChannelThreshold = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.comboMaskList = New System.Windows.Forms.ComboBox()
        Me.bttnMaskEditor = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtRefLevelOffset = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtReferenceLevel = New System.Windows.Forms.TextBox()
        Me.txtVBW = New System.Windows.Forms.TextBox()
        Me.txtRBW = New System.Windows.Forms.TextBox()
        Me.txtStopFreq = New System.Windows.Forms.TextBox()
        Me.txtStartFreq = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.lblStopFrequencyUnits = New System.Windows.Forms.Label()
        Me.lblStartFrequencyUnits = New System.Windows.Forms.Label()
        Me.lblTraceTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.bttnApply = New System.Windows.Forms.Button()
        Me.lblUpdateStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.FilterToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton()
        Me.NoFilterShowAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.FilterByMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterByLastSweepToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterByFailuresHourToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterByFaiTodayItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerFilterBSList = New System.Windows.Forms.Timer(Me.components)
        Me.lblCarrierFrequency = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.BaseStationContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenBaseStationInBrowserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.EditDescriptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddContactEmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.RenameBaseStationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteBaseStationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddNewBaseStationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.EditBaseStationURLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PingBaseStationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.radioAverageTrace = New System.Windows.Forms.RadioButton()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.tabSignalID.SuspendLayout()
        Me.pgSignalID.SuspendLayout()
        Me.pgChannels.SuspendLayout()
        Me.pnlSweepParams.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.pnlPreview.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.pnlSpectrogram.SuspendLayout()
        Me.pnlSpectrogramLegend.SuspendLayout()
        Me.pnlTimeChart.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.BaseStationContextMenuStrip.SuspendLayout()
        Me.SideBarContextMenuStrip.SuspendLayout()
        Me.XmitterContextMenuStrip.SuspendLayout()
        Me.LogContextMenuStrip.SuspendLayout()
        Me.SpectrogramScaleMenuStrip.SuspendLayout()
        CType(Me.pctrPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctrSpectrogram, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctrSpectrogramMarker, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctrSpectrogramLegend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctrTimeChart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnTraceCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.ReportToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1180, 24)
        Me.MenuStrip1.Visible = False
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopySelectedChannelDetailsToolStripMenuItem, Me.CopySelectedMonitorDetailsAllChannelsToolStripMenuItem, Me.ToolStripSeparator8, Me.PasteChannelDetailsToolStripMenuItem, Me.PasteChannelDetailsToEntireColumnInGroupToolStripMenuItem, Me.PasteChannelDetailsToEntireColumnToolStripMenuItem, Me.ToolStripSeparator10, Me.PasteMonitorDetailsToSelectedMoniotorToolStripMenuItem, Me.PasteMonitorDetailsToMonitorsInGroupToolStripMenuItem, Me.PasteMonitorDetailsToAllMonitorsToolStripMenuItem, Me.ToolStripSeparator15, Me.ViewVisionClipboardToolStripMenuItem, Me.ToolStripSeparator20, Me.CopyBaseStationListToolStripMenuItem, Me.ToolStripSeparator28, Me.CopyTraceImageToolStripMenuItem, Me.CopySpectrogramImageToolStripMenuItem, Me.CopyTimeChartImageToolStripMenuItem, Me.ToolStripSeparator30, Me.CopyTraceDataToolStripMenuItem, Me.ExportTraceDataToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'CopySelectedChannelDetailsToolStripMenuItem
        '
        Me.CopySelectedChannelDetailsToolStripMenuItem.Name = "CopySelectedChannelDetailsToolStripMenuItem"
        Me.CopySelectedChannelDetailsToolStripMenuItem.Text = "Copy Selected Channel Details"
        '
        'CopySelectedMonitorDetailsAllChannelsToolStripMenuItem
        '
        Me.CopySelectedMonitorDetailsAllChannelsToolStripMenuItem.Name = "CopySelectedMonitorDetailsAllChannelsToolStripMenuItem"
        Me.CopySelectedMonitorDetailsAllChannelsToolStripMenuItem.Text = "Copy Selected Monitor Details (All Channels)"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 6)
        '
        'PasteChannelDetailsToolStripMenuItem
        '
        Me.PasteChannelDetailsToolStripMenuItem.Name = "PasteChannelDetailsToolStripMenuItem"
        Me.PasteChannelDetailsToolStripMenuItem.Text = "Paste Channel Details"
        '
        'PasteChannelDetailsToEntireColumnInGroupToolStripMenuItem
        '
        Me.PasteChannelDetailsToEntireColumnInGroupToolStripMenuItem.Name = "PasteChannelDetailsToEntireColumnInGroupToolStripMenuItem"
        Me.PasteChannelDetailsToEntireColumnInGroupToolStripMenuItem.Text = "Paste Channel Details to Entire Column in Group"
        '
        'PasteChannelDetailsToEntireColumnToolStripMenuItem
        '
        Me.PasteChannelDetailsToEntireColumnToolStripMenuItem.Name = "PasteChannelDetailsToEntireColumnToolStripMenuItem"
        Me.PasteChannelDetailsToEntireColumnToolStripMenuItem.Text = "Paste Channel Details to Entire Column"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 6)
        '
        'PasteMonitorDetailsToSelectedMoniotorToolStripMenuItem
        '
        Me.PasteMonitorDetailsToSelectedMoniotorToolStripMenuItem.Name = "PasteMonitorDetailsToSelectedMoniotorToolStripMenuItem"
        Me.PasteMonitorDetailsToSelectedMoniotorToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteMonitorDetailsToSelectedMoniotorToolStripMenuItem.Text = "Paste Monitor Details to Selected Monitor"
        '
        'PasteMonitorDetailsToMonitorsInGroupToolStripMenuItem
        '
        Me.PasteMonitorDetailsToMonitorsInGroupToolStripMenuItem.Name = "PasteMonitorDetailsToMonitorsInGroupToolStripMenuItem"
        Me.PasteMonitorDetailsToMonitorsInGroupToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.PasteMonitorDetailsToMonitorsInGroupToolStripMenuItem.Text = "Paste Monitor Details to Monitors in Group"
        '
        'PasteMonitorDetailsToAllMonitorsToolStripMenuItem
        '
        Me.PasteMonitorDetailsToAllMonitorsToolStripMenuItem.Name = "PasteMonitorDetailsToAllMonitorsToolStripMenuItem"
        Me.PasteMonitorDetailsToAllMonitorsToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.PasteMonitorDetailsToAllMonitorsToolStripMenuItem.Text = "Paste Monitor Details to All Monitors"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(6, 6)
        '
        'ViewVisionClipboardToolStripMenuItem
        '
        Me.ViewVisionClipboardToolStripMenuItem.Name = "ViewVisionClipboardToolStripMenuItem"
        Me.ViewVisionClipboardToolStripMenuItem.Text = "View Vision Clipboard"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(6, 6)
        '
        'CopyBaseStationListToolStripMenuItem
        '
        Me.CopyBaseStationListToolStripMenuItem.Name = "CopyBaseStationListToolStripMenuItem"
        Me.CopyBaseStationListToolStripMenuItem.Text = "Copy Base Station List"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(6, 6)
        '
        'CopyTraceImageToolStripMenuItem
        '
        Me.CopyTraceImageToolStripMenuItem.Name = "CopyTraceImageToolStripMenuItem"
        Me.CopyTraceImageToolStripMenuItem.Text = "Copy Trace Image"
        '
        'CopySpectrogramImageToolStripMenuItem
        '
        Me.CopySpectrogramImageToolStripMenuItem.Name = "CopySpectrogramImageToolStripMenuItem"
        Me.CopySpectrogramImageToolStripMenuItem.Text = "Copy Spectrogram Image"
        '
        'CopyTimeChartImageToolStripMenuItem
        '
        Me.CopyTimeChartImageToolStripMenuItem.Name = "CopyTimeChartImageToolStripMenuItem"
        Me.CopyTimeChartImageToolStripMenuItem.Text = "Copy Time Chart Image"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(6, 6)
        '
        'CopyTraceDataToolStripMenuItem
        '
        Me.CopyTraceDataToolStripMenuItem.Name = "CopyTraceDataToolStripMenuItem"
        Me.CopyTraceDataToolStripMenuItem.Text = "Copy Trace Data"
        '
        'ExportTraceDataToolStripMenuItem
        '
        Me.ExportTraceDataToolStripMenuItem.Name = "ExportTraceDataToolStripMenuItem"
        Me.ExportTraceDataToolStripMenuItem.Text = "Export Trace Data..."
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetTimeFrameToolStripMenuItem, Me.ToolStripSeparator40, Me.ShowLocationEstimateOnMapToolStripMenuItem1, Me.PreferredWebBrowserToolStripMenuItem, Me.ToolStripSeparator39, Me.UseHighContrastColorsToolStripMenuItem})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'SetTimeFrameToolStripMenuItem
        '
        Me.SetTimeFrameToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HourToolStripMenuItem, Me.Hours3ToolStripMenuItem, Me.Hours6ToolStripMenuItem, Me.Hours12ToolStripMenuItem, Me.DayToolStripMenuItem, Me.Days2ToolStripMenuItem, Me.Days7ToolStripMenuItem, Me.Days14ToolStripMenuItem, Me.Days30ToolStripMenuItem, Me.Days60ToolStripMenuItem, Me.Days90ToolStripMenuItem})
        Me.SetTimeFrameToolStripMenuItem.Name = "SetTimeFrameToolStripMenuItem"
        Me.SetTimeFrameToolStripMenuItem.Text = "Set Time Frame"
        '
        'HourToolStripMenuItem
        '
        Me.HourToolStripMenuItem.Name = "HourToolStripMenuItem"
        Me.HourToolStripMenuItem.Text = "1 Hour"
        '
        'Hours3ToolStripMenuItem
        '
        Me.Hours3ToolStripMenuItem.Name = "Hours3ToolStripMenuItem"
        Me.Hours3ToolStripMenuItem.Text = "3 Hours"
        '
        'Hours6ToolStripMenuItem
        '
        Me.Hours6ToolStripMenuItem.Name = "Hours6ToolStripMenuItem"
        Me.Hours6ToolStripMenuItem.Text = "6 Hours"
        '
        'Hours12ToolStripMenuItem
        '
        Me.Hours12ToolStripMenuItem.Name = "Hours12ToolStripMenuItem"
        Me.Hours12ToolStripMenuItem.Text = "12 Hours"
        '
        'DayToolStripMenuItem
        '
        Me.DayToolStripMenuItem.Name = "DayToolStripMenuItem"
        Me.DayToolStripMenuItem.Text = "1 Day"
        '
        'Days2ToolStripMenuItem
        '
        Me.Days2ToolStripMenuItem.Name = "Days2ToolStripMenuItem"
        Me.Days2ToolStripMenuItem.Text = "2 Days"
        '
        'Days7ToolStripMenuItem
        '
        Me.Days7ToolStripMenuItem.Name = "Days7ToolStripMenuItem"
        Me.Days7ToolStripMenuItem.Text = "7 Days"
        '
        'Days14ToolStripMenuItem
        '
        Me.Days14ToolStripMenuItem.Name = "Days14ToolStripMenuItem"
        Me.Days14ToolStripMenuItem.Text = "14 Days"
        '
        'Days30ToolStripMenuItem
        '
        Me.Days30ToolStripMenuItem.Name = "Days30ToolStripMenuItem"
        Me.Days30ToolStripMenuItem.Text = "30 Days"
        '
        'Days60ToolStripMenuItem
        '
        Me.Days60ToolStripMenuItem.Name = "Days60ToolStripMenuItem"
        Me.Days60ToolStripMenuItem.Text = "60 Days"
        '
        'Days90ToolStripMenuItem
        '
        Me.Days90ToolStripMenuItem.Name = "Days90ToolStripMenuItem"
        Me.Days90ToolStripMenuItem.Text = "90 Days"
        '
        'ToolStripSeparator40
        '
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        Me.ToolStripSeparator40.Size = New System.Drawing.Size(6, 6)
        '
        'ShowLocationEstimateOnMapToolStripMenuItem1
        '
        Me.ShowLocationEstimateOnMapToolStripMenuItem1.Name = "ShowLocationEstimateOnMapToolStripMenuItem1"
        Me.ShowLocationEstimateOnMapToolStripMenuItem1.Text = "Show Location Estimate on Map"
        '
        'PreferredWebBrowserToolStripMenuItem
        '
        Me.PreferredWebBrowserToolStripMenuItem.Name = "PreferredWebBrowserToolStripMenuItem"
        Me.PreferredWebBrowserToolStripMenuItem.Text = "Preferred Web Browser..."
        '
        'ToolStripSeparator39
        '
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        Me.ToolStripSeparator39.Size = New System.Drawing.Size(6, 6)
        '
        'UseHighContrastColorsToolStripMenuItem
        '
        Me.UseHighContrastColorsToolStripMenuItem.Name = "UseHighContrastColorsToolStripMenuItem"
        Me.UseHighContrastColorsToolStripMenuItem.Text = "Use High Contrast Colors"
        '
        'ReportToolStripMenuItem
        '
        Me.ReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GenerateFailureReportToolStripMenuItem1, Me.ExportFailureReportToolStripMenuItem1, Me.ToolStripSeparator41, Me.NetworkHealthCheckToolStripMenuItem1, Me.ToolStripSeparator43, Me.BrowseReportArchiveToolStripMenuItem1, Me.ToolStripSeparator44, Me.ReportOptionsToolStripMenuItem1})
        Me.ReportToolStripMenuItem.Name = "ReportToolStripMenuItem"
        Me.ReportToolStripMenuItem.Text = "Report"
        '
        'GenerateFailureReportToolStripMenuItem1
        '
        Me.GenerateFailureReportToolStripMenuItem1.Name = "GenerateFailureReportToolStripMenuItem1"
        Me.GenerateFailureReportToolStripMenuItem1.Text = "Generate Failure Report"
        '
        'ExportFailureReportToolStripMenuItem1
        '
        Me.ExportFailureReportToolStripMenuItem1.Name = "ExportFailureReportToolStripMenuItem1"
        Me.ExportFailureReportToolStripMenuItem1.Text = "Export Failure Report"
        '
        'ToolStripSeparator41
        '
        Me.ToolStripSeparator41.Name = "ToolStripSeparator41"
        Me.ToolStripSeparator41.Size = New System.Drawing.Size(6, 6)
        '
        'NetworkHealthCheckToolStripMenuItem1
        '
        Me.NetworkHealthCheckToolStripMenuItem1.Name = "NetworkHealthCheckToolStripMenuItem1"
        Me.NetworkHealthCheckToolStripMenuItem1.Text = "Network Health Check"
        '
        'ToolStripSeparator43
        '
        Me.ToolStripSeparator43.Name = "ToolStripSeparator43"
        Me.ToolStripSeparator43.Size = New System.Drawing.Size(6, 6)
        '
        'BrowseReportArchiveToolStripMenuItem1
        '
        Me.BrowseReportArchiveToolStripMenuItem1.Name = "BrowseReportArchiveToolStripMenuItem1"
        Me.BrowseReportArchiveToolStripMenuItem1.Text = "Browse Report Archive"
        '
        'ToolStripSeparator44
        '
        Me.ToolStripSeparator44.Name = "ToolStripSeparator44"
        Me.ToolStripSeparator44.Size = New System.Drawing.Size(6, 6)
        '
        'ReportOptionsToolStripMenuItem1
        '
        Me.ReportOptionsToolStripMenuItem1.Name = "ReportOptionsToolStripMenuItem1"
        Me.ReportOptionsToolStripMenuItem1.Text = "Report Options..."
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PreviewToolStripButton, Me.MapToolStripButton, Me.ToolStripSeparator11, Me.LiveToolStripButton, Me.ToolStripSeparator12, Me.ToolStripTextBox1, Me.SourceHunterToolStripButton, Me.ToolStripSeparator13, Me.FilterToolStripDropDownButton, Me.ToolStripSeparator14, Me.ToolStripSeparator16, Me.ToolStripLabelActiveChannel, Me.CursorDisplayDropDownButton, Me.lblSpacer, Me.toolbttnFailedOnly, Me.toollabelCursor})
        Me.ToolStrip1.CanOverflow = False
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1180, 25)
        Me.ToolStrip1.TabIndex = 1
        '
        'PreviewToolStripButton
        '
        Me.PreviewToolStripButton.Name = "PreviewToolStripButton"
        Me.PreviewToolStripButton.Text = "Trace"
        Me.PreviewToolStripButton.ToolTipText = "Show the trace history"
        '
        'MapToolStripButton
        '
        Me.MapToolStripButton.Name = "MapToolStripButton"
        Me.MapToolStripButton.Text = "Map"
        Me.MapToolStripButton.ToolTipText = "Show the monitor map"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 6)
        '
        'LiveToolStripButton
        '
        Me.LiveToolStripButton.Enabled = False
        Me.LiveToolStripButton.Name = "LiveToolStripButton"
        Me.LiveToolStripButton.Text = "Live"
        Me.LiveToolStripButton.ToolTipText = "Live traces of the selected channel"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 6)
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(120, 25)
        Me.ToolStripTextBox1.TextBox.MinimumSize = New System.Drawing.Size(120, 0)
        Me.ToolStripTextBox1.ToolTipText = "Find a base station"
        '
        'SourceHunterToolStripButton
        '
        Me.SourceHunterToolStripButton.Name = "SourceHunterToolStripButton"
        Me.SourceHunterToolStripButton.Text = "Find Next"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 6)
        '
        'FilterToolStripDropDownButton
        '
        Me.FilterToolStripDropDownButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NoFilterShowAllToolStripMenuItem, Me.ToolStripSeparator2, Me.FilterByMapToolStripMenuItem, Me.FilterByLastSweepToolStripMenuItem, Me.FilterByFailuresHourToolStripMenuItem, Me.FilterByFaiTodayItem})
        Me.FilterToolStripDropDownButton.Name = "FilterToolStripDropDownButton"
        Me.FilterToolStripDropDownButton.Text = "None"
        Me.FilterToolStripDropDownButton.ToolTipText = "Filter the base station list"
        '
        'NoFilterShowAllToolStripMenuItem
        '
        Me.NoFilterShowAllToolStripMenuItem.Name = "NoFilterShowAllToolStripMenuItem"
        Me.NoFilterShowAllToolStripMenuItem.Text = "No Filter (Show All)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 6)
        '
        'FilterByMapToolStripMenuItem
        '
        Me.FilterByMapToolStripMenuItem.Name = "FilterByMapToolStripMenuItem"
        Me.FilterByMapToolStripMenuItem.Text = "Filter by Map"
        '
        'FilterByLastSweepToolStripMenuItem
        '
        Me.FilterByLastSweepToolStripMenuItem.Name = "FilterByLastSweepToolStripMenuItem"
        Me.FilterByLastSweepToolStripMenuItem.Text = "Failed on Last Sweep"
        '
        'FilterByFailuresHourToolStripMenuItem
        '
        Me.FilterByFailuresHourToolStripMenuItem.Name = "FilterByFailuresHourToolStripMenuItem"
        Me.FilterByFailuresHourToolStripMenuItem.Text = "Failed in the Last Hour"
        '
        'FilterByFaiTodayItem
        '
        Me.FilterByFaiTodayItem.Name = "FilterByFaiTodayItem"
        Me.FilterByFaiTodayItem.Text = "Failed in the Last Day"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 6)
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(6, 6)
        '
        'ToolStripLabelActiveChannel
        '
        Me.ToolStripLabelActiveChannel.Name = "ToolStripLabelActiveChannel"
        Me.ToolStripLabelActiveChannel.Text = ""
        '
        'CursorDisplayDropDownButton
        '
        Me.CursorDisplayDropDownButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FrequecnyAndPowerToolStripMenuItem, Me.ToolStripSeparator32, Me.OccupiedBandwidth3DBToolStripMenuItem, Me.OccupiedBandwidth6dBToolStripMenuItem, Me.OccupiedBandwidth9DBToolStripMenuItem, Me.OccupiedBandwidth12DBToolStripMenuItem, Me.OccupiedBandwidth16DBToolStripMenuItem, Me.OccupiedBandwidth20DBToolStripMenuItem, Me.OccupiedBandwidth25DBToolStripMenuItem, Me.OccupiedBandwidth30DBToolStripMenuItem, Me.OccupiedBandwidth40DBToolStripMenuItem, Me.OccupiedBandwidth50DBToolStripMenuItem, Me.OccupiedBandwidth60DBToolStripMenuItem})
        Me.CursorDisplayDropDownButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.CursorDisplayDropDownButton.Name = "CursorDisplayDropDownButton"
        Me.CursorDisplayDropDownButton.Text = "Cursor"
        '
        'FrequecnyAndPowerToolStripMenuItem
        '
        Me.FrequecnyAndPowerToolStripMenuItem.Name = "FrequecnyAndPowerToolStripMenuItem"
        Me.FrequecnyAndPowerToolStripMenuItem.Text = "Frequency and Power"
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(6, 6)
        '
        'OccupiedBandwidth3DBToolStripMenuItem
        '
        Me.OccupiedBandwidth3DBToolStripMenuItem.Name = "OccupiedBandwidth3DBToolStripMenuItem"
        Me.OccupiedBandwidth3DBToolStripMenuItem.Text = "Occupied Bandwidth (-3 dB)"
        '
        'OccupiedBandwidth6dBToolStripMenuItem
        '
        Me.OccupiedBandwidth6dBToolStripMenuItem.Name = "OccupiedBandwidth6dBToolStripMenuItem"
        Me.OccupiedBandwidth6dBToolStripMenuItem.Text = "Occupied Bandwidth (-6 dB)"
        '
        'OccupiedBandwidth9DBToolStripMenuItem
        '
        Me.OccupiedBandwidth9DBToolStripMenuItem.Name = "OccupiedBandwidth9DBToolStripMenuItem"
        Me.OccupiedBandwidth9DBToolStripMenuItem.Text = "Occupied Bandwidth (-9 dB)"
        '
        'OccupiedBandwidth12DBToolStripMenuItem
        '
        Me.OccupiedBandwidth12DBToolStripMenuItem.Name = "OccupiedBandwidth12DBToolStripMenuItem"
        Me.OccupiedBandwidth12DBToolStripMenuItem.Text = "Occupied Bandwidth (-12 dB)"
        '
        'OccupiedBandwidth16DBToolStripMenuItem
        '
        Me.OccupiedBandwidth16DBToolStripMenuItem.Name = "OccupiedBandwidth16DBToolStripMenuItem"
        Me.OccupiedBandwidth16DBToolStripMenuItem.Text = "Occupied Bandwidth (-16 dB)"
        '
        'OccupiedBandwidth20DBToolStripMenuItem
        '
        Me.OccupiedBandwidth20DBToolStripMenuItem.Name = "OccupiedBandwidth20DBToolStripMenuItem"
        Me.OccupiedBandwidth20DBToolStripMenuItem.Text = "Occupied Bandwidth (-20 dB)"
        '
        'OccupiedBandwidth25DBToolStripMenuItem
        '
        Me.OccupiedBandwidth25DBToolStripMenuItem.Name = "OccupiedBandwidth25DBToolStripMenuItem"
        Me.OccupiedBandwidth25DBToolStripMenuItem.Text = "Occupied Bandwidth (-25 dB)"
        '
        'OccupiedBandwidth30DBToolStripMenuItem
        '
        Me.OccupiedBandwidth30DBToolStripMenuItem.Name = "OccupiedBandwidth30DBToolStripMenuItem"
        Me.OccupiedBandwidth30DBToolStripMenuItem.Text = "Occupied Bandwidth (-30 dB)"
        '
        'OccupiedBandwidth40DBToolStripMenuItem
        '
        Me.OccupiedBandwidth40DBToolStripMenuItem.Name = "OccupiedBandwidth40DBToolStripMenuItem"
        Me.OccupiedBandwidth40DBToolStripMenuItem.Text = "Occupied Bandwidth (-40 dB)"
        '
        'OccupiedBandwidth50DBToolStripMenuItem
        '
        Me.OccupiedBandwidth50DBToolStripMenuItem.Name = "OccupiedBandwidth50DBToolStripMenuItem"
        Me.OccupiedBandwidth50DBToolStripMenuItem.Text = "Occupied Bandwidth (-50 dB)"
        '
        'OccupiedBandwidth60DBToolStripMenuItem
        '
        Me.OccupiedBandwidth60DBToolStripMenuItem.Name = "OccupiedBandwidth60DBToolStripMenuItem"
        Me.OccupiedBandwidth60DBToolStripMenuItem.Text = "Occupied Bandwidth (-60 dB)"
        '
        'lblSpacer
        '
        Me.lblSpacer.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblSpacer.AutoSize = False
        Me.lblSpacer.Name = "lblSpacer"
        Me.lblSpacer.Size = New System.Drawing.Size(12, 22)
        Me.lblSpacer.Text = "   "
        '
        'toolbttnFailedOnly
        '
        Me.toolbttnFailedOnly.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolbttnFailedOnly.AutoSize = False
        Me.toolbttnFailedOnly.Image = CType(resources.GetObject("toolbttnFailedOnly.Image"), System.Drawing.Image)
        Me.toolbttnFailedOnly.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolbttnFailedOnly.Name = "toolbttnFailedOnly"
        Me.toolbttnFailedOnly.Size = New System.Drawing.Size(96, 22)
        Me.toolbttnFailedOnly.Text = "Failed Only"
        Me.toolbttnFailedOnly.ToolTipText = "Show failed traces only"
        '
        'toollabelCursor
        '
        Me.toollabelCursor.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toollabelCursor.AutoSize = False
        Me.toollabelCursor.Name = "toollabelCursor"
        Me.toollabelCursor.Size = New System.Drawing.Size(180, 22)
        Me.toollabelCursor.Text = "[Frequency, Power]"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.lblTraceTime, Me.lblBSHostName, Me.lblAcquire, Me.lblLocate, Me.lblTDOA, Me.lblUpdateStatus, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 738)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1180, 22)
        Me.StatusStrip1.TabIndex = 2
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Spring = True
        Me.lblStatus.Text = ""
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTraceTime
        '
        Me.lblTraceTime.Name = "lblTraceTime"
        Me.lblTraceTime.Text = "..."
        '
        'lblBSHostName
        '
        Me.lblBSHostName.Name = "lblBSHostName"
        Me.lblBSHostName.Text = "   "
        '
        'lblAcquire
        '
        Me.lblAcquire.Name = "lblAcquire"
        Me.lblAcquire.Text = ""
        Me.lblAcquire.ToolTipText = "Monitor & Acquire (option 400)"
        '
        'lblLocate
        '
        Me.lblLocate.Name = "lblLocate"
        Me.lblLocate.Text = ""
        Me.lblLocate.ToolTipText = "Locator (option 401)"
        '
        'lblTDOA
        '
        Me.lblTDOA.Name = "lblTDOA"
        Me.lblTDOA.Text = ""
        Me.lblTDOA.ToolTipText = "TDOA (option 402)"
        '
        'lblUpdateStatus
        '
        Me.lblUpdateStatus.Name = "lblUpdateStatus"
        Me.lblUpdateStatus.Text = ""
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlSweepParams)
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 49)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Size = New System.Drawing.Size(1180, 689)
        Me.SplitContainer1.SplitterDistance = 460
        Me.SplitContainer1.TabIndex = 0
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.blvBaseStations)
        Me.SplitContainer4.Panel2.Controls.Add(Me.MapFileViewer)
        Me.SplitContainer4.Panel2.Controls.Add(Me.tabSignalID)
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer4.Size = New System.Drawing.Size(440, 344)
        Me.SplitContainer4.SplitterDistance = 180
        Me.SplitContainer4.TabIndex = 0
        '
        'blvBaseStations
        '
        Me.blvBaseStations.Columns.AddRange(New ComponentOwl.BetterListView.BetterListViewColumnHeader() {Me.bcolBaseStation, Me.bcolChannel1, Me.bcolChannel2, Me.bcolChannel3, Me.bcolChannel4, Me.bcolChannel5, Me.bcolChannel6, Me.bcolChannel7, Me.bcolChannel8, Me.bcolChannel9, Me.bcolChannel10, Me.bcolChannel11, Me.bcolChannel12})
        Me.blvBaseStations.Dock = System.Windows.Forms.DockStyle.Fill
        Me.blvBaseStations.Location = New System.Drawing.Point(0, 0)
        Me.blvBaseStations.Name = "blvBaseStations"
        Me.blvBaseStations.Size = New System.Drawing.Size(440, 152)
        Me.blvBaseStations.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Button4)
        Me.Panel3.Controls.Add(Me.lblTracdDescription)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 152)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(440, 28)
        Me.Panel3.TabIndex = 1
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(2, 2)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(110, 24)
        Me.Button4.TabIndex = 0
        Me.Button4.Text = "Side Bar..."
        Me.Button4.UseVisualStyleBackColor = True
        '
        'lblTracdDescription
        '
        Me.lblTracdDescription.AutoSize = True
        Me.lblTracdDescription.Location = New System.Drawing.Point(120, 7)
        Me.lblTracdDescription.Name = "lblTracdDescription"
        Me.lblTracdDescription.Text = ""
        '
        'MapFileViewer
        '
        Me.MapFileViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MapFileViewer.Location = New System.Drawing.Point(0, 0)
        Me.MapFileViewer.Name = "MapFileViewer"
        Me.MapFileViewer.Size = New System.Drawing.Size(440, 160)
        Me.MapFileViewer.TabIndex = 0
        '
        'tabSignalID
        '
        Me.tabSignalID.Controls.Add(Me.pgSignalID)
        Me.tabSignalID.Controls.Add(Me.pgChannels)
        Me.tabSignalID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabSignalID.Location = New System.Drawing.Point(0, 0)
        Me.tabSignalID.Name = "tabSignalID"
        Me.tabSignalID.SelectedIndex = 0
        Me.tabSignalID.Size = New System.Drawing.Size(440, 300)
        Me.tabSignalID.TabIndex = 1
        Me.tabSignalID.Visible = False
        '
        'pgSignalID
        '
        Me.pgSignalID.Controls.Add(Me.lblSigIDKnownFreq)
        Me.pgSignalID.Controls.Add(Me.lbSigIDMatchKnownXmitter)
        Me.pgSignalID.Controls.Add(Me.lblSigIDChannelMatch)
        Me.pgSignalID.Controls.Add(Me.lblChannelLabel)
        Me.pgSignalID.Controls.Add(Me.lbSigIDMatchChannelMatching)
        Me.pgSignalID.Controls.Add(Me.lblProfileLabel)
        Me.pgSignalID.Controls.Add(Me.lbSigIDMatchShapeMatching)
        Me.pgSignalID.Controls.Add(Me.lblFrequency)
        Me.pgSignalID.Controls.Add(Me.lblSigIDFrequency)
        Me.pgSignalID.Controls.Add(Me.Label30)
        Me.pgSignalID.Controls.Add(Me.lblSigIDBandwidth)
        Me.pgSignalID.Controls.Add(Me.Label37)
        Me.pgSignalID.Controls.Add(Me.lblSigIDChannelPower)
        Me.pgSignalID.Controls.Add(Me.lblSigIDFM)
        Me.pgSignalID.Controls.Add(Me.lblSigIDFMDeviation)
        Me.pgSignalID.Controls.Add(Me.lblSigIDAM)
        Me.pgSignalID.Controls.Add(Me.lblSigIDAMModulation)
        Me.pgSignalID.Controls.Add(Me.pbSigIDProgress)
        Me.pgSignalID.BackColor = System.Drawing.Color.White
        Me.pgSignalID.Location = New System.Drawing.Point(4, 22)
        Me.pgSignalID.Name = "pgSignalID"
        Me.pgSignalID.Padding = New System.Windows.Forms.Padding(3)
        Me.pgSignalID.Size = New System.Drawing.Size(432, 274)
        Me.pgSignalID.TabIndex = 0
        Me.pgSignalID.Text = "Signal ID"
        '
        'lblSigIDKnownFreq
        '
        Me.lblSigIDKnownFreq.AutoSize = False
        Me.lblSigIDKnownFreq.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSigIDKnownFreq.Location = New System.Drawing.Point(4, 6)
        Me.lblSigIDKnownFreq.Name = "lblSigIDKnownFreq"
        Me.lblSigIDKnownFreq.Size = New System.Drawing.Size(160, 17)
        Me.lblSigIDKnownFreq.Text = "Known Transmitters"
        '
        'lbSigIDMatchKnownXmitter
        '
        Me.lbSigIDMatchKnownXmitter.FormattingEnabled = True
        Me.lbSigIDMatchKnownXmitter.IntegralHeight = False
        Me.lbSigIDMatchKnownXmitter.Location = New System.Drawing.Point(4, 27)
        Me.lbSigIDMatchKnownXmitter.Name = "lbSigIDMatchKnownXmitter"
        Me.lbSigIDMatchKnownXmitter.Size = New System.Drawing.Size(236, 64)
        Me.lbSigIDMatchKnownXmitter.TabIndex = 0
        '
        'lblSigIDChannelMatch
        '
        Me.lblSigIDChannelMatch.AutoSize = False
        Me.lblSigIDChannelMatch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSigIDChannelMatch.Location = New System.Drawing.Point(4, 91)
        Me.lblSigIDChannelMatch.Name = "lblSigIDChannelMatch"
        Me.lblSigIDChannelMatch.Size = New System.Drawing.Size(160, 17)
        Me.lblSigIDChannelMatch.Text = "Channel Matching"
        '
        'lblChannelLabel
        '
        Me.lblChannelLabel.AutoSize = True
        Me.lblChannelLabel.Location = New System.Drawing.Point(4, 112)
        Me.lblChannelLabel.Name = "lblChannelLabel"
        Me.lblChannelLabel.Text = "Channel"
        '
        'lbSigIDMatchChannelMatching
        '
        Me.lbSigIDMatchChannelMatching.FormattingEnabled = True
        Me.lbSigIDMatchChannelMatching.IntegralHeight = False
        Me.lbSigIDMatchChannelMatching.Location = New System.Drawing.Point(60, 112)
        Me.lbSigIDMatchChannelMatching.Name = "lbSigIDMatchChannelMatching"
        Me.lbSigIDMatchChannelMatching.Size = New System.Drawing.Size(180, 75)
        Me.lbSigIDMatchChannelMatching.TabIndex = 1
        '
        'lblProfileLabel
        '
        Me.lblProfileLabel.AutoSize = True
        Me.lblProfileLabel.Location = New System.Drawing.Point(4, 191)
        Me.lblProfileLabel.Name = "lblProfileLabel"
        Me.lblProfileLabel.Text = "Profile"
        '
        'lbSigIDMatchShapeMatching
        '
        Me.lbSigIDMatchShapeMatching.FormattingEnabled = True
        Me.lbSigIDMatchShapeMatching.IntegralHeight = False
        Me.lbSigIDMatchShapeMatching.Location = New System.Drawing.Point(60, 191)
        Me.lbSigIDMatchShapeMatching.Name = "lbSigIDMatchShapeMatching"
        Me.lbSigIDMatchShapeMatching.Size = New System.Drawing.Size(180, 75)
        Me.lbSigIDMatchShapeMatching.TabIndex = 2
        '
        'lblFrequency
        '
        Me.lblFrequency.AutoSize = True
        Me.lblFrequency.Location = New System.Drawing.Point(250, 8)
        Me.lblFrequency.Name = "lblFrequency"
        Me.lblFrequency.Text = "Frequency:"
        '
        'lblSigIDFrequency
        '
        Me.lblSigIDFrequency.AutoSize = True
        Me.lblSigIDFrequency.Location = New System.Drawing.Point(340, 8)
        Me.lblSigIDFrequency.Name = "lblSigIDFrequency"
        Me.lblSigIDFrequency.Text = ""
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(250, 28)
        Me.Label30.Name = "Label30"
        Me.Label30.Text = "Bandwidth:"
        '
        'lblSigIDBandwidth
        '
        Me.lblSigIDBandwidth.AutoSize = True
        Me.lblSigIDBandwidth.Location = New System.Drawing.Point(340, 28)
        Me.lblSigIDBandwidth.Name = "lblSigIDBandwidth"
        Me.lblSigIDBandwidth.Text = ""
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(250, 48)
        Me.Label37.Name = "Label37"
        Me.Label37.Text = "Channel Power:"
        '
        'lblSigIDChannelPower
        '
        Me.lblSigIDChannelPower.AutoSize = True
        Me.lblSigIDChannelPower.Location = New System.Drawing.Point(340, 48)
        Me.lblSigIDChannelPower.Name = "lblSigIDChannelPower"
        Me.lblSigIDChannelPower.Text = ""
        '
        'lblSigIDFM
        '
        Me.lblSigIDFM.AutoSize = False
        Me.lblSigIDFM.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSigIDFM.Location = New System.Drawing.Point(250, 72)
        Me.lblSigIDFM.Name = "lblSigIDFM"
        Me.lblSigIDFM.Size = New System.Drawing.Size(86, 17)
        Me.lblSigIDFM.Text = "FM Deviation"
        '
        'lblSigIDFMDeviation
        '
        Me.lblSigIDFMDeviation.AutoSize = True
        Me.lblSigIDFMDeviation.Location = New System.Drawing.Point(340, 73)
        Me.lblSigIDFMDeviation.Name = "lblSigIDFMDeviation"
        Me.lblSigIDFMDeviation.Text = ""
        '
        'lblSigIDAM
        '
        Me.lblSigIDAM.AutoSize = False
        Me.lblSigIDAM.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSigIDAM.Location = New System.Drawing.Point(250, 94)
        Me.lblSigIDAM.Name = "lblSigIDAM"
        Me.lblSigIDAM.Size = New System.Drawing.Size(86, 17)
        Me.lblSigIDAM.Text = "AM Modulation"
        '
        'lblSigIDAMModulation
        '
        Me.lblSigIDAMModulation.AutoSize = True
        Me.lblSigIDAMModulation.Location = New System.Drawing.Point(340, 95)
        Me.lblSigIDAMModulation.Name = "lblSigIDAMModulation"
        Me.lblSigIDAMModulation.Text = ""
        '
        'pbSigIDProgress
        '
        Me.pbSigIDProgress.Location = New System.Drawing.Point(250, 120)
        Me.pbSigIDProgress.Name = "pbSigIDProgress"
        Me.pbSigIDProgress.Size = New System.Drawing.Size(170, 12)
        Me.pbSigIDProgress.TabIndex = 3
        '
        'pgChannels
        '
        Me.pgChannels.Controls.Add(Me.Label32)
        Me.pgChannels.Controls.Add(Me.cmboChannelThreshold)
        Me.pgChannels.Controls.Add(Me.chkShow4AllTraces)
        Me.pgChannels.Controls.Add(Me.lblChannelCount)
        Me.pgChannels.Controls.Add(Me.lvSignalList)
        Me.pgChannels.Location = New System.Drawing.Point(4, 22)
        Me.pgChannels.Name = "pgChannels"
        Me.pgChannels.Padding = New System.Windows.Forms.Padding(3)
        Me.pgChannels.Size = New System.Drawing.Size(432, 274)
        Me.pgChannels.TabIndex = 1
        Me.pgChannels.Text = "Channels"
        Me.pgChannels.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(4, 9)
        Me.Label32.Name = "Label32"
        Me.Label32.Text = "Threshold:"
        '
        'cmboChannelThreshold
        '
        Me.cmboChannelThreshold.Items.AddRange(New Object() {"3 dB", "6 dB", "9 dB", "12 dB", "15 dB", "20 dB", "30 dB"})
        Me.cmboChannelThreshold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboChannelThreshold.FormattingEnabled = True
        Me.cmboChannelThreshold.Location = New System.Drawing.Point(66, 5)
        Me.cmboChannelThreshold.Name = "cmboChannelThreshold"
        Me.cmboChannelThreshold.Size = New System.Drawing.Size(70, 21)
        Me.cmboChannelThreshold.TabIndex = 0
        '
        'chkShow4AllTraces
        '
        Me.chkShow4AllTraces.Location = New System.Drawing.Point(146, 7)
        Me.chkShow4AllTraces.Name = "chkShow4AllTraces"
        Me.chkShow4AllTraces.Size = New System.Drawing.Size(90, 17)
        Me.chkShow4AllTraces.TabIndex = 1
        Me.chkShow4AllTraces.Text = "All Traces"
        Me.chkShow4AllTraces.UseVisualStyleBackColor = True
        '
        'lblChannelCount
        '
        Me.lblChannelCount.AutoSize = True
        Me.lblChannelCount.Location = New System.Drawing.Point(246, 9)
        Me.lblChannelCount.Name = "lblChannelCount"
        Me.lblChannelCount.Text = "Channels: 0"
        '
        'lvSignalList
        '
        Me.lvSignalList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFrequency, Me.colBandwidth, Me.colOccupancy, Me.colChannelPower, Me.colAmplitude})
        Me.lvSignalList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvSignalList.FullRowSelect = True
        Me.lvSignalList.HideSelection = False
        Me.lvSignalList.Location = New System.Drawing.Point(4, 32)
        Me.lvSignalList.MultiSelect = False
        Me.lvSignalList.Name = "lvSignalList"
        Me.lvSignalList.Size = New System.Drawing.Size(424, 238)
        Me.lvSignalList.TabIndex = 2
        Me.lvSignalList.UseCompatibleStateImageBehavior = False
        Me.lvSignalList.View = System.Windows.Forms.View.Details
        '
        'pnlSweepParams
        '
        Me.pnlSweepParams.Controls.Add(Me.chkLockParams)
        Me.pnlSweepParams.Controls.Add(Me.PictureBox1)
        Me.pnlSweepParams.Controls.Add(Me.chkActive)
        Me.pnlSweepParams.Controls.Add(Me.bttnColapseSweepParams)
        Me.pnlSweepParams.Controls.Add(Me.Label7)
        Me.pnlSweepParams.Controls.Add(Me.lblLastSweep)
        Me.pnlSweepParams.Controls.Add(Me.Label2)
        Me.pnlSweepParams.Controls.Add(Me.lblLastFail)
        Me.pnlSweepParams.Controls.Add(Me.Label3)
        Me.pnlSweepParams.Controls.Add(Me.lblPassRate)
        Me.pnlSweepParams.Controls.Add(Me.GroupBox2)
        Me.pnlSweepParams.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSweepParams.Location = New System.Drawing.Point(0, 344)
        Me.pnlSweepParams.Name = "pnlSweepParams"
        Me.pnlSweepParams.Size = New System.Drawing.Size(440, 345)
        Me.pnlSweepParams.TabIndex = 1
        '
        'chkLockParams
        '
        Me.chkLockParams.Location = New System.Drawing.Point(6, 4)
        Me.chkLockParams.Name = "chkLockParams"
        Me.chkLockParams.Size = New System.Drawing.Size(130, 24)
        Me.chkLockParams.TabIndex = 0
        Me.chkLockParams.Text = "Edit Parameters"
        Me.chkLockParams.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(140, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'chkActive
        '
        Me.chkActive.Location = New System.Drawing.Point(170, 4)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(80, 24)
        Me.chkActive.TabIndex = 2
        Me.chkActive.Text = "Active"
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'bttnColapseSweepParams
        '
        Me.bttnColapseSweepParams.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnColapseSweepParams.ImageKey = "Down"
        Me.bttnColapseSweepParams.ImageList = Me.ImgTools
        Me.bttnColapseSweepParams.Location = New System.Drawing.Point(366, 4)
        Me.bttnColapseSweepParams.Name = "bttnColapseSweepParams"
        Me.bttnColapseSweepParams.Size = New System.Drawing.Size(24, 24)
        Me.bttnColapseSweepParams.TabIndex = 3
        Me.bttnColapseSweepParams.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 34)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Last Sweep:"
        '
        'lblLastSweep
        '
        Me.lblLastSweep.AutoSize = True
        Me.lblLastSweep.Location = New System.Drawing.Point(90, 34)
        Me.lblLastSweep.Name = "lblLastSweep"
        Me.lblLastSweep.Text = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Last Fail:"
        '
        'lblLastFail
        '
        Me.lblLastFail.AutoSize = True
        Me.lblLastFail.Location = New System.Drawing.Point(90, 52)
        Me.lblLastFail.Name = "lblLastFail"
        Me.lblLastFail.Text = ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Pass Rate:"
        '
        'lblPassRate
        '
        Me.lblPassRate.AutoSize = True
        Me.lblPassRate.Location = New System.Drawing.Point(90, 70)
        Me.lblPassRate.Name = "lblPassRate"
        Me.lblPassRate.Text = ""
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.txtStartFreq)
        Me.GroupBox2.Controls.Add(Me.lblStartFrequencyUnits)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.txtStopFreq)
        Me.GroupBox2.Controls.Add(Me.lblStopFrequencyUnits)
        Me.GroupBox2.Controls.Add(Me.lblCarrierFrequency)
        Me.GroupBox2.Controls.Add(Me.txtFrequency)
        Me.GroupBox2.Controls.Add(Me.lblFrequencyUnits)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txtSector)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.txtRBW)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.txtVBW)
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.txtReferenceLevel)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.txtRefLevelOffset)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtAttenuationLevel)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtTracePoints)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.cmboTraceMode)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.updnTraceCount)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.txtChannelDelay)
        Me.GroupBox2.Controls.Add(Me.Label29)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.txtCableLoss)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.chkPreamp)
        Me.GroupBox2.Controls.Add(Me.chkFFT)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.comboMaskList)
        Me.GroupBox2.Controls.Add(Me.bttnMaskEditor)
        Me.GroupBox2.Controls.Add(Me.bttnApply)
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 90)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(386, 249)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Sweep Parameters"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 24)
        Me.Label17.Name = "Label17"
        Me.Label17.Text = "Start:"
        '
        'txtStartFreq
        '
        Me.txtStartFreq.Location = New System.Drawing.Point(78, 20)
        Me.txtStartFreq.Name = "txtStartFreq"
        Me.txtStartFreq.Size = New System.Drawing.Size(70, 21)
        Me.txtStartFreq.TabIndex = 0
        '
        'lblStartFrequencyUnits
        '
        Me.lblStartFrequencyUnits.AutoSize = True
        Me.lblStartFrequencyUnits.Location = New System.Drawing.Point(150, 24)
        Me.lblStartFrequencyUnits.Name = "lblStartFrequencyUnits"
        Me.lblStartFrequencyUnits.Tag = 1000000L
        Me.lblStartFrequencyUnits.Text = "MHz"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(188, 24)
        Me.Label18.Name = "Label18"
        Me.Label18.Text = "Stop:"
        '
        'txtStopFreq
        '
        Me.txtStopFreq.Location = New System.Drawing.Point(260, 20)
        Me.txtStopFreq.Name = "txtStopFreq"
        Me.txtStopFreq.Size = New System.Drawing.Size(70, 21)
        Me.txtStopFreq.TabIndex = 1
        '
        'lblStopFrequencyUnits
        '
        Me.lblStopFrequencyUnits.AutoSize = True
        Me.lblStopFrequencyUnits.Location = New System.Drawing.Point(332, 24)
        Me.lblStopFrequencyUnits.Name = "lblStopFrequencyUnits"
        Me.lblStopFrequencyUnits.Tag = 1000000L
        Me.lblStopFrequencyUnits.Text = "MHz"
        '
        'lblCarrierFrequency
        '
        Me.lblCarrierFrequency.AutoSize = True
        Me.lblCarrierFrequency.Location = New System.Drawing.Point(6, 49)
        Me.lblCarrierFrequency.Name = "lblCarrierFrequency"
        Me.lblCarrierFrequency.Text = "Carrier:"
        '
        'txtFrequency
        '
        Me.txtFrequency.Location = New System.Drawing.Point(78, 45)
        Me.txtFrequency.Name = "txtFrequency"
        Me.txtFrequency.Size = New System.Drawing.Size(70, 21)
        Me.txtFrequency.TabIndex = 2
        '
        'lblFrequencyUnits
        '
        Me.lblFrequencyUnits.AutoSize = True
        Me.lblFrequencyUnits.Location = New System.Drawing.Point(150, 49)
        Me.lblFrequencyUnits.Name = "lblFrequencyUnits"
        Me.lblFrequencyUnits.Tag = 1000000L
        Me.lblFrequencyUnits.Text = "MHz"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(188, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Sector:"
        '
        'txtSector
        '
        Me.txtSector.Location = New System.Drawing.Point(260, 45)
        Me.txtSector.Name = "txtSector"
        Me.txtSector.Size = New System.Drawing.Size(70, 21)
        Me.txtSector.TabIndex = 3
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(6, 74)
        Me.Label19.Name = "Label19"
        Me.Label19.Text = "RBW:"
        '
        'txtRBW
        '
        Me.txtRBW.Location = New System.Drawing.Point(78, 70)
        Me.txtRBW.Name = "txtRBW"
        Me.txtRBW.Size = New System.Drawing.Size(70, 21)
        Me.txtRBW.TabIndex = 4
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(150, 74)
        Me.Label23.Name = "Label23"
        Me.Label23.Text = "kHz"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(188, 74)
        Me.Label20.Name = "Label20"
        Me.Label20.Text = "VBW:"
        '
        'txtVBW
        '
        Me.txtVBW.Location = New System.Drawing.Point(260, 70)
        Me.txtVBW.Name = "txtVBW"
        Me.txtVBW.Size = New System.Drawing.Size(70, 21)
        Me.txtVBW.TabIndex = 5
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(332, 74)
        Me.Label24.Name = "Label24"
        Me.Label24.Text = "kHz"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 99)
        Me.Label21.Name = "Label21"
        Me.Label21.Text = "Ref. Level:"
        '
        'txtReferenceLevel
        '
        Me.txtReferenceLevel.Location = New System.Drawing.Point(78, 95)
        Me.txtReferenceLevel.Name = "txtReferenceLevel"
        Me.txtReferenceLevel.Size = New System.Drawing.Size(70, 21)
        Me.txtReferenceLevel.TabIndex = 6
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(150, 99)
        Me.Label25.Name = "Label25"
        Me.Label25.Text = "dBm"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(188, 99)
        Me.Label22.Name = "Label22"
        Me.Label22.Text = "Offset:"
        '
        'txtRefLevelOffset
        '
        Me.txtRefLevelOffset.Location = New System.Drawing.Point(260, 95)
        Me.txtRefLevelOffset.Name = "txtRefLevelOffset"
        Me.txtRefLevelOffset.Size = New System.Drawing.Size(70, 21)
        Me.txtRefLevelOffset.TabIndex = 7
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(332, 99)
        Me.Label26.Name = "Label26"
        Me.Label26.Text = "dB"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 124)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Attenuation:"
        '
        'txtAttenuationLevel
        '
        Me.txtAttenuationLevel.Location = New System.Drawing.Point(78, 120)
        Me.txtAttenuationLevel.Name = "txtAttenuationLevel"
        Me.txtAttenuationLevel.Size = New System.Drawing.Size(70, 21)
        Me.txtAttenuationLevel.TabIndex = 8
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(150, 124)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "dB"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(188, 124)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Points:"
        '
        'txtTracePoints
        '
        Me.txtTracePoints.Location = New System.Drawing.Point(260, 120)
        Me.txtTracePoints.Name = "txtTracePoints"
        Me.txtTracePoints.Size = New System.Drawing.Size(70, 21)
        Me.txtTracePoints.TabIndex = 9
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(332, 124)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "pts"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 149)
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Trace Mode:"
        '
        'cmboTraceMode
        '
        Me.cmboTraceMode.Items.AddRange(New Object() {"Normal", "Rolling Min Hold", "Rolling Max Hold", "Average", "Min Hold", "Max Hold"})
        Me.cmboTraceMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboTraceMode.FormattingEnabled = True
        Me.cmboTraceMode.Location = New System.Drawing.Point(78, 145)
        Me.cmboTraceMode.Name = "cmboTraceMode"
        Me.cmboTraceMode.Size = New System.Drawing.Size(100, 21)
        Me.cmboTraceMode.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(188, 149)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Count:"
        '
        'updnTraceCount
        '
        Me.updnTraceCount.Location = New System.Drawing.Point(260, 145)
        Me.updnTraceCount.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.updnTraceCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnTraceCount.Name = "updnTraceCount"
        Me.updnTraceCount.Size = New System.Drawing.Size(70, 21)
        Me.updnTraceCount.TabIndex = 11
        Me.updnTraceCount.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 174)
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "Ch. Delay:"
        '
        'txtChannelDelay
        '
        Me.txtChannelDelay.Location = New System.Drawing.Point(78, 170)
        Me.txtChannelDelay.Name = "txtChannelDelay"
        Me.txtChannelDelay.Size = New System.Drawing.Size(70, 21)
        Me.txtChannelDelay.TabIndex = 12
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(150, 174)
        Me.Label29.Name = "Label29"
        Me.Label29.Text = "ms"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(188, 174)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "Cable Loss:"
        '
        'txtCableLoss
        '
        Me.txtCableLoss.Location = New System.Drawing.Point(260, 170)
        Me.txtCableLoss.Name = "txtCableLoss"
        Me.txtCableLoss.Size = New System.Drawing.Size(70, 21)
        Me.txtCableLoss.TabIndex = 13
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(332, 174)
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "dB"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 199)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Options:"
        '
        'chkPreamp
        '
        Me.chkPreamp.Location = New System.Drawing.Point(78, 195)
        Me.chkPreamp.Name = "chkPreamp"
        Me.chkPreamp.Size = New System.Drawing.Size(76, 21)
        Me.chkPreamp.TabIndex = 14
        Me.chkPreamp.Text = "Preamp"
        Me.chkPreamp.UseVisualStyleBackColor = True
        '
        'chkFFT
        '
        Me.chkFFT.Location = New System.Drawing.Point(160, 195)
        Me.chkFFT.Name = "chkFFT"
        Me.chkFFT.Size = New System.Drawing.Size(60, 21)
        Me.chkFFT.TabIndex = 15
        Me.chkFFT.Text = "FFT"
        Me.chkFFT.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 224)
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Mask:"
        '
        'comboMaskList
        '
        Me.comboMaskList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboMaskList.FormattingEnabled = True
        Me.comboMaskList.Location = New System.Drawing.Point(78, 220)
        Me.comboMaskList.Name = "comboMaskList"
        Me.comboMaskList.Size = New System.Drawing.Size(160, 21)
        Me.comboMaskList.TabIndex = 16
        '
        'bttnMaskEditor
        '
        Me.bttnMaskEditor.Location = New System.Drawing.Point(244, 219)
        Me.bttnMaskEditor.Name = "bttnMaskEditor"
        Me.bttnMaskEditor.Size = New System.Drawing.Size(64, 23)
        Me.bttnMaskEditor.TabIndex = 17
        Me.bttnMaskEditor.Text = "Editor..."
        Me.bttnMaskEditor.UseVisualStyleBackColor = True
        '
        'bttnApply
        '
        Me.bttnApply.Location = New System.Drawing.Point(312, 219)
        Me.bttnApply.Name = "bttnApply"
        Me.bttnApply.Size = New System.Drawing.Size(64, 23)
        Me.bttnApply.TabIndex = 18
        Me.bttnApply.Text = "Apply..."
        Me.bttnApply.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.pnlPreview)
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer2.Size = New System.Drawing.Size(736, 689)
        Me.SplitContainer2.SplitterDistance = 260
        Me.SplitContainer2.TabIndex = 0
        '
        'pnlPreview
        '
        Me.pnlPreview.Controls.Add(Me.bttnZoomGraph)
        Me.pnlPreview.Controls.Add(Me.bttnXmitters)
        Me.pnlPreview.Controls.Add(Me.bttnGraphHelp)
        Me.pnlPreview.Controls.Add(Me.bttnTraceMarker)
        Me.pnlPreview.Controls.Add(Me.lblTraceMarker)
        Me.pnlPreview.Controls.Add(Me.GTrackBar1)
        Me.pnlPreview.Controls.Add(Me.bttnPlayTraces)
        Me.pnlPreview.Controls.Add(Me.pctrPreview)
        Me.pnlPreview.Controls.Add(Me.HScrollBarPreview)
        Me.pnlPreview.BackColor = System.Drawing.Color.Black
        Me.pnlPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPreview.Location = New System.Drawing.Point(0, 0)
        Me.pnlPreview.Name = "pnlPreview"
        Me.pnlPreview.Size = New System.Drawing.Size(736, 260)
        Me.pnlPreview.TabIndex = 0
        '
        'bttnZoomGraph
        '
        Me.bttnZoomGraph.BackColor = System.Drawing.Color.Black
        Me.bttnZoomGraph.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnZoomGraph.ForeColor = System.Drawing.Color.White
        Me.bttnZoomGraph.Location = New System.Drawing.Point(4, 4)
        Me.bttnZoomGraph.Name = "bttnZoomGraph"
        Me.bttnZoomGraph.Size = New System.Drawing.Size(26, 26)
        Me.bttnZoomGraph.TabIndex = 1
        Me.bttnZoomGraph.Text = "Z"
        Me.bttnZoomGraph.UseVisualStyleBackColor = False
        '
        'bttnXmitters
        '
        Me.bttnXmitters.BackColor = System.Drawing.Color.Black
        Me.bttnXmitters.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnXmitters.ForeColor = System.Drawing.Color.White
        Me.bttnXmitters.Location = New System.Drawing.Point(4, 32)
        Me.bttnXmitters.Name = "bttnXmitters"
        Me.bttnXmitters.Size = New System.Drawing.Size(26, 26)
        Me.bttnXmitters.TabIndex = 2
        Me.bttnXmitters.Text = "T"
        Me.bttnXmitters.UseVisualStyleBackColor = False
        '
        'bttnGraphHelp
        '
        Me.bttnGraphHelp.BackColor = System.Drawing.Color.Black
        Me.bttnGraphHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnGraphHelp.ForeColor = System.Drawing.Color.White
        Me.bttnGraphHelp.Location = New System.Drawing.Point(4, 60)
        Me.bttnGraphHelp.Name = "bttnGraphHelp"
        Me.bttnGraphHelp.Size = New System.Drawing.Size(26, 26)
        Me.bttnGraphHelp.TabIndex = 3
        Me.bttnGraphHelp.Text = "?"
        Me.bttnGraphHelp.UseVisualStyleBackColor = False
        '
        'bttnTraceMarker
        '
        Me.bttnTraceMarker.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bttnTraceMarker.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnTraceMarker.ForeColor = System.Drawing.Color.White
        Me.bttnTraceMarker.Location = New System.Drawing.Point(80, 218)
        Me.bttnTraceMarker.Name = "bttnTraceMarker"
        Me.bttnTraceMarker.Size = New System.Drawing.Size(20, 20)
        Me.bttnTraceMarker.TabIndex = 4
        Me.bttnTraceMarker.Text = "x"
        Me.bttnTraceMarker.Visible = False
        '
        'lblTraceMarker
        '
        Me.lblTraceMarker.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTraceMarker.AutoSize = True
        Me.lblTraceMarker.BackColor = System.Drawing.Color.Black
        Me.lblTraceMarker.ForeColor = System.Drawing.Color.Yellow
        Me.lblTraceMarker.Location = New System.Drawing.Point(104, 221)
        Me.lblTraceMarker.Name = "lblTraceMarker"
        Me.lblTraceMarker.Text = ""
        Me.lblTraceMarker.Visible = False
        '
        'GTrackBar1
        '
        Me.GTrackBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GTrackBar1.ForeColor = System.Drawing.Color.White
        Me.GTrackBar1.Label = "Speed"
        Me.GTrackBar1.Location = New System.Drawing.Point(36, 190)
        Me.GTrackBar1.MaxValue = 10
        Me.GTrackBar1.MinValue = -10
        Me.GTrackBar1.Name = "GTrackBar1"
        Me.GTrackBar1.Size = New System.Drawing.Size(160, 50)
        Me.GTrackBar1.TabIndex = 5
        Me.GTrackBar1.Value = 0
        Me.GTrackBar1.Visible = False
        '
        'bttnPlayTraces
        '
        Me.bttnPlayTraces.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bttnPlayTraces.ForeColor = System.Drawing.Color.White
        Me.bttnPlayTraces.Image = CType(resources.GetObject("bttnPlayTraces.Image"), System.Drawing.Image)
        Me.bttnPlayTraces.Location = New System.Drawing.Point(4, 212)
        Me.bttnPlayTraces.Name = "bttnPlayTraces"
        Me.bttnPlayTraces.Size = New System.Drawing.Size(28, 28)
        Me.bttnPlayTraces.TabIndex = 6
        Me.bttnPlayTraces.Text = ">"
        Me.bttnPlayTraces.UseVisualStyleBackColor = True
        '
        'pctrPreview
        '
        Me.pctrPreview.BackColor = System.Drawing.Color.Black
        Me.pctrPreview.Cursor = System.Windows.Forms.Cursors.Cross
        Me.pctrPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pctrPreview.Location = New System.Drawing.Point(0, 0)
        Me.pctrPreview.Name = "pctrPreview"
        Me.pctrPreview.Size = New System.Drawing.Size(736, 243)
        Me.pctrPreview.TabIndex = 0
        Me.pctrPreview.TabStop = False
        '
        'HScrollBarPreview
        '
        Me.HScrollBarPreview.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HScrollBarPreview.LargeChange = 1
        Me.HScrollBarPreview.Location = New System.Drawing.Point(0, 243)
        Me.HScrollBarPreview.Maximum = 0
        Me.HScrollBarPreview.Name = "HScrollBarPreview"
        Me.HScrollBarPreview.Size = New System.Drawing.Size(736, 17)
        Me.HScrollBarPreview.TabIndex = 7
        Me.HScrollBarPreview.Visible = False
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.pnlSpectrogram)
        Me.SplitContainer3.Panel1.Controls.Add(Me.pnlSpectrogramLegend)
        Me.SplitContainer3.Panel2.Controls.Add(Me.pnlTimeChart)
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer3.Size = New System.Drawing.Size(736, 425)
        Me.SplitContainer3.SplitterDistance = 200
        Me.SplitContainer3.TabIndex = 0
        '
        'pnlSpectrogram
        '
        Me.pnlSpectrogram.Controls.Add(Me.lblSpectrogramMarker)
        Me.pnlSpectrogram.Controls.Add(Me.pctrSpectrogram)
        Me.pnlSpectrogram.Controls.Add(Me.pctrSpectrogramMarker)
        Me.pnlSpectrogram.BackColor = System.Drawing.Color.Black
        Me.pnlSpectrogram.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSpectrogram.Location = New System.Drawing.Point(0, 0)
        Me.pnlSpectrogram.Name = "pnlSpectrogram"
        Me.pnlSpectrogram.Size = New System.Drawing.Size(676, 200)
        Me.pnlSpectrogram.TabIndex = 0
        '
        'lblSpectrogramMarker
        '
        Me.lblSpectrogramMarker.AutoSize = True
        Me.lblSpectrogramMarker.BackColor = System.Drawing.Color.Black
        Me.lblSpectrogramMarker.ForeColor = System.Drawing.Color.White
        Me.lblSpectrogramMarker.Location = New System.Drawing.Point(26, 4)
        Me.lblSpectrogramMarker.Name = "lblSpectrogramMarker"
        Me.lblSpectrogramMarker.Text = ""
        '
        'pctrSpectrogram
        '
        Me.pctrSpectrogram.ContextMenuStrip = Me.SpectrogramScaleMenuStrip
        Me.pctrSpectrogram.Cursor = System.Windows.Forms.Cursors.Cross
        Me.pctrSpectrogram.Location = New System.Drawing.Point(20, 0)
        Me.pctrSpectrogram.Name = "pctrSpectrogram"
        Me.pctrSpectrogram.Size = New System.Drawing.Size(635, 200)
        Me.pctrSpectrogram.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctrSpectrogram.TabIndex = 1
        Me.pctrSpectrogram.TabStop = False
        Me.pctrSpectrogram.Visible = False
        '
        'pctrSpectrogramMarker
        '
        Me.pctrSpectrogramMarker.BackColor = System.Drawing.Color.Black
        Me.pctrSpectrogramMarker.Dock = System.Windows.Forms.DockStyle.Left
        Me.pctrSpectrogramMarker.Location = New System.Drawing.Point(0, 0)
        Me.pctrSpectrogramMarker.Name = "pctrSpectrogramMarker"
        Me.pctrSpectrogramMarker.Size = New System.Drawing.Size(20, 200)
        Me.pctrSpectrogramMarker.TabIndex = 2
        Me.pctrSpectrogramMarker.TabStop = False
        '
        'pnlSpectrogramLegend
        '
        Me.pnlSpectrogramLegend.Controls.Add(Me.pctrSpectrogramLegend)
        Me.pnlSpectrogramLegend.BackColor = System.Drawing.Color.Black
        Me.pnlSpectrogramLegend.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSpectrogramLegend.Location = New System.Drawing.Point(676, 0)
        Me.pnlSpectrogramLegend.Name = "pnlSpectrogramLegend"
        Me.pnlSpectrogramLegend.Size = New System.Drawing.Size(60, 200)
        Me.pnlSpectrogramLegend.TabIndex = 1
        '
        'pctrSpectrogramLegend
        '
        Me.pctrSpectrogramLegend.ContextMenuStrip = Me.SpectrogramScaleMenuStrip
        Me.pctrSpectrogramLegend.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pctrSpectrogramLegend.Location = New System.Drawing.Point(0, 0)
        Me.pctrSpectrogramLegend.Name = "pctrSpectrogramLegend"
        Me.pctrSpectrogramLegend.Size = New System.Drawing.Size(60, 200)
        Me.pctrSpectrogramLegend.TabIndex = 0
        Me.pctrSpectrogramLegend.TabStop = False
        '
        'pnlTimeChart
        '
        Me.pnlTimeChart.Controls.Add(Me.Label13)
        Me.pnlTimeChart.Controls.Add(Me.chkColorScheme)
        Me.pnlTimeChart.Controls.Add(Me.radioNormalTrace)
        Me.pnlTimeChart.Controls.Add(Me.radioMiniHoldTrace)
        Me.pnlTimeChart.Controls.Add(Me.radioMaxHoldTrace)
        Me.pnlTimeChart.Controls.Add(Me.radioAverageTrace)
        Me.pnlTimeChart.Controls.Add(Me.VScrollBar1)
        Me.pnlTimeChart.Controls.Add(Me.pctrTimeChart)
        Me.pnlTimeChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTimeChart.Location = New System.Drawing.Point(0, 0)
        Me.pnlTimeChart.Name = "pnlTimeChart"
        Me.pnlTimeChart.Size = New System.Drawing.Size(736, 221)
        Me.pnlTimeChart.TabIndex = 0
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(4, 4)
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "Time Chart"
        '
        'chkColorScheme
        '
        Me.chkColorScheme.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkColorScheme.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkColorScheme.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkColorScheme.Checked = True
        Me.chkColorScheme.ImageKey = "GreenRed.png"
        Me.chkColorScheme.ImageList = Me.ImgTools
        Me.chkColorScheme.Location = New System.Drawing.Point(700, 4)
        Me.chkColorScheme.Name = "chkColorScheme"
        Me.chkColorScheme.Size = New System.Drawing.Size(30, 24)
        Me.chkColorScheme.TabIndex = 0
        Me.chkColorScheme.UseVisualStyleBackColor = True
        Me.chkColorScheme.Visible = False
        '
        'radioNormalTrace
        '
        Me.radioNormalTrace.Checked = True
        Me.radioNormalTrace.Location = New System.Drawing.Point(4, 24)
        Me.radioNormalTrace.Name = "radioNormalTrace"
        Me.radioNormalTrace.Size = New System.Drawing.Size(80, 18)
        Me.radioNormalTrace.TabIndex = 1
        Me.radioNormalTrace.TabStop = True
        Me.radioNormalTrace.Text = "Overlay"
        Me.radioNormalTrace.UseVisualStyleBackColor = True
        Me.radioNormalTrace.Visible = False
        '
        'radioMiniHoldTrace
        '
        Me.radioMiniHoldTrace.Location = New System.Drawing.Point(4, 44)
        Me.radioMiniHoldTrace.Name = "radioMiniHoldTrace"
        Me.radioMiniHoldTrace.Size = New System.Drawing.Size(80, 18)
        Me.radioMiniHoldTrace.TabIndex = 2
        Me.radioMiniHoldTrace.Text = "Min Hold"
        Me.radioMiniHoldTrace.UseVisualStyleBackColor = True
        Me.radioMiniHoldTrace.Visible = False
        '
        'radioMaxHoldTrace
        '
        Me.radioMaxHoldTrace.Location = New System.Drawing.Point(4, 64)
        Me.radioMaxHoldTrace.Name = "radioMaxHoldTrace"
        Me.radioMaxHoldTrace.Size = New System.Drawing.Size(80, 18)
        Me.radioMaxHoldTrace.TabIndex = 3
        Me.radioMaxHoldTrace.Text = "Max Hold"
        Me.radioMaxHoldTrace.UseVisualStyleBackColor = True
        Me.radioMaxHoldTrace.Visible = False
        '
        'radioAverageTrace
        '
        Me.radioAverageTrace.Location = New System.Drawing.Point(4, 84)
        Me.radioAverageTrace.Name = "radioAverageTrace"
        Me.radioAverageTrace.Size = New System.Drawing.Size(80, 18)
        Me.radioAverageTrace.TabIndex = 4
        Me.radioAverageTrace.Text = "Average"
        Me.radioAverageTrace.UseVisualStyleBackColor = True
        Me.radioAverageTrace.Visible = False
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Location = New System.Drawing.Point(700, 30)
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(17, 180)
        Me.VScrollBar1.TabIndex = 5
        Me.VScrollBar1.Visible = False
        '
        'pctrTimeChart
        '
        Me.pctrTimeChart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctrTimeChart.Location = New System.Drawing.Point(100, 30)
        Me.pctrTimeChart.Name = "pctrTimeChart"
        Me.pctrTimeChart.Size = New System.Drawing.Size(560, 180)
        Me.pctrTimeChart.TabIndex = 6
        Me.pctrTimeChart.TabStop = False
        Me.pctrTimeChart.Visible = False
        '
        'BaseStationContextMenuStrip
        '
        Me.BaseStationContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenBaseStationInBrowserToolStripMenuItem, Me.ToolStripSeparator5, Me.EditDescriptionToolStripMenuItem, Me.AddContactEmailToolStripMenuItem, Me.EnterBaseStationHeightToolStripMenuItem, Me.ToolStripSeparator6, Me.RenameBaseStationToolStripMenuItem, Me.DeleteBaseStationToolStripMenuItem, Me.AddNewBaseStationToolStripMenuItem, Me.ToolStripSeparator7, Me.EditBaseStationURLToolStripMenuItem, Me.PingBaseStationToolStripMenuItem, Me.EditChannelDelayToolStripMenuItem, Me.ToolStripSeparator18, Me.GroupsToolStripMenuItem, Me.RetrieveMonitorOptionsToolStripMenuItem, Me.MonitorCommunicationToolStripMenuItem, Me.EnableDisableChannelSweepingToolStripMenuItem})
        Me.BaseStationContextMenuStrip.Name = "BaseStationContextMenuStrip"
        '
        'OpenBaseStationInBrowserToolStripMenuItem
        '
        Me.OpenBaseStationInBrowserToolStripMenuItem.Name = "OpenBaseStationInBrowserToolStripMenuItem"
        Me.OpenBaseStationInBrowserToolStripMenuItem.Text = "Open Base Station in Browser"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 6)
        '
        'EditDescriptionToolStripMenuItem
        '
        Me.EditDescriptionToolStripMenuItem.Name = "EditDescriptionToolStripMenuItem"
        Me.EditDescriptionToolStripMenuItem.Text = "Edit Description"
        '
        'AddContactEmailToolStripMenuItem
        '
        Me.AddContactEmailToolStripMenuItem.Name = "AddContactEmailToolStripMenuItem"
        Me.AddContactEmailToolStripMenuItem.Text = "Add Contact Email"
        '
        'EnterBaseStationHeightToolStripMenuItem
        '
        Me.EnterBaseStationHeightToolStripMenuItem.Name = "EnterBaseStationHeightToolStripMenuItem"
        Me.EnterBaseStationHeightToolStripMenuItem.Text = "Enter Base Station Height"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 6)
        '
        'RenameBaseStationToolStripMenuItem
        '
        Me.RenameBaseStationToolStripMenuItem.Name = "RenameBaseStationToolStripMenuItem"
        Me.RenameBaseStationToolStripMenuItem.Text = "Rename Base Station"
        '
        'DeleteBaseStationToolStripMenuItem
        '
        Me.DeleteBaseStationToolStripMenuItem.Name = "DeleteBaseStationToolStripMenuItem"
        Me.DeleteBaseStationToolStripMenuItem.Text = "Delete Base Station"
        '
        'AddNewBaseStationToolStripMenuItem
        '
        Me.AddNewBaseStationToolStripMenuItem.Name = "AddNewBaseStationToolStripMenuItem"
        Me.AddNewBaseStationToolStripMenuItem.Text = "Add New Base Station"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 6)
        '
        'EditBaseStationURLToolStripMenuItem
        '
        Me.EditBaseStationURLToolStripMenuItem.Name = "EditBaseStationURLToolStripMenuItem"
        Me.EditBaseStationURLToolStripMenuItem.Text = "Edit Base Station URL"
        '
        'PingBaseStationToolStripMenuItem
        '
        Me.PingBaseStationToolStripMenuItem.Name = "PingBaseStationToolStripMenuItem"
        Me.PingBaseStationToolStripMenuItem.Text = "Ping Base Station"
        '
        'EditChannelDelayToolStripMenuItem
        '
        Me.EditChannelDelayToolStripMenuItem.Name = "EditChannelDelayToolStripMenuItem"
        Me.EditChannelDelayToolStripMenuItem.Text = "Edit Channel Delay"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(6, 6)
        '
        'GroupsToolStripMenuItem
        '
        Me.GroupsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddANewGroupToolStripMenuItem, Me.DeleteAGroupToolStripMenuItem, Me.AssignBaseStationToAGroupToolStripMenuItem, Me.ToolStripSeparator17, Me.ShowGroupsToolStripMenuItem})
        Me.GroupsToolStripMenuItem.Name = "GroupsToolStripMenuItem"
        Me.GroupsToolStripMenuItem.Text = "Groups"
        '
        'AddANewGroupToolStripMenuItem
        '
        Me.AddANewGroupToolStripMenuItem.Name = "AddANewGroupToolStripMenuItem"
        Me.AddANewGroupToolStripMenuItem.Text = "Add a New Group"
        '
        'DeleteAGroupToolStripMenuItem
        '
        Me.DeleteAGroupToolStripMenuItem.Name = "DeleteAGroupToolStripMenuItem"
        Me.DeleteAGroupToolStripMenuItem.Text = "Delete a Group"
        '
        'AssignBaseStationToAGroupToolStripMenuItem
        '
        Me.AssignBaseStationToAGroupToolStripMenuItem.Name = "AssignBaseStationToAGroupToolStripMenuItem"
        Me.AssignBaseStationToAGroupToolStripMenuItem.Text = "Assign Base Station to a Group"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(6, 6)
        '
        'ShowGroupsToolStripMenuItem
        '
        Me.ShowGroupsToolStripMenuItem.Name = "ShowGroupsToolStripMenuItem"
        Me.ShowGroupsToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+S"
        Me.ShowGroupsToolStripMenuItem.Text = "Show Groups"
        '
        'RetrieveMonitorOptionsToolStripMenuItem
        '
        Me.RetrieveMonitorOptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateSelectedMonitorToolStripMenuItem, Me.UpdateAllMonitorsToolStripMenuItem})
        Me.RetrieveMonitorOptionsToolStripMenuItem.Name = "RetrieveMonitorOptionsToolStripMenuItem"
        Me.RetrieveMonitorOptionsToolStripMenuItem.Text = "Retrieve Monitor Options"
        '
        'UpdateSelectedMonitorToolStripMenuItem
        '
        Me.UpdateSelectedMonitorToolStripMenuItem.Name = "UpdateSelectedMonitorToolStripMenuItem"
        Me.UpdateSelectedMonitorToolStripMenuItem.Text = "Update Selected Monitor"
        '
        'UpdateAllMonitorsToolStripMenuItem
        '
        Me.UpdateAllMonitorsToolStripMenuItem.Name = "UpdateAllMonitorsToolStripMenuItem"
        Me.UpdateAllMonitorsToolStripMenuItem.Text = "Update All Monitors"
        '
        'MonitorCommunicationToolStripMenuItem
        '
        Me.MonitorCommunicationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearActiveStatusCurrentMonitorToolStripMenuItem, Me.ClearActiveStatusAllMonitorsToolStripMenuItem, Me.ToolStripSeparator35, Me.ResetMonitorCommunicationPortCurrentMonitorToolStripMenuItem, Me.ResetMonitorCommunicationPortAllMonitorsToolStripMenuItem, Me.ToolStripSeparator36, Me.UpdateGPSLocationCurrentMonitorToolStripMenuItem, Me.UpdateGPSLocationAllMonitorsToolStripMenuItem, Me.ToolStripSeparator37, Me.SetMonitorWebPortToolStripMenuItem1})
        Me.MonitorCommunicationToolStripMenuItem.Name = "MonitorCommunicationToolStripMenuItem"
        Me.MonitorCommunicationToolStripMenuItem.Text = "Monitor Communication"
        '
        'ClearActiveStatusCurrentMonitorToolStripMenuItem
        '
        Me.ClearActiveStatusCurrentMonitorToolStripMenuItem.Name = "ClearActiveStatusCurrentMonitorToolStripMenuItem"
        Me.ClearActiveStatusCurrentMonitorToolStripMenuItem.Text = "Clear Active Status (Current Monitor)"
        '
        'ClearActiveStatusAllMonitorsToolStripMenuItem
        '
        Me.ClearActiveStatusAllMonitorsToolStripMenuItem.Name = "ClearActiveStatusAllMonitorsToolStripMenuItem"
        Me.ClearActiveStatusAllMonitorsToolStripMenuItem.Text = "Clear Active Status (All Monitors)"
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.ToolStripSeparator35.Size = New System.Drawing.Size(6, 6)
        '
        'ResetMonitorCommunicationPortCurrentMonitorToolStripMenuItem
        '
        Me.ResetMonitorCommunicationPortCurrentMonitorToolStripMenuItem.Name = "ResetMonitorCommunicationPortCurrentMonitorToolStripMenuItem"
        Me.ResetMonitorCommunicationPortCurrentMonitorToolStripMenuItem.Text = "Reset Monitor Communication Port (Current Monitor)"
        '
        'ResetMonitorCommunicationPortAllMonitorsToolStripMenuItem
        '
        Me.ResetMonitorCommunicationPortAllMonitorsToolStripMenuItem.Name = "ResetMonitorCommunicationPortAllMonitorsToolStripMenuItem"
        Me.ResetMonitorCommunicationPortAllMonitorsToolStripMenuItem.Text = "Reset Monitor Communication Port (All Monitors)"
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.ToolStripSeparator36.Size = New System.Drawing.Size(6, 6)
        '
        'UpdateGPSLocationCurrentMonitorToolStripMenuItem
        '
        Me.UpdateGPSLocationCurrentMonitorToolStripMenuItem.Name = "UpdateGPSLocationCurrentMonitorToolStripMenuItem"
        Me.UpdateGPSLocationCurrentMonitorToolStripMenuItem.Text = "Update GPS Location (Current Monitor)"
        '
        'UpdateGPSLocationAllMonitorsToolStripMenuItem
        '
        Me.UpdateGPSLocationAllMonitorsToolStripMenuItem.Name = "UpdateGPSLocationAllMonitorsToolStripMenuItem"
        Me.UpdateGPSLocationAllMonitorsToolStripMenuItem.Text = "Update GPS Location (All Monitors)"
        '
        'ToolStripSeparator37
        '
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        Me.ToolStripSeparator37.Size = New System.Drawing.Size(6, 6)
        '
        'SetMonitorWebPortToolStripMenuItem1
        '
        Me.SetMonitorWebPortToolStripMenuItem1.Name = "SetMonitorWebPortToolStripMenuItem1"
        Me.SetMonitorWebPortToolStripMenuItem1.Text = "Set Monitor Web Port"
        '
        'EnableDisableChannelSweepingToolStripMenuItem
        '
        Me.EnableDisableChannelSweepingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnableAllChannelsOnCurrentMonitorToolStripMenuItem, Me.DisableAllChannelsOnCurrentMonitorToolStripMenuItem, Me.ToolStripSeparator38, Me.EnableAllChannelsAllMonitorsToolStripMenuItem, Me.DisableAllChanelsAllMonitorsToolStripMenuItem})
        Me.EnableDisableChannelSweepingToolStripMenuItem.Name = "EnableDisableChannelSweepingToolStripMenuItem"
        Me.EnableDisableChannelSweepingToolStripMenuItem.Text = "Enable/Disable Channel Sweeping"
        '
        'EnableAllChannelsOnCurrentMonitorToolStripMenuItem
        '
        Me.EnableAllChannelsOnCurrentMonitorToolStripMenuItem.Name = "EnableAllChannelsOnCurrentMonitorToolStripMenuItem"
        Me.EnableAllChannelsOnCurrentMonitorToolStripMenuItem.Text = "Enable All Channels on Current Monitor"
        '
        'DisableAllChannelsOnCurrentMonitorToolStripMenuItem
        '
        Me.DisableAllChannelsOnCurrentMonitorToolStripMenuItem.Name = "DisableAllChannelsOnCurrentMonitorToolStripMenuItem"
        Me.DisableAllChannelsOnCurrentMonitorToolStripMenuItem.Text = "Disable All Channels on Current Monitor"
        '
        'ToolStripSeparator38
        '
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        Me.ToolStripSeparator38.Size = New System.Drawing.Size(6, 6)
        '
        'EnableAllChannelsAllMonitorsToolStripMenuItem
        '
        Me.EnableAllChannelsAllMonitorsToolStripMenuItem.Name = "EnableAllChannelsAllMonitorsToolStripMenuItem"
        Me.EnableAllChannelsAllMonitorsToolStripMenuItem.Text = "Enable All Channels on All Monitors"
        '
        'DisableAllChanelsAllMonitorsToolStripMenuItem
        '
        Me.DisableAllChanelsAllMonitorsToolStripMenuItem.Name = "DisableAllChanelsAllMonitorsToolStripMenuItem"
        Me.DisableAllChanelsAllMonitorsToolStripMenuItem.Text = "Disable All Channels on All Monitors"
        '
        'SideBarContextMenuStrip
        '
        Me.SideBarContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TraceHistoryToolStripMenuItem, Me.MonitorMapToolStripMenuItem, Me.ToolStripSeparator25, Me.SignalIDToolStripMenuItem, Me.ToolStripSeparator26, Me.CollapseToolStripMenuItem})
        Me.SideBarContextMenuStrip.Name = "SideBarContextMenuStrip"
        '
        'TraceHistoryToolStripMenuItem
        '
        Me.TraceHistoryToolStripMenuItem.Name = "TraceHistoryToolStripMenuItem"
        Me.TraceHistoryToolStripMenuItem.Text = "Trace History"
        '
        'MonitorMapToolStripMenuItem
        '
        Me.MonitorMapToolStripMenuItem.Name = "MonitorMapToolStripMenuItem"
        Me.MonitorMapToolStripMenuItem.Text = "Monitor Map"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(6, 6)
        '
        'SignalIDToolStripMenuItem
        '
        Me.SignalIDToolStripMenuItem.Name = "SignalIDToolStripMenuItem"
        Me.SignalIDToolStripMenuItem.Text = "Signal ID"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(6, 6)
        '
        'CollapseToolStripMenuItem
        '
        Me.CollapseToolStripMenuItem.Name = "CollapseToolStripMenuItem"
        Me.CollapseToolStripMenuItem.Text = "Collapse"
        '
        'XmitterContextMenuStrip
        '
        Me.XmitterContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowTranmistterLocationsToolStripMenuItem, Me.ToolStripSeparator31, Me.LoadFromFileToolStripMenuItem, Me.ClearListToolStripMenuItem, Me.ToolStripSeparator33, Me.TransmitterLineColorToolStripMenuItem, Me.ShowTransmittersOnMapToolStripMenuItem})
        Me.XmitterContextMenuStrip.Name = "XmitterContextMenuStrip"
        '
        'ShowTranmistterLocationsToolStripMenuItem
        '
        Me.ShowTranmistterLocationsToolStripMenuItem.Name = "ShowTranmistterLocationsToolStripMenuItem"
        Me.ShowTranmistterLocationsToolStripMenuItem.Text = "Show Transmitter Locations"
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(6, 6)
        '
        'LoadFromFileToolStripMenuItem
        '
        Me.LoadFromFileToolStripMenuItem.Name = "LoadFromFileToolStripMenuItem"
        Me.LoadFromFileToolStripMenuItem.Text = "Load from File..."
        '
        'ClearListToolStripMenuItem
        '
        Me.ClearListToolStripMenuItem.Name = "ClearListToolStripMenuItem"
        Me.ClearListToolStripMenuItem.Text = "Clear List"
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(6, 6)
        '
        'TransmitterLineColorToolStripMenuItem
        '
        Me.TransmitterLineColorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WhiteToolStripMenuItem, Me.GreenToolStripMenuItem, Me.BlueToolStripMenuItem, Me.RedToolStripMenuItem, Me.OrangeToolStripMenuItem, Me.BrownToolStripMenuItem})
        Me.TransmitterLineColorToolStripMenuItem.Name = "TransmitterLineColorToolStripMenuItem"
        Me.TransmitterLineColorToolStripMenuItem.Text = "Transmitter Line Color"
        '
        'WhiteToolStripMenuItem
        '
        Me.WhiteToolStripMenuItem.Name = "WhiteToolStripMenuItem"
        Me.WhiteToolStripMenuItem.Text = "White"
        '
        'GreenToolStripMenuItem
        '
        Me.GreenToolStripMenuItem.Name = "GreenToolStripMenuItem"
        Me.GreenToolStripMenuItem.Text = "Green"
        '
        'BlueToolStripMenuItem
        '
        Me.BlueToolStripMenuItem.Name = "BlueToolStripMenuItem"
        Me.BlueToolStripMenuItem.Text = "Blue"
        '
        'RedToolStripMenuItem
        '
        Me.RedToolStripMenuItem.Name = "RedToolStripMenuItem"
        Me.RedToolStripMenuItem.Text = "Red"
        '
        'OrangeToolStripMenuItem
        '
        Me.OrangeToolStripMenuItem.Name = "OrangeToolStripMenuItem"
        Me.OrangeToolStripMenuItem.Text = "Orange"
        '
        'BrownToolStripMenuItem
        '
        Me.BrownToolStripMenuItem.Name = "BrownToolStripMenuItem"
        Me.BrownToolStripMenuItem.Text = "Brown"
        '
        'ShowTransmittersOnMapToolStripMenuItem
        '
        Me.ShowTransmittersOnMapToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowSelectedTransmitterToolStripMenuItem, Me.ShowTransmittersInActiveFrequencySpanToolStripMenuItem, Me.ShowAllLoadedTransmitterLocationsToolStripMenuItem})
        Me.ShowTransmittersOnMapToolStripMenuItem.Name = "ShowTransmittersOnMapToolStripMenuItem"
        Me.ShowTransmittersOnMapToolStripMenuItem.Text = "Show Transmitters on Map"
        '
        'ShowSelectedTransmitterToolStripMenuItem
        '
        Me.ShowSelectedTransmitterToolStripMenuItem.Name = "ShowSelectedTransmitterToolStripMenuItem"
        Me.ShowSelectedTransmitterToolStripMenuItem.Text = "Show Selected Transmitter"
        '
        'ShowTransmittersInActiveFrequencySpanToolStripMenuItem
        '
        Me.ShowTransmittersInActiveFrequencySpanToolStripMenuItem.Name = "ShowTransmittersInActiveFrequencySpanToolStripMenuItem"
        Me.ShowTransmittersInActiveFrequencySpanToolStripMenuItem.Text = "Show Transmitters in Active Frequency Span"
        '
        'ShowAllLoadedTransmitterLocationsToolStripMenuItem
        '
        Me.ShowAllLoadedTransmitterLocationsToolStripMenuItem.Name = "ShowAllLoadedTransmitterLocationsToolStripMenuItem"
        Me.ShowAllLoadedTransmitterLocationsToolStripMenuItem.Text = "Show All Loaded Transmitter Locations"
        '
        'LogContextMenuStrip
        '
        Me.LogContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PauseToolStripMenuItem, Me.ClearToolStripMenuItem})
        Me.LogContextMenuStrip.Name = "LogContextMenuStrip"
        '
        'PauseToolStripMenuItem
        '
        Me.PauseToolStripMenuItem.Name = "PauseToolStripMenuItem"
        Me.PauseToolStripMenuItem.Tag = False
        Me.PauseToolStripMenuItem.Text = "Pause"
        '
        'ClearToolStripMenuItem
        '
        Me.ClearToolStripMenuItem.Name = "ClearToolStripMenuItem"
        Me.ClearToolStripMenuItem.Text = "Clear"
        '
        'SpectrogramScaleMenuStrip
        '
        Me.SpectrogramScaleMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AutoScaleSpectrogramToolStripMenuItem, Me.ToolStripSeparator42, Me.UpperLimitToolStripMenuItem, Me.LowerLimitToolStripMenuItem})
        Me.SpectrogramScaleMenuStrip.Name = "SpectrogramScaleMenuStrip"
        '
        'AutoScaleSpectrogramToolStripMenuItem
        '
        Me.AutoScaleSpectrogramToolStripMenuItem.Name = "AutoScaleSpectrogramToolStripMenuItem"
        Me.AutoScaleSpectrogramToolStripMenuItem.Text = "Auto Scale"
        '
        'ToolStripSeparator42
        '
        Me.ToolStripSeparator42.Name = "ToolStripSeparator42"
        Me.ToolStripSeparator42.Size = New System.Drawing.Size(6, 6)
        '
        'UpperLimitToolStripMenuItem
        '
        Me.UpperLimitToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DBmToolStripMenuItem, Me.DBmToolStripMenuItem1, Me.DBmToolStripMenuItem2, Me.DBmToolStripMenuItem3, Me.DBmToolStripMenuItem4, Me.DBmToolStripMenuItem5, Me.DBmToolStripMenuItem6, Me.DBmToolStripMenuItem7, Me.DBmToolStripMenuItem8, Me.DBmToolStripMenuItem9, Me.DBmToolStripMenuItem10, Me.DBmToolStripMenuItem11, Me.DBmToolStripMenuItem12})
        Me.UpperLimitToolStripMenuItem.Name = "UpperLimitToolStripMenuItem"
        Me.UpperLimitToolStripMenuItem.Text = "Upper Limit"
        '
        'DBmToolStripMenuItem
        '
        Me.DBmToolStripMenuItem.Name = "DBmToolStripMenuItem"
        Me.DBmToolStripMenuItem.Tag = "20"
        Me.DBmToolStripMenuItem.Text = "20 dBm"
        '
        'DBmToolStripMenuItem1
        '
        Me.DBmToolStripMenuItem1.Name = "DBmToolStripMenuItem1"
        Me.DBmToolStripMenuItem1.Tag = "10"
        Me.DBmToolStripMenuItem1.Text = "10 dBm"
        '
        'DBmToolStripMenuItem2
        '
        Me.DBmToolStripMenuItem2.Name = "DBmToolStripMenuItem2"
        Me.DBmToolStripMenuItem2.Tag = "0"
        Me.DBmToolStripMenuItem2.Text = "0 dBm"
        '
        'DBmToolStripMenuItem3
        '
        Me.DBmToolStripMenuItem3.Name = "DBmToolStripMenuItem3"
        Me.DBmToolStripMenuItem3.Tag = "-10"
        Me.DBmToolStripMenuItem3.Text = "-10 dBm"
        '
        'DBmToolStripMenuItem4
        '
        Me.DBmToolStripMenuItem4.Name = "DBmToolStripMenuItem4"
        Me.DBmToolStripMenuItem4.Tag = "-20"
        Me.DBmToolStripMenuItem4.Text = "-20 dBm"
        '
        'DBmToolStripMenuItem5
        '
        Me.DBmToolStripMenuItem5.Name = "DBmToolStripMenuItem5"
        Me.DBmToolStripMenuItem5.Tag = "-30"
        Me.DBmToolStripMenuItem5.Text = "-30 dBm"
        '
        'DBmToolStripMenuItem6
        '
        Me.DBmToolStripMenuItem6.Name = "DBmToolStripMenuItem6"
        Me.DBmToolStripMenuItem6.Tag = "-40"
        Me.DBmToolStripMenuItem6.Text = "-40 dBm"
        '
        'DBmToolStripMenuItem7
        '
        Me.DBmToolStripMenuItem7.Name = "DBmToolStripMenuItem7"
        Me.DBmToolStripMenuItem7.Tag = "-50"
        Me.DBmToolStripMenuItem7.Text = "-50 dBm"
        '
        'DBmToolStripMenuItem8
        '
        Me.DBmToolStripMenuItem8.Name = "DBmToolStripMenuItem8"
        Me.DBmToolStripMenuItem8.Tag = "-60"
        Me.DBmToolStripMenuItem8.Text = "-60 dBm"
        '
        'DBmToolStripMenuItem9
        '
        Me.DBmToolStripMenuItem9.Name = "DBmToolStripMenuItem9"
        Me.DBmToolStripMenuItem9.Tag = "-70"
        Me.DBmToolStripMenuItem9.Text = "-70 dBm"
        '
        'DBmToolStripMenuItem10
        '
        Me.DBmToolStripMenuItem10.Name = "DBmToolStripMenuItem10"
        Me.DBmToolStripMenuItem10.Tag = "-80"
        Me.DBmToolStripMenuItem10.Text = "-80 dBm"
        '
        'DBmToolStripMenuItem11
        '
        Me.DBmToolStripMenuItem11.Name = "DBmToolStripMenuItem11"
        Me.DBmToolStripMenuItem11.Tag = "-90"
        Me.DBmToolStripMenuItem11.Text = "-90 dBm"
        '
        'DBmToolStripMenuItem12
        '
        Me.DBmToolStripMenuItem12.Name = "DBmToolStripMenuItem12"
        Me.DBmToolStripMenuItem12.Tag = "-100"
        Me.DBmToolStripMenuItem12.Text = "-100 dBm"
        '
        'LowerLimitToolStripMenuItem
        '
        Me.LowerLimitToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DBmToolStripMenuItem13, Me.DBmToolStripMenuItem14, Me.DBmToolStripMenuItem15, Me.DBmToolStripMenuItem16, Me.DBmToolStripMenuItem17, Me.DBmToolStripMenuItem18, Me.DBmToolStripMenuItem19, Me.DBmToolStripMenuItem20, Me.DBmToolStripMenuItem21, Me.DBmToolStripMenuItem22, Me.DBmToolStripMenuItem23, Me.DBmToolStripMenuItem24, Me.DBmToolStripMenuItem25})
        Me.LowerLimitToolStripMenuItem.Name = "LowerLimitToolStripMenuItem"
        Me.LowerLimitToolStripMenuItem.Text = "Lower Limit"
        '
        'DBmToolStripMenuItem13
        '
        Me.DBmToolStripMenuItem13.Name = "DBmToolStripMenuItem13"
        Me.DBmToolStripMenuItem13.Tag = "-40"
        Me.DBmToolStripMenuItem13.Text = "-40 dBm"
        '
        'DBmToolStripMenuItem14
        '
        Me.DBmToolStripMenuItem14.Name = "DBmToolStripMenuItem14"
        Me.DBmToolStripMenuItem14.Tag = "-50"
        Me.DBmToolStripMenuItem14.Text = "-50 dBm"
        '
        'DBmToolStripMenuItem15
        '
        Me.DBmToolStripMenuItem15.Name = "DBmToolStripMenuItem15"
        Me.DBmToolStripMenuItem15.Tag = "-60"
        Me.DBmToolStripMenuItem15.Text = "-60 dBm"
        '
        'DBmToolStripMenuItem16
        '
        Me.DBmToolStripMenuItem16.Name = "DBmToolStripMenuItem16"
        Me.DBmToolStripMenuItem16.Tag = "-70"
        Me.DBmToolStripMenuItem16.Text = "-70 dBm"
        '
        'DBmToolStripMenuItem17
        '
        Me.DBmToolStripMenuItem17.Name = "DBmToolStripMenuItem17"
        Me.DBmToolStripMenuItem17.Tag = "-80"
        Me.DBmToolStripMenuItem17.Text = "-80 dBm"
        '
        'DBmToolStripMenuItem18
        '
        Me.DBmToolStripMenuItem18.Name = "DBmToolStripMenuItem18"
        Me.DBmToolStripMenuItem18.Tag = "-90"
        Me.DBmToolStripMenuItem18.Text = "-90 dBm"
        '
        'DBmToolStripMenuItem19
        '
        Me.DBmToolStripMenuItem19.Name = "DBmToolStripMenuItem19"
        Me.DBmToolStripMenuItem19.Tag = "-100"
        Me.DBmToolStripMenuItem19.Text = "-100 dBm"
        '
        'DBmToolStripMenuItem20
        '
        Me.DBmToolStripMenuItem20.Name = "DBmToolStripMenuItem20"
        Me.DBmToolStripMenuItem20.Tag = "-110"
        Me.DBmToolStripMenuItem20.Text = "-110 dBm"
        '
        'DBmToolStripMenuItem21
        '
        Me.DBmToolStripMenuItem21.Name = "DBmToolStripMenuItem21"
        Me.DBmToolStripMenuItem21.Tag = "-120"
        Me.DBmToolStripMenuItem21.Text = "-120 dBm"
        '
        'DBmToolStripMenuItem22
        '
        Me.DBmToolStripMenuItem22.Name = "DBmToolStripMenuItem22"
        Me.DBmToolStripMenuItem22.Tag = "-130"
        Me.DBmToolStripMenuItem22.Text = "-130 dBm"
        '
        'DBmToolStripMenuItem23
        '
        Me.DBmToolStripMenuItem23.Name = "DBmToolStripMenuItem23"
        Me.DBmToolStripMenuItem23.Tag = "-140"
        Me.DBmToolStripMenuItem23.Text = "-140 dBm"
        '
        'DBmToolStripMenuItem24
        '
        Me.DBmToolStripMenuItem24.Name = "DBmToolStripMenuItem24"
        Me.DBmToolStripMenuItem24.Tag = "-150"
        Me.DBmToolStripMenuItem24.Text = "-150 dBm"
        '
        'DBmToolStripMenuItem25
        '
        Me.DBmToolStripMenuItem25.Name = "DBmToolStripMenuItem25"
        Me.DBmToolStripMenuItem25.Tag = "-160"
        Me.DBmToolStripMenuItem25.Text = "-160 dBm"
        '
        'bcolBaseStation
        '
        Me.bcolBaseStation.Text = "Base Station"
        Me.bcolBaseStation.Width = 104
        '
        'bcolChannel1
        '
        Me.bcolChannel1.Text = "1"
        Me.bcolChannel1.Width = 28
        '
        'bcolChannel2
        '
        Me.bcolChannel2.Text = "2"
        Me.bcolChannel2.Width = 28
        '
        'bcolChannel3
        '
        Me.bcolChannel3.Text = "3"
        Me.bcolChannel3.Width = 28
        '
        'bcolChannel4
        '
        Me.bcolChannel4.Text = "4"
        Me.bcolChannel4.Width = 28
        '
        'bcolChannel5
        '
        Me.bcolChannel5.Text = "5"
        Me.bcolChannel5.Width = 28
        '
        'bcolChannel6
        '
        Me.bcolChannel6.Text = "6"
        Me.bcolChannel6.Width = 28
        '
        'bcolChannel7
        '
        Me.bcolChannel7.Text = "7"
        Me.bcolChannel7.Width = 28
        '
        'bcolChannel8
        '
        Me.bcolChannel8.Text = "8"
        Me.bcolChannel8.Width = 28
        '
        'bcolChannel9
        '
        Me.bcolChannel9.Text = "9"
        Me.bcolChannel9.Width = 28
        '
        'bcolChannel10
        '
        Me.bcolChannel10.Text = "10"
        Me.bcolChannel10.Width = 28
        '
        'bcolChannel11
        '
        Me.bcolChannel11.Text = "11"
        Me.bcolChannel11.Width = 28
        '
        'bcolChannel12
        '
        Me.bcolChannel12.Text = "12"
        Me.bcolChannel12.Width = 28
        '
        'colFrequency
        '
        Me.colFrequency.Text = "Frequency"
        Me.colFrequency.Width = 90
        '
        'colBandwidth
        '
        Me.colBandwidth.Text = "Bandwidth"
        Me.colBandwidth.Width = 80
        '
        'colOccupancy
        '
        Me.colOccupancy.Text = "Occupancy"
        Me.colOccupancy.Width = 70
        '
        'colChannelPower
        '
        Me.colChannelPower.Text = "Channel Power"
        Me.colChannelPower.Width = 90
        '
        'colAmplitude
        '
        Me.colAmplitude.Text = "Amplitude"
        Me.colAmplitude.Width = 80
        '
        'TimerMonitor
        '
        Me.TimerMonitor.Interval = 500
        '
        'ImageListStatus
        '
        Me.ImageListStatus.ImageStream = CType(resources.GetObject("ImageListStatus.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListStatus.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListStatus.Images.SetKeyName(0, "StopSmall")
        Me.ImageListStatus.Images.SetKeyName(1, "PlaySmall")
        Me.ImageListStatus.Images.SetKeyName(2, "db.ico")
        Me.ImageListStatus.Images.SetKeyName(3, "binoculr.ico")
        Me.ImageListStatus.Images.SetKeyName(4, "lock.png")
        Me.ImageListStatus.Images.SetKeyName(5, "unlock.png")
        Me.ImageListStatus.Images.SetKeyName(6, "Checked.png")
        Me.ImageListStatus.Images.SetKeyName(7, "Unchecked.png")
        Me.ImageListStatus.Images.SetKeyName(8, "Pause")
        Me.ImageListStatus.Images.SetKeyName(9, "Play.png")
        '
        'ToolTip1
        '
        Me.ToolTip1.SetToolTip(Me.bttnGraphHelp, "Keyboard hints")
        Me.ToolTip1.SetToolTip(Me.bttnPlayTraces, "Play the traces")
        Me.ToolTip1.SetToolTip(Me.bttnTraceMarker, "Clear the marker")
        Me.ToolTip1.SetToolTip(Me.bttnXmitters, "Known transmitters")
        Me.ToolTip1.SetToolTip(Me.bttnZoomGraph, "Zoom around the marker")
        Me.ToolTip1.SetToolTip(Me.chkColorScheme, "Colour scheme")
        '
        'SerialPort1
        '
        '
        'ImgTools
        '
        Me.ImgTools.ImageStream = CType(resources.GetObject("ImgTools.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgTools.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgTools.Images.SetKeyName(0, "Up")
        Me.ImgTools.Images.SetKeyName(1, "Down")
        Me.ImgTools.Images.SetKeyName(2, "GreenRed.png")
        Me.ImgTools.Images.SetKeyName(3, "BlueYellow.png")
        '
        'TimerResize
        '
        Me.TimerResize.Interval = 300
        '
        'timerAudioStream
        '
        Me.timerAudioStream.Interval = 1000
        '
        'timerTrackingLabel
        '
        Me.timerTrackingLabel.Interval = 1000
        '
        'TimerFilterBSList
        '
        Me.TimerFilterBSList.Interval = 500
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        '
        'frmVisionMonitor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1180, 760)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.KeyPreview = True
        Me.Name = "frmVisionMonitor"
        Me.Text = "Trace Monitor"
        CType(Me.pctrPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctrSpectrogram, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctrSpectrogramMarker, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctrSpectrogramLegend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctrTimeChart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnTraceCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SpectrogramScaleMenuStrip.ResumeLayout(False)
        Me.LogContextMenuStrip.ResumeLayout(False)
        Me.XmitterContextMenuStrip.ResumeLayout(False)
        Me.SideBarContextMenuStrip.ResumeLayout(False)
        Me.BaseStationContextMenuStrip.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.pnlTimeChart.ResumeLayout(False)
        Me.pnlTimeChart.PerformLayout()
        Me.pnlSpectrogramLegend.ResumeLayout(False)
        Me.pnlSpectrogram.ResumeLayout(False)
        Me.pnlSpectrogram.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.ResumeLayout(False)
        Me.pnlPreview.ResumeLayout(False)
        Me.pnlPreview.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.pnlSweepParams.ResumeLayout(False)
        Me.pnlSweepParams.PerformLayout()
        Me.pgChannels.ResumeLayout(False)
        Me.pgChannels.PerformLayout()
        Me.pgSignalID.ResumeLayout(False)
        Me.pgSignalID.PerformLayout()
        Me.tabSignalID.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.Panel2.PerformLayout()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


    Friend WithEvents comboMaskList As System.Windows.Forms.ComboBox
    Friend WithEvents bttnMaskEditor As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtRefLevelOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtReferenceLevel As System.Windows.Forms.TextBox
    Friend WithEvents txtVBW As System.Windows.Forms.TextBox
    Friend WithEvents txtRBW As System.Windows.Forms.TextBox
    Friend WithEvents txtStopFreq As System.Windows.Forms.TextBox
    Friend WithEvents txtStartFreq As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents lblStopFrequencyUnits As System.Windows.Forms.Label
    Friend WithEvents lblStartFrequencyUnits As System.Windows.Forms.Label
    Friend WithEvents lblTraceTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents bttnApply As System.Windows.Forms.Button
    Friend WithEvents lblUpdateStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents FilterToolStripDropDownButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents NoFilterShowAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FilterByMapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilterByLastSweepToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilterByFailuresHourToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilterByFaiTodayItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerFilterBSList As System.Windows.Forms.Timer
    Friend WithEvents lblCarrierFrequency As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BaseStationContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenBaseStationInBrowserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditDescriptionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddContactEmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RenameBaseStationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteBaseStationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewBaseStationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditBaseStationURLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PingBaseStationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents radioAverageTrace As System.Windows.Forms.RadioButton
End Class
