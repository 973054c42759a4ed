<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Makes the files the tests work on, and the program's folder they run in.
''' </summary>
Friend Module TestFiles
    Function NewFolder() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    ''' <summary>
    ''' Points sProgramFolder at a new folder holding AddOns\cd.jpg and covers\, as the build lays
    ''' them out, and resets the options and the track list.
    ''' </summary>
    Sub NewProgramFolder()
        Dim sFolder As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(sFolder, "AddOns"))
        Directory.CreateDirectory(Path.Combine(sFolder, "covers"))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AddOns", "cd.jpg"), Path.Combine(sFolder, "AddOns", "cd.jpg"))
        sProgramFolder = sFolder & "\"
        _AV = New classVars
        mDatabase = {New classIDv3}
    End Sub

    ''' <summary>
    ''' A silent MPEG-1 layer 3 file of ten frames with an ID3v2 tag holding album, artist and title.
    ''' </summary>
    Function NewMp3(ByVal sFile As String, Optional ByVal sAlbum As String = "Abbey Road") As String
        Dim aFrame(416) As Byte
        aFrame(0) = &HFF : aFrame(1) = &HFB : aFrame(2) = &H90
        Using fs As FileStream = File.Create(sFile)
            For i As Integer = 1 To 10
                fs.Write(aFrame, 0, aFrame.Length)
            Next
        End Using
        Dim tFile As TagLib.File = TagLib.File.Create(sFile)
        tFile.Tag.Album = sAlbum
        tFile.Tag.Performers = {"The Beatles"}
        tFile.Tag.Title = "Something"
        tFile.Save()
        Return sFile
    End Function

    Function NewJpg(ByVal sFile As String, ByVal cColour As Color, Optional ByVal iWidth As Integer = 40) As String
        Using bmp As New Bitmap(iWidth, 20)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(cColour)
            End Using
            bmp.Save(sFile, Imaging.ImageFormat.Jpeg)
        End Using
        Return sFile
    End Function

    ''' <summary>
    ''' The program's own main window, as classCovers and the modules reach it.
    ''' </summary>
    ReadOnly Property MainForm() As frmMain
        Get
            Return Global.mceAlbumArtFinder.My.MyProject.Forms.frmMain
        End Get
    End Property

    ''' <summary>
    ''' Presses a key on a window, the main one unless another is given, as Mono delivers it inside
    ''' DoEvents: to KeyDown.
    ''' </summary>
    Sub PressKey(ByVal kKey As Keys, Optional ByVal fWindow As Form = Nothing)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(If(fWindow, MainForm), {New KeyEventArgs(kKey)})
    End Sub
End Module
