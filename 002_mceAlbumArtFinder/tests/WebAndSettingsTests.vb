''' <summary>
''' Tests wGet.GetWebPage against a local HttpListener, tests the JPG-link search on a page, and
''' checks that the settings window stores its options into _AV on Start. Each test starts with a
''' fresh program folder and fresh options.
''' </summary>
Public Class WebAndSettingsTests
    Public Sub New()
        NewProgramFolder()
    End Sub

    <Fact>
    Public Sub GetWebPageSavesWhatTheServerSends()
        ' Binding to port 0 lets the system pick a free port; the listener is stopped at once so
        ' that HttpListener can take that port.
        Dim tPort As New Sockets.TcpListener(IPAddress.Loopback, 0)
        tPort.Start()
        Dim sHost As String = "http://127.0.0.1:" & CType(tPort.LocalEndpoint, IPEndPoint).Port & "/"
        tPort.Stop()
        Dim aCover() As Byte = File.ReadAllBytes(NewJpg(Path.Combine(NewFolder(), "c.jpg"), Color.Red))
        Dim sFile As String = Path.Combine(NewFolder(), "google.jpg")

        Using tServer As New HttpListener
            tServer.Prefixes.Add(sHost)
            tServer.Start()
            Threading.Tasks.Task.Run(
                Sub()
                    Try
                        ' The loop serves requests until the Using closes the listener; GetContext
                        ' then throws, and the empty Catch ends the task quietly.
                        Do
                            Dim tContext As HttpListenerContext = tServer.GetContext()
                            If tContext.Request.Url.AbsolutePath = "/cover.jpg" Then
                                tContext.Response.OutputStream.Write(aCover, 0, aCover.Length)
                            Else
                                tContext.Response.StatusCode = 404
                            End If
                            tContext.Response.Close()
                        Loop
                    Catch ex As Exception
                    End Try
                End Sub)

            ' An earlier file at the target shows that the download replaces it.
            File.WriteAllText(sFile, "an earlier file")
            Assert.True(wGet.GetWebPage(sHost & "cover.jpg", 2, 5, sFile))
            Assert.Equal(aCover, File.ReadAllBytes(sFile))
            ' Each of the two tries gets a 404, so GetWebPage gives False.
            Assert.False(wGet.GetWebPage(sHost & "missing.jpg", 2, 5, Path.Combine(NewFolder(), "x.jpg")))
        End Using
        Assert.False(wGet.GetWebPage("", 2, 5, sFile))

        ' On a page, a .jpg with no "http:" before it is passed over, near the start as elsewhere.
        Dim mFind As Reflection.MethodInfo = GetType(modWebCoverExtraction).GetMethod("baseJPGfromHTML", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic)
        Assert.Equal("http://a/b.jpg", mFind.Invoke(Nothing, {"<img src=x.jpg> http://a/b.jpg", 0}))
    End Sub

    <Fact>
    Public Sub StartStoresTheOptions()
        Dim f As New frmSettings
        f.Show()
        ' The boxes show the defaults of a fresh classVars: tags are written, embedded covers are
        ' skipped, and no folder JPGs are made.
        Assert.True(f.chkWriteTags.Checked)
        Assert.True(f.chkSkipEmbedded.Checked)
        Assert.False(f.chkFolderJpgs.Checked)
        f.txtMusicLocation.Text = "/music"
        f.chkWriteTags.Checked = False
        f.chkSkipEmbedded.Checked = False
        f.chkFolderJpgs.Checked = True
        f.cmdStart.PerformClick()

        Assert.Equal("/music", _AV.MusicLocation)
        Assert.False(_AV.WriteTags)
        Assert.False(_AV.SkipEmbedded)
        Assert.True(_AV.FolderJpgs)
        Assert.True(_AV.OKToStart)
    End Sub
End Class
