''' <summary>
''' Builds one radio button per entry from Sam.GetBrowserList, stacked below Label2, with entries
''' containing IEXPLORE disabled. It resizes the form to fit, and on click stores GetBrowserEXE of
''' that entry in BrowserSelection.
''' </summary>
Public Class frmWebBrowsers
    ''' <summary>
    ''' Stays empty until a radio button is clicked.
    ''' </summary>
    Public BrowserSelection As String = ""
    Private Sub frmWebBrowsers_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim BrowserList As String() = Sam.GetBrowserList
        Dim y As Integer
        Dim r As RadioButton
        y = Label2.Top + Label2.Height + 12
        For Each Item In BrowserList
            r = New RadioButton
            r.Parent = Me
            r.Left = 40
            r.Top = y
            If Item.Contains("IEXPLORE") Then
                r.Enabled = False
                r.Text = "Internet Explorer (Not supported)"
            Else
                r.Text = Item
            End If

            r.Tag = Item
            r.AutoSize = True
            AddHandler r.Click, AddressOf CheckHandler
            y += r.Height
        Next
        ' The client area ends 10 pixels below the last button, and OK sits 10 pixels above the
        ' bottom.
        Me.Height = Me.Height - Me.ClientSize.Height + y + 10
        bttnOk.Top = Me.ClientSize.Height - bttnOk.Height - 10
    End Sub
    Private Sub CheckHandler(sender As Object, e As EventArgs)
        Dim r As RadioButton = DirectCast(sender, RadioButton)
        BrowserSelection = GetBrowserEXE(r.Tag.ToString)
    End Sub

End Class
