Namespace My.Resources
    ''' <summary>
    ''' My.Resources: the sounds in Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Vision.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Alarm() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Alarm")
            End Get
        End Property

        Friend ReadOnly Property camera_shutter_click() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("camera_shutter_click")
            End Get
        End Property
    End Module
End Namespace
