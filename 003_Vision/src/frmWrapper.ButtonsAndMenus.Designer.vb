Partial Class frmWrapper
    Inherits System.Windows.Forms.Form

    Friend WithEvents bttnMonitorSimulator As Button
    Friend WithEvents bttnDBUtilities As Button
    Friend WithEvents bttnDatabaseCreator As Button
    Friend WithEvents chkDockChild As CheckBox
    Friend WithEvents bttnScriptRunner As Button
    Friend WithEvents OpenDatabaseLocationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SetDatabaseRootFolderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents MapToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LoadMapFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExistingMapFilesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenChannelListToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveWindowListToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ArrangeWindowsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ViewModeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TraceViewToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SpectrogramViewToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents sepBarTraceViewer As ToolStripSeparator
    Friend WithEvents LiveViewToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents SynchronizeTracesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents bttnFMRadio As Button
    Friend WithEvents pnlExpandUtiliies As Panel
    Friend WithEvents bttnUtilities As Button
    Friend WithEvents bttnMeasurements As Button
    Friend WithEvents bttnApplications As Button
    Friend WithEvents bttnAcquisition As Button
    Friend WithEvents bttnFavorites As Button
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents AddToFavoritesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RemoveFromFavoritesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents MoveToTopToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MoveToBottomToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents bttnDBBrowser As Button
    Friend WithEvents bttnDemodViewer As Button
    Friend WithEvents menuFieldMasterHomepage As ToolStripMenuItem
    Friend WithEvents menuFieldMasterProHomepage As ToolStripMenuItem
    Private WithEvents pluggedInWatcher As Management.ManagementEventWatcher
End Class
