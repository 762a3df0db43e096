Imports System.IO
Public NotInheritable Class AboutBox1

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set the title of the form.
        Dim applicationTitle As String
        If My.Application.Info.Title <> "" Then
            applicationTitle = My.Application.Info.Title
        Else
            applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About MIMAP")
        ' Initialize all of the text displayed on the About Box.
        Me.LabelProductName.Text = "MIMAP"
        ' The version is fixed text here, not read from assembly info, so it needs a hand edit for
        ' each release.
        Me.LabelVersion.Text = String.Format("Version 1.0 Alpha 2")
        Me.LabelCopyright.Text = "©2007 IxnoDex"
        Me.Label1.Text = "Graphics:" + vbCrLf + vbCrLf

        Me.Label1.Text += "Colour Squares - Lee Harper" + vbCrLf
        ' The doubled ampersand shows as one literal ampersand instead of marking an access key.
        Me.Label1.Text += "B&&W Squares - Adventures by Mail" + vbCrLf
        Me.Label1.Text += "Icons - Sam Porter"
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub LabelCopyright_Click(sender As System.Object, e As System.EventArgs) Handles LabelCopyright.Click

    End Sub
End Class
