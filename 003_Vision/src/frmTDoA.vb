' Hosts a TDoA control and keeps its configuration file and map position in the current user's
' registry between sessions. Loading reads the saved values and applies the configuration file
' right away. It then starts a timer that, two seconds later, centers the map on the saved
' position once. Closing writes the control's current file, center and zoom back to the same key.
Imports VisionAPI
Imports Microsoft.Win32

Public Class frmTDoA

    Dim WithEvents SetLocale As New Timer

    Dim LastLat As Single = 39.697
    Dim LastLng As Single = -94.115
    Dim LastZoom As Integer = 4

    Private Sub frmTDoA_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Creating the key first means the OpenSubKey call below finds it on first run, so
            ' regKey is not Nothing.
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Vision\TDOA").Close()
            Using regKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Vision\TDOA", True)

                Dim location As PointF = TdoaControl1.MapCenter
                Dim zoom As Integer = TdoaControl1.MapZoom

                regKey.SetValue("ConfigFilename", TdoaControl1.ConfigurationFile)
                ' MapCenter holds longitude in X and latitude in Y, so Y is saved as latitude.
                regKey.SetValue("LastLatitude", location.Y)
                regKey.SetValue("LastLongitude", location.X)
                regKey.SetValue("LastZoom", zoom)
            End Using
        Catch ex As Exception
            ' Any registry error is only logged, and the form still closes.
            Console.WriteLine("{0} - {1}", Reflection.MethodBase.GetCurrentMethod(), ex.Message)
        End Try
    End Sub


    Private Sub frmTDoA_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The relative path depends on the working directory, and a missing file only warns;
        ' loading continues.
        If System.IO.File.Exists(".\x64\NMathKernelx64.dll") = False Then
            MsgBox("You must copy the math library files to the output folder." & vbNewLine &
                   "If the files are not found, an unhandled exception will occur." & vbNewLine &
                   "See source code for instructions.", MsgBoxStyle.Critical)
        End If
        MenuStrip1.SendToBack()
        TdoaControl1.DrawHeatMap = False
        Try
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Vision\TDOA").Close()
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Vision\TDOA", False)
            Dim configfile As String = CStr(regKey.GetValue("ConfigFilename", ""))

            ' SetValue stores Single values as strings, and CSng parses them back; absent values
            ' fall back to these defaults.
            LastLat = CSng(regKey.GetValue("LastLatitude", 39.3))
            LastLng = CSng(regKey.GetValue("LastLongitude", -96.7))
            LastZoom = CInt(regKey.GetValue("LastZoom", 4))

            regKey.Close()

            TdoaControl1.ConfigurationFile = configfile
            SetLocale.Interval = 2000
            ' The map is centered only after two seconds, not during Load.
            SetLocale.Start()

        Catch ex As Exception
            Console.WriteLine("{0} - {1}", Reflection.MethodBase.GetCurrentMethod(), ex.Message)
        End Try

    End Sub

    Private Sub SetLocale_Tick(sender As Object, e As EventArgs) Handles SetLocale.Tick
        ' Stopping first makes this a one-shot timer.
        SetLocale.Stop()
        TdoaControl1.MapCenter = New PointF(LastLng, LastLat)
    End Sub
End Class
