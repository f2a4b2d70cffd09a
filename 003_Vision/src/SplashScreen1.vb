Partial Public NotInheritable Class SplashScreen1

  Private Sub SplashScreen1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Set up the dialog text at runtime according to the application's assembly information.  

    ' Format version information using a neutral format to avoid imposing US formats.
    Version.Text = System.String.Format("Version {0}", My.Application.Info.Version.ToString())

    ' Copyright info
    Copyright.Text = My.Application.Info.Copyright

  End Sub

  ''' <summary>
  ''' Used by UpdateProgress to call itself back on the UI thread.
  ''' </summary>
  Private Delegate Sub UpdateProgressDelegate(ByVal msg As String)

  Public Sub UpdateProgress(ByVal msg As String)

    ' Invoke blocks the calling thread until the label is updated on the UI thread.
    If InvokeRequired Then

      Invoke(New UpdateProgressDelegate(AddressOf UpdateProgress), New Object() {msg})

    Else

      lblStatus.Text = msg

    End If

  End Sub

End Class
