' Scans a music library and, for each track, reads its tags, gathers candidate cover images from
' local files, a covers folder and web lookups into three picture boxes, and then writes the
' chosen image into the track's tags or copies it beside the track as folder.jpg. The form's Load
' handler calls Init and then cmdMain, which walks mDatabase from index 1 and calls the numbered
' Step routines in order. A track in the same album as the previous one reuses that album's last
' chosen cover instead of searching again. Key presses reach the running loop only through shared
' flags such as bHaltNet, bSkip, bDoWholeAlbum and bBusy, and through cmdGetFileList.Text being
' set to "ENT", which Step7_WaitForUser polls. Application.DoEvents is called throughout so that
' keys and timer ticks are handled while the loop runs on the UI thread.
Imports baseClass

Public Class frmMain
    Dim bs As New clsStringFunctions
    Dim fo As New baseFileFunctions
    Dim go As New classGFX
    Dim mo As New baseMiscFunctions
    ''' <summary>
    ''' Index into mDatabase of the track being processed. Every Step routine and key handler reads
    ''' it, so cmdMain sets it before calling them.
    ''' </summary>
    Public CurrentRecord As Integer = 0

    ''' <summary>
    ''' Fills mDatabase with baseGetFileList, using the configured music location or
    ''' baseGetMusicFolder when no location is set. LoadSkipList runs first so that CheckSkipList
    ''' has a list before cmdMain's loop begins.
    ''' </summary>
    Private Sub Step1_GetTheFileList()
        cmdGetFileList.Enabled = False

        UpdateStatus("Waiting...")
        Application.DoEvents()
        LoadSkipList("")
        UpdateStatus("Reading all your music files... this may take a while...")

        If _AV.MusicLocation = "" Then
            baseGetFileList(baseGetMusicFolder())
        Else
            baseGetFileList(_AV.MusicLocation)
        End If

        Application.DoEvents()
    End Sub

    Private Sub Step2_DealWithIDTags()
        Dim xSub As New classIDv3
        Dim ID3 As New IDExtraction

        ' xSub keeps the listing entry so that its path, filename, id and folder can be restored
        ' after ReadTags replaces the entry with a new record.
        xSub = mDatabase(CurrentRecord)

        'Is this record about to be skipped?
        If CheckSkipList(mDatabase(CurrentRecord).UniqueID) And bSkip = True Then
            'Yes ignore it
        Else
            ' ReadTags builds a fresh record from the file's tags. It may produce Nothing, which
            ' the next block handles.
            mDatabase(CurrentRecord) = ID3.ReadTags(mDatabase(CurrentRecord).SongPath & "\" & mDatabase(CurrentRecord).SongFilename)

        End If

        ' When no record came back, a blank one is created and its album name is derived from the
        ' folder name. This lets cmdMain's same-album grouping still work for files whose tags
        ' could not be read.
        If mDatabase(CurrentRecord) Is Nothing Then
            LogError("Main Sub", 2, "Null database entry in " & xSub.SongFilename)
            mDatabase(CurrentRecord) = New classIDv3
            mDatabase(CurrentRecord).AlbumName = ID3.AlbumNameFromFile(xSub.SingleFolderName)

        End If

        ' These four fields are restored from the listing entry in every case, so the file
        ' location and identity stay as listed whatever ReadTags returned.
        mDatabase(CurrentRecord).SongPath = xSub.SongPath
        mDatabase(CurrentRecord).SongFilename = xSub.SongFilename
        mDatabase(CurrentRecord).UniqueID = xSub.UniqueID
        mDatabase(CurrentRecord).SingleFolderName = xSub.SingleFolderName

        Application.DoEvents()
    End Sub

    Private Sub Step3_UpdateLabels()

        ' lblAuto is visible in auto mode (see F10). The percentage is CurrentRecord divided by
        ' UBound. For example, record 25 of 200 gives Int(12.5) = 12, and Str shows it as " 12 %"
        ' with a leading space. Manual mode also shows the title and filename and strips
        ' punctuation through ProcessForDisplay.
        If lblAuto.Visible = True Then
            lblPercent.Text = Str(Int(((CurrentRecord) / UBound(mDatabase)) * 100)) & " %"
            lblAlbum.Text = mDatabase(CurrentRecord).AlbumName
            lblArtist.Text = mDatabase(CurrentRecord).ArtistName

        Else
            lblPercent.Text = Str(Int(((CurrentRecord) / UBound(mDatabase)) * 100)) & " %"
            lblTitle.Text = ProcessForDisplay(mDatabase(CurrentRecord).SongTitle)
            lblAlbum.Text = ProcessForDisplay(mDatabase(CurrentRecord).AlbumName)
            lblArtist.Text = ProcessForDisplay(mDatabase(CurrentRecord).ArtistName)
            lblFilename.Text = mDatabase(CurrentRecord).SongFilename
        End If

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Loads local candidates in this order: the covers database image, the embedded art,
    ''' folder.jpg, and then a jpg returned by GetJPGList. It sets bHaltNet whenever a local image
    ''' should stop the web lookups in Step5 or Step6. The Embedded, FolderJpg and Database labels
    ''' it shows are the per-record signals that cmdMain reads afterwards.
    ''' </summary>
    Private Sub Step4_GetLocalCovers()
        Dim sFolder As String = sProgramFolder & "buffer\"
        Dim iBoxNumber As Integer = 0
        Dim sFilename As String

        'Check if we should skip this record if it has an embedded cover
        If _AV.SkipEmbedded = True Then
            ' With SkipEmbedded on in tag-writing mode, an embedded picture ends the step at once
            ' with web lookups halted. In folder-jpg mode, an existing folder.jpg halts lookups
            ' but the step continues so the local images still load.
            If _AV.FolderJpgs = False Then
                If mDatabase(CurrentRecord).AlbumArt Is Nothing = False Then
                    lblEmbedded.Visible = True
                    bHaltNet = True
                    Exit Sub
                End If
            Else
                If fo.baseDoesFileExist(mDatabase(CurrentRecord).SongPath & "\folder.jpg") Then
                    lblFolderJpg.Visible = True
                    bHaltNet = True
                End If
            End If
        End If

        'Check for database cover (if in non auto mode)
        If mDatabase(CurrentRecord).AlbumName <> "" Then
            ' A database cover is stored under covers\ with the cleaned album name. In auto mode a
            ' hit is enough and the step returns. In manual mode the other local images still load
            ' for comparison.
            sFilename = sProgramFolder & "covers\" & ProcessForSaveName(mDatabase(CurrentRecord).AlbumName) & ".jpg"
            If fo.baseDoesFileExist(sFilename) Then
                bCover.LoadImageToNextFreeBox(sFilename, "Database")
                lblDatabase.Visible = True
                bHaltNet = True
                If lblAuto.Visible Then Exit Sub
            End If
        End If


        'check for embedded cover 
        If _AV.FolderJpgs = False Then
            ' Embedded art is offered only when covers are written into tags, not in folder-jpg
            ' mode.
            If mDatabase(CurrentRecord).AlbumArt Is Nothing = False Then
                lblEmbedded.Visible = True

                bCover.LoadEmbeddedToNextFreeBox(CType(mDatabase(CurrentRecord).AlbumArt, Bitmap), "Embedded")

            End If
        End If


        ' folder.jpg is always offered as a candidate. It halts web lookups only in folder-jpg
        ' mode, where it is already the file that mode would write.
        If fo.baseDoesFileExist(mDatabase(CurrentRecord).SongPath & "\folder.jpg") Then
            sFilename = mDatabase(CurrentRecord).SongPath & "\folder.jpg"
            bCover.LoadImageToNextFreeBox(sFilename, "Folder")
            lblFolderJpg.Visible = True
            If _AV.FolderJpgs = True Then bHaltNet = True
        End If

        ' If GetJPGList returns a name that is not an existing file, nothing is added.
        sFilename = GetJPGList(mDatabase(CurrentRecord).SongPath & "\")
        If fo.baseDoesFileExist(sFilename) Then
            bCover.LoadImageToNextFreeBox(sFilename, "Folder")
            lblFolderJpg.Visible = True
            If _AV.FolderJpgs = True Then bHaltNet = True
        End If

    End Sub

    ''' <summary>
    ''' Each web source is tried in turn only while the third box is empty and no halt has been
    ''' requested, so filling all three boxes or pressing a halting key stops further lookups.
    ''' Unlike Step14, these calls pass an empty search string.
    ''' </summary>
    Private Sub Step5_PopulateCoversManual()
        Dim sAlbumDirective As String

        If PictureBox3.Image Is Nothing And bHaltNet = False Then ADDallcdcover("", CurrentRecord)
        If PictureBox3.Image Is Nothing And bHaltNet = False Then ADDalbumart("", CurrentRecord)
        If PictureBox3.Image Is Nothing And bHaltNet = False Then ADDgoogle("", CurrentRecord)
        If PictureBox3.Image Is Nothing And bHaltNet = False Then ADDamazon("", CurrentRecord)



        ' The placeholder caption is the album name, or the filename when the album name is empty,
        ' cleaned for display.
        If mDatabase(CurrentRecord).AlbumName <> "" Then sAlbumDirective = ProcessForDisplay(mDatabase(CurrentRecord).AlbumName) _
 Else sAlbumDirective = ProcessForDisplay(mDatabase(CurrentRecord).SongFilename)

        'Do graphic effects if no other cover was found 
        If _AV.FolderJpgs = False Then
            ' When nothing else was found and tags are being written, a caption image is generated
            ' from AddOns\cd.jpg. It goes into box 2 if that box is empty, otherwise into box 3.
            ' Box 1 is left untouched.
            If PictureBox3.Image Is Nothing And bHaltNet = False Then
                If PictureBox2.Image Is Nothing Then
                    PictureBox2.Image = go.AddTextToImageFile(sProgramFolder & "AddOns\cd.jpg", sAlbumDirective, mDatabase(CurrentRecord).ArtistName)
                Else
                    If PictureBox3.Image Is Nothing Then
                        PictureBox3.Image = go.AddTextToImageFile(sProgramFolder & "AddOns\cd.jpg", sAlbumDirective, mDatabase(CurrentRecord).ArtistName)

                    End If
                End If
            End If
        End If

        ' Resetting the flag confines a halt to this record. When cmdMain checks the flag at the
        ' next record, it is True only if a key set it after this point.
        bHaltNet = False

    End Sub

    ''' <summary>
    ''' In auto mode nothing waits for the user, so the lookups stop as soon as box 1 holds an
    ''' image, and any generated placeholder goes straight into box 1. Google is queried with
    ''' baseProcess(CurrentRecord), and the placeholder caption here uses the raw album name or the
    ''' filename cleaned for web search.
    ''' </summary>
    Private Sub Step6_PopulateCoversAuto()
        Dim sAlbumDirective As String
        If mDatabase(CurrentRecord).AlbumName <> "" Then sAlbumDirective = mDatabase(CurrentRecord).AlbumName _
        Else sAlbumDirective = ProcessForWebSearch(mDatabase(CurrentRecord).SongFilename)

        If PictureBox1.Image Is Nothing And bHaltNet = False Then ADDallcdcover("", CurrentRecord)
        If PictureBox1.Image Is Nothing And bHaltNet = False Then ADDalbumart("", CurrentRecord)
        If PictureBox1.Image Is Nothing And bHaltNet = False Then ADDgoogle(baseProcess(CurrentRecord), CurrentRecord)
        If PictureBox1.Image Is Nothing And bHaltNet = False Then ADDamazon("", CurrentRecord)

        If _AV.FolderJpgs = False Then
            If PictureBox1.Image Is Nothing And bHaltNet = False Then
                bCover.AddFileTo1(go.AddTextToImageFile(sProgramFolder & "AddOns\cd.jpg", sAlbumDirective, mDatabase(CurrentRecord).ArtistName), "")
            End If
        End If

        bHaltNet = False
    End Sub

    ''' <summary>
    ''' Loops on DoEvents until Enter or Tab sets the button text to "ENT". It then sets the text to
    ''' "NEXT" so that the next call blocks again. Nothing else ends this wait apart from exiting
    ''' the program.
    ''' </summary>
    Private Sub Step7_WaitForUser()
        UpdateStatus("Waiting for you...")
        Do
            Application.DoEvents()
        Loop While cmdGetFileList.Text <> "ENT"

        cmdGetFileList.Text = "NEXT"
    End Sub


    ''' <summary>
    ''' Writes the album's last chosen cover into a later track of the same album. In auto mode, a
    ''' track that already has an embedded picture keeps it when SkipEmbedded is on. A failed write
    ''' is logged and followed by a short pause.
    ''' </summary>
    Private Sub Step10_AddPreviousCoverToMp3()
        Dim ID3 As New IDExtraction
        'Deal with an album specific operation on a cover well in advance
        If lblAuto.Visible = True And lblEmbedded.Visible = True And _AV.SkipEmbedded = True Then Exit Sub


        ' A cover is needed from earlier in the album. cmdMain clears LastSelectedCover at each
        ' new album, so a cover never carries over into a different album.
        If mDatabase(CurrentRecord).AlbumName <> "" And bCover.LastSelectedCover Is Nothing = False Then

            UpdateStatus("Add cover to entire album")
            'Add selected cover to graphic
            PictureBox1.Image = bCover.LastSelectedCover
            mDatabase(CurrentRecord).AlbumArt = go.CopyImage(bCover.LastSelectedCover)
            If ID3.WriteTags(mDatabase(CurrentRecord).SongPath & "\" & mDatabase(CurrentRecord).SongFilename, mDatabase(CurrentRecord), bCover.LastSelectedCover) = False Then
                LogError("ERROR writing duplicate image into the music file " & mDatabase(CurrentRecord).SongPath & "\" & mDatabase(CurrentRecord).SongFilename, 0, " RETURNED FALSE")
                mo.mWait(0.1)
            End If


        End If
    End Sub

    ''' <summary>
    ''' Takes the image in the selected box (1 to 3), stores it on the record, remembers it as the
    ''' album's LastSelectedCover, and writes it into the track's tags. With no box selected,
    ''' nothing happens. For box 1 the file is not written while the Embedded label is showing; the
    ''' image is only recorded for the rest of the album.
    ''' </summary>
    Private Sub Step11_SaveSelectedCoverToMP3()
        Dim ID3 As New IDExtraction
        'If box 1 is selected re - write the album art as this cover is selected
        If bCover.SelectedBox = 1 Then
            UpdateStatus("Saving image to mp3...")
            Application.DoEvents()
            'Save image to music folder
            mDatabase(CurrentRecord).AlbumArt = bCover.ReturnACopyOfImage1
            bCover.LastSelectedCover = bCover.ReturnACopyOfImage1
            If lblEmbedded.Visible Then
                'do nothing
            Else
                ID3.WriteTags(mDatabase(CurrentRecord).SongPath & "\" & mDatabase(CurrentRecord).SongFilename, mDatabase(CurrentRecord), bCover.LastSelectedCover)
            End If
        ElseIf bCover.SelectedBox = 2 Then
            UpdateStatus("Saving image to mp3...")
            Application.DoEvents()
            mDatabase(CurrentRecord).AlbumArt = bCover.ReturnACopyOfImage2
            bCover.LastSelectedCover = bCover.ReturnACopyOfImage2
            ID3.WriteTags(mDatabase(CurrentRecord).SongPath & "\" & mDatabase(CurrentRecord).SongFilename, mDatabase(CurrentRecord), bCover.LastSelectedCover)
        ElseIf bCover.SelectedBox = 3 Then
            UpdateStatus("Saving image to mp3...")
            Application.DoEvents()
            mDatabase(CurrentRecord).AlbumArt = bCover.ReturnACopyOfImage3
            bCover.LastSelectedCover = bCover.ReturnACopyOfImage3
            ID3.WriteTags(mDatabase(CurrentRecord).SongPath & "\" & mDatabase(CurrentRecord).SongFilename, mDatabase(CurrentRecord), bCover.LastSelectedCover)
        End If
    End Sub

    ''' <summary>
    ''' Stores a confirmed cover under covers\ with the cleaned album name, so that Step4 finds it
    ''' for that album on later runs. It acts only when the source file exists and no cover for that
    ''' album is stored yet.
    ''' </summary>
    Private Sub Step12_SaveConfirmedCover(ByVal sAlbumName As String)
        Dim fo As New baseFileFunctions

        Dim sCoverFolder As String = sProgramFolder & "covers\"
        Dim sCoverFilename As String
        Dim sCurrentImageLocation As String
        Dim sSource As String


        sCoverFilename = ProcessForSaveName(sAlbumName) & ".jpg"
        ' SelectedImageSource holds either a file path or a source tag. The tags Embedded and
        ' Local name no file that could be stored.
        sCurrentImageLocation = bCover.SelectedImageSource
        sSource = bCover.SelectedImageSource


        If Len(sCoverFilename) > 2 Then
            'Don't save an embedded cover namely multiple filenames??
            If sSource = "Embedded" Or sSource = "Local" Then Exit Sub

            'If file excists and doesn't appear in the database and is a web based cover
            If fo.baseDoesFileExist(sCurrentImageLocation) And fo.baseDoesFileExist(sCoverFolder & sCoverFilename) = False Then

                Try


                    ' A source outside covers\ is copied in under the album name. A source already
                    ' inside covers\, such as the fixed-name files Step13 deletes, is not copied;
                    ' the rename below gives it the album name in place.
                    If InStr(sCurrentImageLocation, sCoverFolder) = 0 Then

                        My.Computer.FileSystem.CopyFile(sCurrentImageLocation, sCoverFolder & sCoverFilename)
                        sCurrentImageLocation = sCoverFolder & bs.ReturnFilenameOnly(sCurrentImageLocation)
                        mo.mWait(0.5)
                    Else

                    End If

                Catch ex As Exception
                    LogError("Step12_SaveConfirmedCover whilst copying file " & sCurrentImageLocation & " to " & sCoverFolder & sCoverFilename, 0, ex.Message)
                End Try

                ' Reached when the copy was skipped or failed. RenameFile renames within the
                ' source's own folder, so a source inside covers\ becomes covers\<album>.jpg.
                If fo.baseDoesFileExist(sCoverFolder & sCoverFilename) = False Then
                    Try
                        My.Computer.FileSystem.RenameFile(sCurrentImageLocation, sCoverFilename)
                        mo.mWait(0.5)
                    Catch ex As Exception
                        LogError("Step12_SaveConfirmedCover whilst renaming file " & sCurrentImageLocation & " to " & sCoverFilename, 0, ex.Message)

                    End Try

                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Works like Step12_SaveConfirmedCover but targets coversU\. After the copy attempt it renames
    ''' the source file within its own folder every time, and any failure is only logged.
    ''' </summary>
    Private Sub Step12_SaveConfirmedCovera(ByVal sAlbumName As String)
        Dim fo As New baseFileFunctions

        Dim sCoverFolder As String = sProgramFolder & "coversU\"
        Dim sCoverFilename As String
        Dim sCurrentImageLocation As String
        Dim sSource As String


        sCoverFilename = ProcessForSaveName(sAlbumName) & ".jpg"
        sCurrentImageLocation = bCover.SelectedImageSource
        sSource = bCover.SelectedImageSource


        If Len(sCoverFilename) > 2 Then
            'Don't save an embedded cover namely multiple filenames??
            If sSource = "Embedded" Or sSource = "Local" Then Exit Sub

            'If file excists and doesn't appear in the database and is a web based cover
            If fo.baseDoesFileExist(sCurrentImageLocation) And fo.baseDoesFileExist(sCoverFolder & sCoverFilename) = False Then

                Try


                    If InStr(sCurrentImageLocation, sCoverFolder) = 0 Then

                        My.Computer.FileSystem.CopyFile(sCurrentImageLocation, sCoverFolder & sCoverFilename)

                        mo.mWait(0.5)
                    Else

                    End If

                Catch ex As Exception
                    LogError("Step12_SaveConfirmedCover whilst copying file " & sCurrentImageLocation & " to " & sCoverFolder & sCoverFilename, 0, ex.Message)
                End Try


                Try
                    My.Computer.FileSystem.RenameFile(sCurrentImageLocation, sCoverFilename)
                    mo.mWait(0.5)
                Catch ex As Exception
                    LogError("Step12_SaveConfirmedCover whilst renaming file " & sCurrentImageLocation & " to " & sCoverFilename, 0, ex.Message)

                End Try
            End If

        End If
    End Sub

    ''' <summary>
    ''' Clears all boxes, or keeps box 1 when the same album continues, and deletes the four
    ''' fixed-name files in covers\ that are named after the web sources. DoEvents between the
    ''' deletions keeps keys flowing.
    ''' </summary>
    Private Sub Step13_DeletePictureBoxs(Optional ByVal Keep1stCover As Boolean = False)
        Dim fo As New baseFileFunctions
        'Delete old covers
        If Keep1stCover = False Then
            bCover.ClearAll()
        Else
            bCover.ClearBox2()
            bCover.ClearBox3()
        End If

        fo.baseDeleteFile(sProgramFolder & "covers\allcdcovers.jpg")
        Application.DoEvents()
        fo.baseDeleteFile(sProgramFolder & "covers\google.jpg")
        Application.DoEvents()
        fo.baseDeleteFile(sProgramFolder & "covers\amazon.jpg")
        Application.DoEvents()
        fo.baseDeleteFile(sProgramFolder & "covers\albumart.jpg")
        Application.DoEvents()


    End Sub

    ''' <summary>
    ''' Runs a user-typed search. Setting bHaltNet, clearing the boxes and waiting a second gives
    ''' any lookup in progress a chance to stop before the flag is cleared and the sources are
    ''' queried with the typed text. Here albumart is queried first.
    ''' </summary>
    Private Sub Step14_SearchRoutine(ByVal sSearchString As String)
        Dim sAlbumGraphic As String = ""

        bHaltNet = True
        bCover.ClearAll()
        mWait(1)
        bHaltNet = False

        If PictureBox3.Image Is Nothing And bHaltNet = False Then ADDalbumart(sSearchString, CurrentRecord)
        If PictureBox3.Image Is Nothing And bHaltNet = False Then ADDallcdcover(sSearchString, CurrentRecord)
        If PictureBox3.Image Is Nothing And bHaltNet = False Then ADDgoogle(sSearchString, CurrentRecord)
        If PictureBox3.Image Is Nothing And bHaltNet = False Then ADDamazon(sSearchString, CurrentRecord)

        If mDatabase(CurrentRecord).AlbumName <> "" Then sSearchString = ProcessForDisplay(mDatabase(CurrentRecord).AlbumName) _
        Else sSearchString = ProcessForDisplay(mDatabase(CurrentRecord).SongFilename)


        UpdateStatus("Waiting for you")
    End Sub

    ''' <summary>
    ''' Copies the selected image into the track's folder as folder.jpg, but only if that folder has
    ''' none yet. If the copy leaves no folder.jpg, the source file is moved there instead.
    ''' </summary>
    Private Sub Step15_CopyFolderJPG()
        Dim fo As New baseFileFunctions
        Dim sTo As String = mDatabase(CurrentRecord).SongPath & "\"
        Dim sNewFilename As String = "folder.jpg"
        Dim sSongFilename As String = mDatabase(CurrentRecord).SongFilename
        Dim sCurrentImageLocation As String

        sCurrentImageLocation = bCover.SelectedImageSource


        If fo.baseDoesFileExist(sCurrentImageLocation) And fo.baseDoesFileExist(sTo & sNewFilename) = False Then

            Try

                My.Computer.FileSystem.CopyFile(sCurrentImageLocation, sTo & sNewFilename)
                mo.mWait(0.5)
            Catch ex As Exception
                LogError("Step12_SaveConfirmedCover whilst copying file " & sSongFilename & " to " & sTo & sNewFilename, 0, ex.Message)
            End Try


            If fo.baseDoesFileExist(sTo & sNewFilename) = False Then
                Try

                    My.Computer.FileSystem.MoveFile(sCurrentImageLocation, sTo & sNewFilename)
                    mo.mWait(0.5)

                Catch ex As Exception
                    LogError("Step12_SaveConfirmedCover whilst moving file " & sCurrentImageLocation & " to " & sTo & sNewFilename, 0, ex.Message)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Main loop over records 1 to UBound; index 0 is not processed. sAlbum holds the album of the
    ''' last record that had a full search. For example, with albums A, A, B, record 1 is searched,
    ''' record 2 reuses record 1's cover, and record 3 is searched again.
    ''' </summary>
    Private Sub cmdMain()
        Dim fo As New baseFileFunctions
        Dim i2 As Integer = 0
        Dim ID3 As IDExtraction
        Dim sAlbum As String = ""
        Dim iBox As Integer = 0
        Dim sCoverSource As String = ""
        Dim sCoverCurrent As String = ""
        Dim sCover1 As Object = ""
        Dim sCover2 As Object = ""



        ID3 = New IDExtraction
        Step1_GetTheFileList()
        UpdateStatus("Finding covers...")

        For i2 = 1 To UBound(mDatabase)
            bBusy = True
            CurrentRecord = i2
            ' Records on the skip list that arrive while skipping is on only advance the
            ' percentage.
            If CheckSkipList(mDatabase(i2).UniqueID) And bSkip = True Then
                UpdateStatus("Skipping")
                lblPercent.Text = Str(Int(((CurrentRecord) / UBound(mDatabase)) * 100)) & " %"
            Else
                Step2_DealWithIDTags()
                Step3_UpdateLabels()
                ' A full search happens when the album changes, when the album name is empty (so
                ' unknown albums never share a cover), or when a halt was left set. Otherwise the
                ' else branch reuses the previous choice.
                If mDatabase(i2).AlbumName <> sAlbum Or mDatabase(i2).AlbumName = "" Or bHaltNet = True Then
                    lblSkipping.Visible = False
                    ' Resets the per-album choices so that a skip or whole-album decision never
                    ' carries into the next album.
                    bSkip = False
                    bDoWholeAlbum = False
                    'Delete old covers
                    Step13_DeletePictureBoxs()
                    bCover.LastSelectedCover = Nothing
                    sAlbum = mDatabase(i2).AlbumName

                    Step4_GetLocalCovers()

                    If iAutomationLevel = 1 Then
                        Step5_PopulateCoversManual()
                    ElseIf iAutomationLevel = 2 Then
                        Step6_PopulateCoversAuto()
                    End If

                    If PictureBox1.Image Is Nothing Then
                        UpdateStatus("No covers found")
                    End If


                    If iAutomationLevel = 1 Then


                        ' bBusy is cleared before waiting, so that Enter and Tab during the wait
                        ' do not set bHaltNet and force the next record into a full search.
                        bBusy = False
                        'Automaticaly skip if it has an embedded cover and
                        'A) skipembedded flag is on and the cover is embedded
                        'B) folderjpg flag is on and the folder click is visible

                        If lblFolderJpg.Visible = True And _AV.FolderJpgs = True Then
                            'Do nothing except leave an embedded cover in the same folder alone
                            AddtoSkipList(mDatabase(i2).UniqueID)
                        Else
                            If lblEmbedded.Visible = True And _AV.SkipEmbedded = True Then
                                'Do nothing in this instance
                            Else
                                'Wait for the user here
                                Step7_WaitForUser()
                            End If
                            'Add to temp skip list (so you won't see it again in this session
                            AddtoSkipList(mDatabase(i2).UniqueID)
                        End If

                    Else

                        ' Auto mode saves whichever box is selected without waiting for a key.
                        If _AV.FolderJpgs = False Then
                            Step11_SaveSelectedCoverToMP3()
                        Else
                            Step15_CopyFolderJPG()
                        End If

                        UpdateStatus("Dealing with next operation...")
                    End If
                    bBusy = False
                Else

                    ' Same album: box 1 is kept and the other two boxes are cleared.
                    Step13_DeletePictureBoxs(True)


                    ' bDoWholeAlbum is set by Enter or Tab, so once a cover has been confirmed,
                    ' every later track of the album goes on the session skip list.
                    If bDoWholeAlbum = True Then
                        AddtoSkipList(mDatabase(i2).UniqueID)
                    End If

                    ' Unless K turned skipping on, the album's last cover is shown, applied to
                    ' this track, and the track is recorded so it is not presented again this
                    ' session.
                    If bSkip = False Then
                        PictureBox1.Image = bCover.LastSelectedCover

                        If _AV.FolderJpgs = False Then
                            Step10_AddPreviousCoverToMp3()
                        Else
                            Step15_CopyFolderJPG()
                        End If
                        AddtoSkipList(mDatabase(i2).UniqueID)
                    End If
                End If
            End If
            ' The labels are per-record signals read by Step4, cmdMain and the key handlers, so
            ' they are cleared before the next record.
            lblEmbedded.Visible = False
            lblFolderJpg.Visible = False
            lblDatabase.Visible = False
            Application.DoEvents()

            bBusy = False
        Next

        UpdateStatus("All Complete")
    End Sub

    Private Sub WB1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WB1.DocumentCompleted
        ' Records that WB1 has finished loading its current page.
        bPageLoaded = True


    End Sub

    ''' <summary>
    ''' One-shot timeout: it flags bTimeOut and disables itself so it fires once per start.
    ''' </summary>
    Private Sub tmrTimeOut_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTimeOut.Tick
        UpdateStatus("Timed out connecting to the internet!")
        mWait(1)
        bTimeOut = True
        tmrTimeOut.Enabled = False

        bTimeOut = True

    End Sub

#Region "The Big bit: Keypress and general form stuff"
    ''' <summary>
    ''' Central key handler. On Windows it runs as the override; on Mono it is called from KeyDown.
    ''' Escape and BrowserBack end the process at once with End. After "All Complete", any key exits
    ''' through cmdExit. Exit Function returns False, so keys handled that way still pass on to the
    ''' focused control.
    ''' </summary>
    Protected Overloads Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean

        If (keyData = Keys.BrowserBack) Or (keyData = Keys.Escape) Then

            End
        End If


        If lblStatus.Text = "All Complete" Then
            cmdExit()
            Exit Function
        End If


        If keyData = Keys.Left Then
            bCover.MoveCoverLeft()
            Exit Function
        ElseIf keyData = Keys.Right Then
            bCover.MoveCoverRight()
            Exit Function
        End If

        'avoids two keypresses at once
        If _AV._KEYS_LastKeypress Then
            If txtSearch.Visible = False Then
                If _AV._KEYS_LastKeypress = keyData Then
                    Exit Function
                End If
            End If
        End If

        _AV._KEYS_LastKeypress = True
        _AV._KEYS_LastKeypress = keyData


        ' Starts the window after which the same key is accepted again (see tmrTick_Tick).
        tmrTick.Enabled = True


        If frmHelp.Focused Then
            frmHelp.Hide()
        End If

        Select Case keyData

            ' Enter halts any lookup still running for this record. With the search box open, it
            ' runs the typed search. Otherwise it saves the selected cover, marks the whole album
            ' as done, and releases Step7_WaitForUser by setting "ENT".
            Case Keys.Enter
                If bBusy = True Then bHaltNet = True

                UpdateStatus("Please wait...")
                mWait(0.5)
                Application.DoEvents()


                If txtSearch.Visible = True Then
                    Step14_SearchRoutine(txtSearch.Text)
                    txtSearch.Visible = False
                    lblSearchbox.Visible = False
                    Exit Function
                End If


                bDoWholeAlbum = True


                If _AV.FolderJpgs = False Then
                    Step11_SaveSelectedCoverToMP3()
                Else
                    Step15_CopyFolderJPG()
                End If
                cmdGetFileList.Text = "ENT"
                Application.DoEvents()


            ' Tab does what Enter does and also stores the cover in the covers database through
            ' Step12. When the embedded image is the one selected, nothing is written and the
            ' album is not marked as done, but the wait is still released.
            Case Keys.Tab
                If bBusy = True Then bHaltNet = True : Application.DoEvents()
                If txtSearch.Visible = True Then Exit Function

                UpdateStatus("Please wait...")
                mWait(0.5)
                Application.DoEvents()

                ' We don't want to automaticaly extract the embedded cover
                If lblEmbedded.Visible = True And bCover.SelectedImageURL = "Embedded" Then

                    bDoWholeAlbum = False
                    cmdGetFileList.Text = "ENT"
                    Application.DoEvents()
                Else
                    If _AV.FolderJpgs = False Then
                        Step11_SaveSelectedCoverToMP3()
                    Else
                        Step15_CopyFolderJPG()
                    End If
                    Step12_SaveConfirmedCover(mDatabase(CurrentRecord).AlbumName)
                    bDoWholeAlbum = True
                    cmdGetFileList.Text = "ENT"
                    Application.DoEvents()

                End If

            ' Opens the search box, prefilled with the album name, or closes it. The empty Catch
            ' ignores failure to read the current record.
            Case Keys.F3
                'Search - enter automatic search mode - do auto search
                Try : txtSearch.Text = mDatabase(CurrentRecord).AlbumName : Catch : End Try
                If txtSearch.Visible = False Then
                    lblEmbedded.Visible = False
                    lblSearchbox.Visible = True
                    txtSearch.Visible = True
                    txtSearch.Focus()
                Else
                    ' Finish the search (once enter has been pressed)
                    lblSearchbox.Visible = False
                    txtSearch.Visible = False
                End If

                Application.DoEvents()

            Case Keys.Escape
                cmdExit()

        End Select

        ' While the search box is open, the letters and digits below are text being typed, so the
        ' shortcuts are skipped.
        If txtSearch.Visible = True Then Exit Function

        Select Case keyData
            Case Keys.F1, Keys.D0
                frmHelp.Show()
                ' Mono neither activates nor draws a window shown here until it is activated.
                frmHelp.Activate()

            Case Keys.F10
                ' Toggles between manual (1) and auto (2) cover adding.
                If iAutomationLevel = 1 Then iAutomationLevel = 2 Else iAutomationLevel = 1
                lblAuto.Visible = (iAutomationLevel = 2)

            ' Replaces all three boxes with generated caption images, variants 0 to 2, from
            ' AddOns\. bHaltNet stops lookups from overwriting them.
            Case Keys.D1, Keys.F12
                bHaltNet = True
                PictureBox1.Image = go.AddTextToImageFile2(sProgramFolder & "AddOns\", 0, mDatabase(CurrentRecord).SongTitle, mDatabase(CurrentRecord).AlbumName, mDatabase(CurrentRecord).ArtistName)
                Application.DoEvents()
                PictureBox2.Image = go.AddTextToImageFile2(sProgramFolder & "AddOns\", 1, mDatabase(CurrentRecord).SongTitle, mDatabase(CurrentRecord).AlbumName, mDatabase(CurrentRecord).ArtistName)
                Application.DoEvents()
                PictureBox3.Image = go.AddTextToImageFile2(sProgramFolder & "AddOns\", 2, mDatabase(CurrentRecord).SongTitle, mDatabase(CurrentRecord).AlbumName, mDatabase(CurrentRecord).ArtistName)
                Application.DoEvents()

            ' Stops the current lookup by raising both the timeout and halt flags and stopping the
            ' timeout timer.
            Case Keys.S, Keys.MediaStop
                UpdateStatus("Aborting current search")
                bTimeOut = True

                bHaltNet = True
                tmrTimeOut.Enabled = False
                Application.DoEvents()


            ' Halts lookups, clears the boxes, waits a second for lookups to stop, then reloads
            ' local and web covers in manual order whatever the automation level.
            Case Keys.R, Keys.MediaPlayPause
                'Reload boxes
                UpdateStatus("(Repopulating boxs)")
                bHaltNet = True
                bCover.ClearAll()
                Application.DoEvents()
                mWait(1)
                bHaltNet = False


                Step4_GetLocalCovers()
                Step5_PopulateCoversManual()

            ' Toggles skipping for the rest of the current album. cmdMain clears bSkip whenever a
            ' new album starts.
            Case Keys.K, Keys.D7
                'Skip record entirely - no search/writetags/anything
                If lblSkipping.Visible = False Then
                    bSkip = True
                    lblSkipping.Visible = True
                    iHitsLast = 0

                    Application.DoEvents()
                Else
                    bSkip = False
                    lblSkipping.Visible = False
                End If
                Application.DoEvents()
        End Select

        ' Keys not consumed above go through normal form processing.
        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function

    ''' <summary>
    ''' Inside DoEvents Mono hands a key only to KeyDown, never to ProcessCmdKey, so it is passed on
    ''' there. Windows calls ProcessCmdKey itself.
    ''' </summary>
    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The Mono.Runtime type resolves only when running on Mono, so on Windows each key is
        ' handled once.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then ProcessCmdKey(New Message, e.KeyData)
    End Sub

#End Region
    ''' <summary>
    ''' cmdMain runs the whole scan inside the Load handler and returns only after the last record;
    ''' the DoEvents calls in the loop keep the form responsive meanwhile.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cmdGetFileList.Enabled = True

        Init()
        cmdMain()

    End Sub

    ''' <summary>
    ''' Deletes the temporary cover files, sets bPageLoaded and bTimeOut to their finished state,
    ''' closes files opened with FileOpen, and ends the process.
    ''' </summary>
    Private Sub cmdExit()

        UpdateStatus("STOPPING")


        'Delete old covers
        Step13_DeletePictureBoxs()


        Application.DoEvents()

        bPageLoaded = True
        bTimeOut = True
        FileClose()
        End
    End Sub

    ''' <summary>
    ''' Turns punctuation into spaces and removes disc markers and "mp3" to build a search query.
    ''' The final double-space replace is a single pass, so longer runs only halve. For example,
    ''' "Best Of (CD1).mp3" becomes "Best Of  CD1  mp3", then "Best Of    " (four trailing spaces),
    ''' and finally "Best Of" followed by two spaces.
    ''' </summary>
    Private Function ProcessForWebSearch(ByVal sString As String) As String
        sString = Replace(sString, "(", " ")
        sString = Replace(sString, ")", " ")
        sString = Replace(sString, ";", " ")
        sString = Replace(sString, ",", " ")
        sString = Replace(sString, ",", " ")
        sString = Replace(sString, ".", " ")
        sString = Replace(sString, ":", " ")
        sString = Replace(sString, "-", " ")
        sString = Replace(sString, "CD1", "")
        sString = Replace(sString, "CD2", "")
        sString = Replace(sString, "CD3", "")
        sString = Replace(sString, "CD4", "")
        sString = Replace(sString, "CD 1", "")
        sString = Replace(sString, "CD 2", "")
        sString = Replace(sString, "CD 3", "")
        sString = Replace(sString, "CD 4", "")
        sString = Replace(sString, "CD 01", "")
        sString = Replace(sString, "CD 02", "")
        sString = Replace(sString, "CD 03", "")
        sString = Replace(sString, "CD 04", "")

        sString = Replace(sString, "DISC1", "")
        sString = Replace(sString, "DISC2", "")
        sString = Replace(sString, "DISC3", "")
        sString = Replace(sString, "DISC4", "")
        sString = Replace(sString, "DISC 1", "")
        sString = Replace(sString, "DISC 2", "")
        sString = Replace(sString, "DISC 3", "")
        sString = Replace(sString, "DISC 4", "")

        sString = Replace(sString, "mp3", "")
        sString = Replace(sString, "MP3", "")
        sString = Replace(sString, "  ", " ")
        Return sString
    End Function
    ''' <summary>
    ''' Turns display-unfriendly punctuation and underscores into spaces. For example,
    ''' "Greatest_Hits-Vol.2" becomes "Greatest Hits Vol 2".
    ''' </summary>
    Private Function ProcessForDisplay(ByVal sString As String) As String
        sString = Replace(sString, ";", " ")
        sString = Replace(sString, ",", " ")
        sString = Replace(sString, ".", " ")
        sString = Replace(sString, ":", " ")
        sString = Replace(sString, "_", " ")
        sString = Replace(sString, "-", " ")
        sString = Replace(sString, "  ", " ")
        Return sString
    End Function

    ''' <summary>
    ''' Ends the debounce window started in ProcessCmdKey so the same key is accepted again. The
    ''' timer disables itself, making it one-shot.
    ''' </summary>
    Private Sub tmrTick_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTick.Tick
        _AV._KEYS_LastKeypress = False
        tmrTick.Enabled = False

    End Sub

    ''' <summary>
    ''' Raises bTimeOut on every tick while this timer is enabled.
    ''' </summary>
    Private Sub tmrBackup_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrBackup.Tick
        bTimeOut = True

    End Sub

End Class
