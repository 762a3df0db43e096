Public Class BCImport
    Protected bytesRead As Int32 = 0
    Protected n As Int32 = 0
    Protected Done As Boolean = False
    Public map As MapFile
    Private Sub BCImport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Protected reqUser As String
    Protected reqPass As String
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        reqUser = username.Text
        reqPass = password.Text
        username.ReadOnly = True
        password.ReadOnly = True
        Button1.Enabled = False
        ' Cleared so a retry does not end at once on the previous attempt's flag.
        Done = False
        bytesRead = 0
        Dim t As New Threading.Thread(AddressOf downloadMap)

        t.Start()

        t = New Threading.Thread(AddressOf progress)
        t.Start()
        downloadProgress.Visible = False
        kbDownloaded.Visible = True
        kbDownloaded.Text = "0 KB downloaded"
    End Sub

    Public Sub progress()
        ' Mono's controls fail or hang when changed from this thread, so each change of the form
        ' is handed to the form's own thread, through OnFormThread.
        OnFormThread(Sub() downloadProgress.Value = 0)
        While Not Done
            ' Rounds down to whole kilobytes: 1536 bytes shows "1 KB downloaded".
            OnFormThread(Sub()
                             kbDownloaded.Text = Int(bytesRead / 1024).ToString + " KB downloaded"
                             Refresh()
                         End Sub)
            Threading.Thread.Sleep(1000)
        End While
        ' Nothing means the import failed. Either way the inputs are unlocked: for another try, or
        ' for the next import, which shows this same form again.
        OnFormThread(Sub()
                         If Not map Is Nothing Then
                             map.Save()
                             Close()
                         End If
                         username.ReadOnly = False
                         password.ReadOnly = False
                         Button1.Enabled = True
                     End Sub)
    End Sub

    ''' <summary>
    ''' Runs the change through Invoke while the form has its window. Once the user has closed the
    ''' form during a download it has none, and Invoke would fail, so the change, which then touches
    ''' no window, runs here: the downloaded map is still saved.
    ''' </summary>
    Private Sub OnFormThread(ByVal change As MethodInvoker)
        If IsHandleCreated Then Invoke(change) Else change()
    End Sub

    Private Sub downloadMap()
        map = Import.EdWebb(reqUser, reqPass, bytesRead)
        ' Set only after map is assigned, so the progress loop sees the result once it stops
        ' polling.
        Done = True
    End Sub
End Class
