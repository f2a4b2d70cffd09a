Namespace My
    ''' <summary>
    ''' The My.Settings accessor for the settings class in MySettings.vb.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.Vision.My.MySettings
            Get
                Return Global.Vision.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
