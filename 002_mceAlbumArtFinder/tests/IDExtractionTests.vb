''' <summary>
''' Runs IDExtraction's tag writing and reading on small generated MP3s: a write followed by a read,
''' a file that is no MP3, and a write with tag writing turned off. Each test starts from a fresh
''' program folder and default options.
''' </summary>
Public Class IDExtractionTests
    Public Sub New()
        NewProgramFolder()
    End Sub

    <Fact>
    Public Sub WriteTagsThenReadTagsGivesTheTagsAndTheCover()
        Dim sFile As String = NewMp3(Path.Combine(NewFolder(), "01.mp3"))
        Dim ID3 As New IDExtraction
        Assert.True(ID3.WriteTags(sFile, New classIDv3, New Bitmap(700, 350)))

        Dim xTrack As classIDv3 = ID3.ReadTags(sFile)
        Assert.Equal("Abbey Road", xTrack.AlbumName)
        Assert.Equal("The Beatles", xTrack.ArtistName)
        Assert.Equal("Something", xTrack.SongTitle)
        ' The 700 by 350 picture comes back at 350 by 175, half on each side, so its 2:1 shape is
        ' kept.
        Assert.Equal(New Size(350, 175), CType(xTrack.AlbumArt, Bitmap).Size)
    End Sub

    <Fact>
    Public Sub ReadTagsOnAFileThatIsNoMp3GivesNothingAndLogsIt()
        Dim sFile As String = Path.Combine(NewFolder(), "bad.mp3")
        File.WriteAllText(sFile, "not an mp3")
        Assert.Null(New IDExtraction().ReadTags(sFile))
        Assert.Contains("bad.mp3", File.ReadAllText(sProgramFolder & "errorlog.txt"))
    End Sub

    <Fact>
    Public Sub WriteTagsLeavesTheFileAsItWasWhenTagsAreNotWritten()
        Dim sFile As String = NewMp3(Path.Combine(NewFolder(), "01.mp3"))
        Dim aBefore() As Byte = File.ReadAllBytes(sFile)
        _AV.WriteTags = False
        Assert.True(New IDExtraction().WriteTags(sFile, New classIDv3, New Bitmap(10, 10)))
        Assert.Equal(aBefore, File.ReadAllBytes(sFile))
    End Sub
End Class
