''' <summary>
''' The track list, the error log and the file look-ups of the music folder.
''' </summary>
Module modFileOperations
    ''' <summary>
    ''' The tracks at 1 to UBound; slot 0 is an empty placeholder that is never processed.
    ''' </summary>
    Public mDatabase() As classIDv3 = {New classIDv3}

    ''' <summary>
    ''' Lists every .mp3 under sFolder, folder by folder in name order, so an album's tracks come
    ''' together. A missing or empty folder leaves slot 0 only.
    ''' </summary>
    Sub baseGetFileList(ByVal sFolder As String)
        Dim aTracks As New List(Of classIDv3) From {New classIDv3}
        If IO.Directory.Exists(sFolder) Then AddFolderToList(sFolder, aTracks)
        mDatabase = aTracks.ToArray()
    End Sub

    Private Sub AddFolderToList(ByVal sFolder As String, ByVal aTracks As List(Of classIDv3))
        Dim aFiles() As String = IO.Directory.GetFiles(sFolder)
        Array.Sort(aFiles, StringComparer.OrdinalIgnoreCase)
        For Each sFile As String In aFiles
            If LCase(IO.Path.GetExtension(sFile)) = ".mp3" Then
                Dim xTrack As New classIDv3
                xTrack.SongPath = IO.Path.GetDirectoryName(sFile)
                xTrack.SongFilename = IO.Path.GetFileName(sFile)
                xTrack.UniqueID = sFile
                ' The folder's own name with a separator, so AlbumNameFromFile gives that name.
                xTrack.SingleFolderName = IO.Path.GetFileName(xTrack.SongPath) & "\"
                aTracks.Add(xTrack)
            End If
        Next

        Dim aFolders() As String = IO.Directory.GetDirectories(sFolder)
        Array.Sort(aFolders, StringComparer.OrdinalIgnoreCase)
        For Each sSubFolder As String In aFolders
            AddFolderToList(sSubFolder, aTracks)
        Next
    End Sub

    Function baseGetMusicFolder() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
    End Function

    ''' <summary>
    ''' The first .jpg of sFolder, which ends in a separator, other than folder.jpg; "" when there
    ''' is none.
    ''' </summary>
    Function GetJPGList(ByVal sFolder As String) As String
        If IO.Directory.Exists(sFolder) = False Then Return ""
        Dim aFiles() As String = IO.Directory.GetFiles(sFolder)
        Array.Sort(aFiles, StringComparer.OrdinalIgnoreCase)
        For Each sFile As String In aFiles
            Dim sName As String = IO.Path.GetFileName(sFile)
            If LCase(IO.Path.GetExtension(sName)) = ".jpg" And LCase(sName) <> "folder.jpg" Then
                Return sFolder & sName
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Appends a line with the time and the three values to errorlog.txt in the program folder.
    ''' </summary>
    Sub LogError(ByVal sWhere As String, ByVal iNumber As Integer, ByVal sText As String)
        IO.File.AppendAllText(sProgramFolder & "errorlog.txt", Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & sWhere & vbTab & iNumber & vbTab & sText & vbCrLf)
    End Sub
End Module
