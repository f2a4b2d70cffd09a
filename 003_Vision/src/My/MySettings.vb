' Keeps the application's user-scoped settings in one shared, synchronized ApplicationSettingsBase
' instance reached through Default. Each typed property reads or writes the base class's value
' store by a string key equal to its own name. The attributes on each property supply its scope
' and the default used until a value is set. In a WindowsForms build, the first read of Default
' also hooks application shutdown, so AutoSaveSettings can write the current values back when
' SaveMySettingsOnExit is on. Values changed through the setters live only in memory until Save
' runs.
Namespace My
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.14.0.0"), _
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Friend NotInheritable Class MySettings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    ''' <summary>
    ''' Created once when the class is first used and wrapped by Synchronized, so reads and writes
    ''' from different threads go through a locked wrapper. Default hands out this same object every
    ''' time, so all callers share one set of values.
    ''' </summary>
    Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    ''' <summary>
    ''' Set to True once the shutdown handler is attached; Default checks it so the handler is added
    ''' only once per process.
    ''' </summary>
    Private Shared addedHandler As Boolean

    ''' <summary>
    ''' Lock used only by Default while attaching the handler, so two threads reading Default at the
    ''' same moment cannot both add it.
    ''' </summary>
    Private Shared addedHandlerLockObject As New Object

    ''' <summary>
    ''' Runs on My.Application.Shutdown and persists every user-scoped value through Save. It does
    ''' nothing when SaveMySettingsOnExit is False, so with that flag off, changes made in the
    ''' session are kept only if code calls Save itself.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region

    Public Shared ReadOnly Property [Default]() As MySettings
        Get

#If _MyType = "WindowsForms" Then
            ' Fast path: after the first call this test skips the lock entirely.
            If Not addedHandler Then
                SyncLock addedHandlerLockObject
                    ' Tested again inside the lock because another thread may have attached the
                    ' handler between the outer test and taking the lock. Without this second
                    ' test, Save would be wired twice and run twice on shutdown.
                    If Not addedHandler Then
                        ' AddressOf builds a delegate to the shared handler, and nothing here
                        ' removes it, so it stays attached for the rest of the run.
                        AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                        addedHandler = True
                    End If
                End SyncLock
            End If
#End If
            ' Returned whether or not the handler block was compiled, so builds that are not
            ' WindowsForms still get the shared instance, only without saving on exit.
            Return defaultInstance
        End Get
    End Property

    ''' <summary>
    ''' Top, Height, Left and Width are four user-scoped Integer entries that all default to 0, so
    ''' before anything is stored a reader gets 0 for each.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property Top() As Integer
        Get
            ' Me("Top") indexes the base class store. The key must match the property name
            ' exactly, or the lookup fails with SettingsPropertyNotFoundException. The first read
            ' of any key loads all values from the settings provider, and CType then unboxes the
            ' stored Object to Integer.
            Return CType(Me("Top"), Integer)
        End Get
        Set(ByVal value As Integer)
            ' Setting a value first raises the base class's SettingChanging event, which a handler
            ' can cancel, then PropertyChanged. The value stays in memory until Save writes it
            ' out.
            Me("Top") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property Height() As Integer
        Get
            Return CType(Me("Height"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("Height") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property Left() As Integer
        Get
            Return CType(Me("Left"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("Left") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property Width() As Integer
        Get
            Return CType(Me("Width"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("Width") = value
        End Set
    End Property

    ''' <summary>
    ''' ScreenShotDestination and ActiveAppMode are plain Integers defaulting to 0, with no range
    ''' enforced here, so any Integer a caller stores is kept and returned as is.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property ScreenShotDestination() As Integer
        Get
            Return CType(Me("ScreenShotDestination"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("ScreenShotDestination") = value
        End Set
    End Property

    ''' <summary>
    ''' ScreenShotFolder, like ActiveDBPath, BrowserRoot, MapFile and the other String entries
    ''' below, has an empty default and holds whatever text a caller stores; nothing here checks
    ''' that a path or name exists.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property ScreenShotFolder() As String
        Get
            Return CType(Me("ScreenShotFolder"), String)
        End Get
        Set(ByVal value As String)
            Me("ScreenShotFolder") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property ActiveAppMode() As Integer
        Get
            Return CType(Me("ActiveAppMode"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("ActiveAppMode") = value
        End Set
    End Property

    ''' <summary>
    ''' The default text is turned into a Font by the Font type converter when the value is first
    ''' read. A font a caller stores is written back in the same text form on Save.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Lucida Sans Typewriter, 9pt")> _
    Public Property ScriptFont() As Global.System.Drawing.Font
        Get
            Return CType(Me("ScriptFont"), Global.System.Drawing.Font)
        End Get
        Set(ByVal value As Global.System.Drawing.Font)
            Me("ScriptFont") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property ActiveDBPath() As String
        Get
            Return CType(Me("ActiveDBPath"), String)
        End Get
        Set(ByVal value As String)
            Me("ActiveDBPath") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property BrowserRoot() As String
        Get
            Return CType(Me("BrowserRoot"), String)
        End Get
        Set(ByVal value As String)
            Me("BrowserRoot") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property MapFile() As String
        Get
            Return CType(Me("MapFile"), String)
        End Get
        Set(ByVal value As String)
            Me("MapFile") = value
        End Set
    End Property

    ''' <summary>
    ''' DegMinSec, radioSetRefLevel and TDoAExtTrigger are Booleans that default to False, while
    ''' radioPlayAudio and radioCombineFiles default to True. Each is parsed from its default text
    ''' on first read.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property DegMinSec() As Boolean
        Get
            Return CType(Me("DegMinSec"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("DegMinSec") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property PreferedBrowser() As String
        Get
            Return CType(Me("PreferedBrowser"), String)
        End Get
        Set(ByVal value As String)
            Me("PreferedBrowser") = value
        End Set
    End Property

    ''' <summary>
    ''' The three radio frequency entries are Long and default to 94500000, 88000000 and 108000000.
    ''' The default current value therefore lies inside the default start-stop span (88000000 ≤
    ''' 94500000 ≤ 108000000), but nothing here keeps that order once callers store other values.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("94500000")> _
    Public Property radioFrequency() As Long
        Get
            Return CType(Me("radioFrequency"), Long)
        End Get
        Set(ByVal value As Long)
            Me("radioFrequency") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("88000000")> _
    Public Property radioStartFreq() As Long
        Get
            Return CType(Me("radioStartFreq"), Long)
        End Get
        Set(ByVal value As Long)
            Me("radioStartFreq") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("108000000")> _
    Public Property radioStopFreq() As Long
        Get
            Return CType(Me("radioStopFreq"), Long)
        End Get
        Set(ByVal value As Long)
            Me("radioStopFreq") = value
        End Set
    End Property

    ''' <summary>
    ''' radioCombineInterval and radioAntPort are Byte, so only 0 through 255 can be held; a caller
    ''' converting a larger number to Byte fails before the setter is reached.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property radioCombineInterval() As Byte
        Get
            Return CType(Me("radioCombineInterval"), Byte)
        End Get
        Set(ByVal value As Byte)
            Me("radioCombineInterval") = value
        End Set
    End Property

    ''' <summary>
    ''' radioAMFM defaults to 1, unlike the other Integer entries above, which default to 0.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("1")> _
    Public Property radioAMFM() As Integer
        Get
            Return CType(Me("radioAMFM"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("radioAMFM") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property radioSetRefLevel() As Boolean
        Get
            Return CType(Me("radioSetRefLevel"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("radioSetRefLevel") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property radioPlayAudio() As Boolean
        Get
            Return CType(Me("radioPlayAudio"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("radioPlayAudio") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property radioCombineFiles() As Boolean
        Get
            Return CType(Me("radioCombineFiles"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("radioCombineFiles") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property radioHostname() As String
        Get
            Return CType(Me("radioHostname"), String)
        End Get
        Set(ByVal value As String)
            Me("radioHostname") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property radioAntPort() As Byte
        Get
            Return CType(Me("radioAntPort"), Byte)
        End Get
        Set(ByVal value As Byte)
            Me("radioAntPort") = value
        End Set
    End Property

    ''' <summary>
    ''' radioRefLevel is a Decimal with default -40.0, parsed from text on first read.
    ''' DemodDisplayTimeOut below is also a Decimal, default 20, so fractional values survive a save
    ''' and reload.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("-40.0")> _
    Public Property radioRefLevel() As Decimal
        Get
            Return CType(Me("radioRefLevel"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            Me("radioRefLevel") = value
        End Set
    End Property

    ''' <summary>
    ''' SCPIHostname, like radioHostname, is plain text with no format check here.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property SCPIHostname() As String
        Get
            Return CType(Me("SCPIHostname"), String)
        End Get
        Set(ByVal value As String)
            Me("SCPIHostname") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property FavoriteApps() As String
        Get
            Return CType(Me("FavoriteApps"), String)
        End Get
        Set(ByVal value As String)
            Me("FavoriteApps") = value
        End Set
    End Property

    ''' <summary>
    ''' MaxProbeCount defaults to 10 and FailIntensity to 80. Both are Integers with no bounds
    ''' enforced here, so any limit has to be applied by the code that reads them.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("10")> _
    Public Property MaxProbeCount() As Integer
        Get
            Return CType(Me("MaxProbeCount"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("MaxProbeCount") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("80")> _
    Public Property FailIntensity() As Integer
        Get
            Return CType(Me("FailIntensity"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("FailIntensity") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property DemodDisplayURL() As String
        Get
            Return CType(Me("DemodDisplayURL"), String)
        End Get
        Set(ByVal value As String)
            Me("DemodDisplayURL") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("20")> _
    Public Property DemodDisplayTimeOut() As Decimal
        Get
            Return CType(Me("DemodDisplayTimeOut"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            Me("DemodDisplayTimeOut") = value
        End Set
    End Property

    ''' <summary>
    ''' TDoAExtTrigger closes the list. A new setting needs another property in this same shape,
    ''' with its key string equal to the property name and a default the target type can parse.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property TDoAExtTrigger() As Boolean
        Get
            Return CType(Me("TDoAExtTrigger"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("TDoAExtTrigger") = value
        End Set
    End Property
End Class
End Namespace
