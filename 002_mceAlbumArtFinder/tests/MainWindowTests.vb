''' <summary>
''' The covers and the keys, on the program's own main window.
''' </summary>
Public Class MainWindowTests
    ''' <summary>
    ''' A fresh temporary folder for each test, holding that test's covers and track.
    ''' </summary>
    Private sAlbumFolder As String

    Public Sub New()
        NewProgramFolder()
        ' The main window and bCover live across tests, so the boxes, the halt and skip flags, the
        ' automation level and the current record are reset before each test.
        bCover.ClearAll()
        bHaltNet = False
        bSkip = False
        iAutomationLevel = 1
        MainForm.CurrentRecord = 0
        sAlbumFolder = NewFolder()
    End Sub

    ''' <summary>
    ''' Loads JPGs of the album folder into the boxes, by paths made as the program makes them.
    ''' </summary>
    Private Sub LoadCovers(ByVal ParamArray aNames() As String)
        For Each sName As String In aNames
            NewJpg(Path.Combine(sAlbumFolder, sName), Color.Green, 60)
            ' The source is built as folder & "\" & name, so SelectedImageSource can be compared
            ' against the same string.
            Assert.True(bCover.LoadImageToNextFreeBox(sAlbumFolder & "\" & sName, "Folder"))
        Next
    End Sub

    ''' <summary>
    ''' One track of Abbey Road in the album folder, as the current record.
    ''' </summary>
    Private Function CurrentTrack() As String
        Dim sFile As String = NewMp3(Path.Combine(sAlbumFolder, "01.mp3"))
        ' Listing the folder puts the track at slot 1; the album name is set in the list rather
        ' than read from the file's tag.
        baseGetFileList(sAlbumFolder)
        mDatabase(1).AlbumName = "Abbey Road"
        MainForm.CurrentRecord = 1
        Return sFile
    End Function

    <Fact>
    Public Sub ThreeCoversFillTheBoxesAndAFourthIsRefused()
        File.WriteAllText(Path.Combine(sAlbumFolder, "bad.jpg"), "no picture")
        ' A file that is no picture is refused and fills no box.
        Assert.False(bCover.LoadImageToNextFreeBox(sAlbumFolder & "\bad.jpg", "Folder"))
        LoadCovers("a.jpg", "b.jpg", "c.jpg")
        Assert.NotNull(MainForm.PictureBox1.Image)
        Assert.NotNull(MainForm.PictureBox2.Image)
        Assert.NotNull(MainForm.PictureBox3.Image)
        NewJpg(Path.Combine(sAlbumFolder, "d.jpg"), Color.Red)
        ' With all three boxes full, a fourth cover is refused.
        Assert.False(bCover.LoadImageToNextFreeBox(sAlbumFolder & "\d.jpg", "Folder"))

        bCover.SelectedBox = 3
        ' Box 3 holds c.jpg, the third cover loaded, and its URL is the second argument given when
        ' loading it.
        Assert.Equal(sAlbumFolder & "\c.jpg", bCover.SelectedImageSource())
        Assert.Equal("Folder", bCover.SelectedImageURL())

        ' A cover loaded after box 1 is cleared goes into box 1.
        bCover.ClearBox1()
        Assert.True(bCover.LoadImageToNextFreeBox(sAlbumFolder & "\d.jpg", "Folder"))
        ' SelectedBox was 3 and is not set again, yet the selection now reads d.jpg, so clearing
        ' box 1 or loading into it moves the selection there.
        Assert.Equal(sAlbumFolder & "\d.jpg", bCover.SelectedImageSource())
        bCover.SelectedBox = 3
        Assert.Equal(sAlbumFolder & "\c.jpg", bCover.SelectedImageSource())
    End Sub

    <Fact>
    Public Sub RightAndLeftMoveTheSelectionAcrossFilledBoxes()
        LoadCovers("a.jpg", "b.jpg")
        PressKey(Keys.Right)
        Assert.Equal(2, bCover.SelectedBox)
        ' The selected box is drawn wider than the others.
        Assert.True(MainForm.PictureBox2.Width > MainForm.PictureBox1.Width)
        PressKey(Keys.Right)
        ' Box 3 is empty, so Right stops at box 2, the last filled box.
        Assert.Equal(2, bCover.SelectedBox)
        PressKey(Keys.Left)
        Assert.Equal(1, bCover.SelectedBox)
    End Sub

    <Fact>
    Public Sub EnterWritesTheSelectedCoverAndEndsTheWait()
        Dim sFile As String = CurrentTrack()
        ' On an empty box Enter leaves the track as it was.
        Dim aBefore() As Byte = File.ReadAllBytes(sFile)
        PressKey(Keys.Enter)
        ' Enter with no cover loaded leaves the file byte for byte the same.
        Assert.Equal(aBefore, File.ReadAllBytes(sFile))
        LoadCovers("back.jpg")
        PressKey(Keys.Enter)

        ' The button text, bDoWholeAlbum and LastSelectedCover show that the choice was taken, and
        ' the cover is read back from the file's own tag.
        Assert.Equal("ENT", MainForm.cmdGetFileList.Text)
        Assert.True(bDoWholeAlbum)
        Assert.NotNull(New IDExtraction().ReadTags(sFile).AlbumArt)
        Assert.NotNull(bCover.LastSelectedCover)
    End Sub

    <Fact>
    Public Sub TabAlsoCachesTheCoverUnderTheAlbumName()
        CurrentTrack()
        mDatabase(1).AlbumName = "AC/DC - Live"
        LoadCovers("back.jpg")
        PressKey(Keys.Tab)
        ' The album name is made usable as a file name: "AC/DC - Live" gives AC_DC_Live.jpg in the
        ' covers folder.
        Assert.True(File.Exists(sProgramFolder & "covers\AC_DC_Live.jpg"))
    End Sub

    <Fact>
    Public Sub InFolderJpgModeEnterAndTabCopyTheCoverAsFolderJpgOnly()
        Dim sFile As String = CurrentTrack()
        Dim aBefore() As Byte = File.ReadAllBytes(sFile)
        LoadCovers("back.jpg")
        _AV.FolderJpgs = True
        For Each kKey As Keys In {Keys.Enter, Keys.Tab}
            ' folder.jpg is deleted before each key, so the check sees the copy made by that key
            ' and not by the one before.
            File.Delete(Path.Combine(sAlbumFolder, "folder.jpg"))
            PressKey(kKey)
            Assert.Equal(File.ReadAllBytes(Path.Combine(sAlbumFolder, "back.jpg")), File.ReadAllBytes(Path.Combine(sAlbumFolder, "folder.jpg")))
            ' The track's bytes stay the same, because in this mode the cover goes only to
            ' folder.jpg and not into the tag.
            Assert.Equal(aBefore, File.ReadAllBytes(sFile))
        Next
    End Sub

    <Fact>
    Public Sub F3OpensTheSearchOnTheAlbumName()
        CurrentTrack()
        PressKey(Keys.F3)
        Assert.Equal("Abbey Road", MainForm.txtSearch.Text)
    End Sub

    <Fact>
    Public Sub OneAndF12FillTheBoxesWithThreeTextCovers()
        For Each kKey As Keys In {Keys.D1, Keys.F12}
            bCover.ClearAll()
            PressKey(kKey)
            ' Both keys stop the web search and fill all three boxes with text covers; different
            ' pixels at (2, 2) show that the three covers differ.
            Assert.True(bHaltNet)
            Dim aCovers() As Bitmap = {MainForm.PictureBox1.Image, MainForm.PictureBox2.Image, MainForm.PictureBox3.Image}
            Assert.NotEqual(aCovers(0).GetPixel(2, 2), aCovers(1).GetPixel(2, 2))
            Assert.NotEqual(aCovers(1).GetPixel(2, 2), aCovers(2).GetPixel(2, 2))
        Next
    End Sub

    <Fact>
    Public Sub SStopsTheSearchAndKSkipsTheAlbum()
        PressKey(Keys.S)
        Assert.True(bHaltNet)
        ' S sets both the halt flag and the time-out flag.
        Assert.True(bTimeOut)
        PressKey(Keys.K)
        Assert.True(bSkip)
    End Sub

    <Fact>
    Public Sub F10TogglesAutoMode()
        PressKey(Keys.F10)
        ' F10 switches between levels 1 and 2, starting from the 1 that the constructor sets.
        Assert.Equal(2, iAutomationLevel)
        PressKey(Keys.F10)
        Assert.Equal(1, iAutomationLevel)
    End Sub

    <Fact>
    Public Sub F1ShowsTheHelpAndAnyKeyClosesIt()
        PressKey(Keys.F1)
        Dim fHelp As frmHelp = Global.mceAlbumArtFinder.My.MyProject.Forms.frmHelp
        Assert.True(fHelp.Visible)
        ' Mono learns the active window from the window manager, a moment later.
        For i As Integer = 1 To 40
            If Form.ActiveForm Is fHelp Then Exit For
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
        ' After at most 40 waits of 50 ms, about two seconds, the help window must be the active
        ' one.
        Assert.Same(fHelp, Form.ActiveForm)
        ' The key goes to the help window itself, and any key hides it.
        PressKey(Keys.A, fHelp)
        Assert.False(fHelp.Visible)
    End Sub
End Class
