Imports System.Net
Imports System.Net.Sockets
Imports System.Xml

''' <summary>
''' Drives one whole import from the map server over HTTPS. The server runs as a child process
''' reached through http_proxy, and its certificate is trusted only through a trust store made for
''' this run. The Finally block undoes every change the test makes to the shared config files and
''' the environment.
''' </summary>
Public Class BadNewsTests
    <Fact>
    Public Sub ImportsFromTheMapServerThroughTheDialog()
        ' Binding to port 0 lets the system pick a free port, which is read back and released so
        ' that the server process can bind to it.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        ' The shipped features.xml and creatures.xml are kept as raw bytes. The assertions at the
        ' end read these files after the imports, and the Finally block writes the kept bytes back
        ' so that later tests see the shipped files.
        Dim config = Path.Combine(Application.StartupPath, "config")
        Dim shipped = {"features.xml", "creatures.xml"}.ToDictionary(Function(n) n, Function(n) File.ReadAllBytes(Path.Combine(config, n)))
        ' The stand-in answers over TLS only, with a certificate made for this run that only this
        ' run's own trust store, in a folder of its own, holds.
        Dim trust = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        ' Runs a command-line tool and discards its output. Standard error is read to the end
        ' before WaitForExit so a full pipe cannot block the child. The exit code is not checked.
        Dim run = Sub(file As String, arguments As String)
                      Dim tool = Process.Start(New ProcessStartInfo(file, arguments) With {.UseShellExecute = False, .RedirectStandardError = True})
                      tool.StandardError.ReadToEnd()
                      tool.WaitForExit()
                  End Sub
        Dim certificate = Path.Combine(trust, "maps")
        ' Makes a self-signed certificate for maps.example with an unencrypted key (-nodes), valid
        ' for one day. The subjectAltName gives the DNS name to which the client matches the host.
        run("openssl", $"req -x509 -newkey rsa:2048 -nodes -keyout {certificate}.key -out {certificate}.pem -days 1 -subj /CN=maps.example -addext subjectAltName=DNS:maps.example")
        ' Packs the certificate and key into PKCS#12 with an empty password, which is what
        ' MapServer passes to X509Certificate2. The older SHA1/3DES protection is asked for
        ' explicitly rather than left to OpenSSL's defaults.
        run("openssl", $"pkcs12 -export -in {certificate}.pem -inkey {certificate}.key -out {certificate}.pfx -passout pass: -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1")
        ' The user's XDG_CONFIG_HOME is kept for the Finally block. It is then pointed at the
        ' temporary folder, so cert-sync --user writes the certificate into a trust store under
        ' that folder.
        Dim userConfig = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", trust)
        run("cert-sync", $"--quiet --user {certificate}.pem")
        ' The arguments are port, user "scout", password "secret", map file, certificate and a 300
        ' ms pause after each 1 KB. The pause makes a reply slow enough that the dialog can be
        ' closed while the map is still arriving.
        Dim server = Process.Start(New ProcessStartInfo("mono", $"MapServer.exe {port} scout secret sample-map.txt {certificate}.pfx 300") With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = Application.StartupPath})
        Try
            ' MapServer prints its first line only after listener.Start, so reading that line
            ' means the port is already listening.
            server.StandardOutput.ReadLine()
            ' With http_proxy set, the client first sends CONNECT to this port, and the server
            ' then answers as the map server inside TLS.
            Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port)
            ' PutMap with no squares only deletes the map file, so the later File.Exists checks
            ' show that the import saved one.
            PutMap()
            Using main = StartApp().App
                Dim bytes As Integer
                ' refused starts as a new MapFile, so Assert.Null proves that EdWebb sets it to
                ' Nothing when the server answers 401. The only message box is the credentials
                ' error.
                Dim refused As MapFile = New MapFile
                Assert.Equal({"Username And/Or Password Incorrect"}, Answering(Sub() refused = Import.EdWebb("scout", "wrong", bytes)).Select(Function(m) m.Trim()))
                Assert.Null(refused)

                ' The user types the right credentials into the dialog and presses Import; with
                ' closeEarly the user then closes the dialog while the map is still coming in.
                Dim dialog As BCImport = Nothing
                ' Every 300 ms the timer looks for the BCImport form. While Button1 is enabled, it
                ' types the credentials and clicks the button. A disabled Button1 means an import
                ' is running. Without closeEarly the timer stops after the first click. With
                ' closeEarly it keeps ticking, and the next tick that finds the button disabled
                ' closes the dialog.
                Dim importThroughDialog = Sub(closeEarly As Boolean)
                                              Dim typing As New Timer With {.Interval = 300}
                                              AddHandler typing.Tick, Sub()
                                                                          dialog = Application.OpenForms.OfType(Of BCImport).FirstOrDefault()
                                                                          If dialog IsNot Nothing AndAlso dialog.Button1.Enabled Then
                                                                              dialog.username.Text = "scout"
                                                                              dialog.password.Text = "secret"
                                                                              dialog.Button1.PerformClick()
                                                                              If Not closeEarly Then typing.Stop()
                                                                          ElseIf dialog IsNot Nothing Then
                                                                              dialog.Close()
                                                                              typing.Stop()
                                                                          End If
                                                                      End Sub
                                              typing.Start()
                                              Answering(Sub() main.FromBadCompanyToolStripMenuItem.PerformClick())
                                          End Sub

                importThroughDialog(False)
                Assert.True(File.Exists(MapPath))
                ' Server coordinates become array indices by adding the Server origin (39,209)
                ' from the settings. For example, (149,-13) reads MapArray(188,196).
                Dim square = Function(x As Integer, y As Integer) main.mapData.MapArray(x + 39, y + 209)
                Assert.Equal({9, 3, 0, 0, 300, 1}, {square(149, -13).terrain, square(149, -13).location1, square(149, -13).location2, square(149, -13).plant1, square(149, -13).creature1, square(149, -13).creature2}.Select(Function(v) CInt(v)))
                Assert.Equal({12, 0}, {square(138, -20).plant1, square(138, -20).location1}.Select(Function(v) CInt(v)))
                Assert.Equal({1, 1}, {square(136, -21).creature1, square(136, -21).terrain}.Select(Function(v) CInt(v)))
                Assert.Equal(0, square(135, -22).terrain)

                ' The same dialog serves a second import. Closed early, it leaves the program
                ' running, and the map is still saved.
                PutMap()
                importThroughDialog(True)
                ' Waits up to 10 seconds, pumping messages, for the closed dialog's Button1 to be
                ' enabled again, which marks the end of the import. Only then is the saved file
                ' checked.
                Dim until = DateTime.Now.AddSeconds(10)
                While Not dialog.Button1.Enabled AndAlso DateTime.Now < until
                    Application.DoEvents()
                    Threading.Thread.Sleep(50)
                End While
                Assert.True(File.Exists(MapPath))
            End Using

            ' After the imports the config files hold these features and creatures, including
            ' creature 300. Both lists are sorted by ordinal string order, which puts "300 Sand
            ' Dragon" after "3 Cave Bear".
            Dim features As New XmlDocument, creatures As New XmlDocument
            features.Load(Path.Combine(config, "features.xml"))
            creatures.Load(Path.Combine(config, "creatures.xml"))
            Assert.Equal("1 Hidey Hole HideyHole.png,2 Temple Ruin TempleRuin.png,3 Waterhole Waterhole.png,4 Trail Trail.png,5 Shrine Of Fuvah ShrineOfFuvah.png",
                         String.Join(",", features.SelectNodes("/features/feature").Cast(Of XmlElement).Select(Function(f) f.GetAttribute("id") & " " & f("name").InnerText & " " & f("image").InnerText).OrderBy(Function(t) t)))
            Assert.Equal("1 Giant Rat,2 Wolf,3 Cave Bear,300 Sand Dragon",
                         String.Join(",", creatures.SelectNodes("/creatures/creature").Cast(Of XmlElement).Select(Function(c) c.GetAttribute("id") & " " & c("name").InnerText).OrderBy(Function(t) t)))
        Finally
            ' Restores the environment even when an assertion fails. Setting XDG_CONFIG_HOME back
            ' to Nothing removes the variable if it was unset before.
            server.Kill()
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", userConfig)
            Directory.Delete(trust, True)
            For Each kept In shipped
                File.WriteAllBytes(Path.Combine(config, kept.Key), kept.Value)
            Next
        End Try
    End Sub
End Class
