''' <summary>
''' Checks the music-folder look-ups of modFileOperations on temporary folders: the order and fields
''' of the track list that baseGetFileList builds, the bare slot 0 left by an empty or missing
''' folder, and which JPG GetJPGList picks. The constructor gives each test a fresh program folder
''' and resets the options and mDatabase, so no test sees another's tracks.
''' </summary>
Public Class FileOperationsTests
    Public Sub New()
        NewProgramFolder()
    End Sub

    <Fact>
    Public Sub FileListGoesFolderByFolderInNameOrder()
        Dim sMusic As String = NewFolder()
        Dim sAbbey As String = Path.Combine(sMusic, "Abbey Road")
        Directory.CreateDirectory(Path.Combine(sMusic, "B Album"))
        Directory.CreateDirectory(sAbbey)
        File.WriteAllText(Path.Combine(sMusic, "B Album", "01.mp3"), "")
        File.WriteAllText(Path.Combine(sAbbey, "02.MP3"), "")
        File.WriteAllText(Path.Combine(sAbbey, "01.mp3"), "")
        File.WriteAllText(Path.Combine(sAbbey, "back.jpg"), "")

        baseGetFileList(sMusic)

        ' Three tracks sit above slot 0, so the upper bound is 3. Both files of the first folder
        ' sort before "B Album", and the extension check ignores case, so 02.MP3 counts while
        ' back.jpg does not.
        Assert.Equal(3, UBound(mDatabase))
        Assert.Equal(sAbbey, mDatabase(1).SongPath)
        Assert.Equal("01.mp3", mDatabase(1).SongFilename)
        Assert.Equal(Path.Combine(sAbbey, "01.mp3"), mDatabase(1).UniqueID)
        Assert.Equal("Abbey Road", New IDExtraction().AlbumNameFromFile(mDatabase(1).SingleFolderName))
        Assert.Equal("02.MP3", mDatabase(2).SongFilename)
        Assert.Equal("B Album", New IDExtraction().AlbumNameFromFile(mDatabase(3).SingleFolderName))
    End Sub

    <Fact>
    Public Sub EmptyOrMissingFolderLeavesOnlySlotZero()
        baseGetFileList(NewFolder())
        Assert.Equal(0, UBound(mDatabase))
        baseGetFileList(Path.Combine(NewFolder(), "missing"))
        Assert.Equal(0, UBound(mDatabase))
    End Sub

    <Fact>
    Public Sub JpgListFindsAJpgOtherThanFolderJpg()
        Dim sFolder As String = NewFolder()
        NewJpg(Path.Combine(sFolder, "folder.jpg"), Color.Red)
        ' With folder.jpg as the only JPG, nothing qualifies, so the result is the empty string.
        Assert.Equal("", GetJPGList(sFolder & "\"))
        NewJpg(Path.Combine(sFolder, "back.jpg"), Color.Green)
        Assert.Equal(sFolder & "\back.jpg", GetJPGList(sFolder & "\"))
    End Sub
End Class
