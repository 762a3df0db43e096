Public NotInheritable Class SplashScreen1

    Private Sub SplashScreen1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' The Load handler does not call this, so the labels keep their earlier text until a caller
    ''' does.
    ''' </summary>
    Public Sub SetTexts()
        Me.ApplicationTitle.Text = "MIMAP"
        Me.Version.Text = "v1.0 Alpha 2"
        Me.Copyright.Text = "©2007 Sam Carter"
    End Sub

End Class
