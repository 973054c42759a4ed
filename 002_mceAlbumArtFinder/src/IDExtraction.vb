' Reads text tags and an embedded picture from an audio file's ID3 data into a classIDv3, and
' writes text tags plus a resized cover picture back. ReadTags calls id3GetInitialTags, which
' loads the UltraID3 instance held in tID and records failure in bERRORinID3. It then calls
' id3ParseInto_classIDv3, which takes ID3v2 values first, then ID3v1, then UltraID3's combined
' values. WriteTags uses its own UltraID3 instance, so it shares no state with the read path.
' WriteTags stores the cover's description as the CoverFront name, and that is the text the read
' path matches first.
Imports System.IO

Public Class IDExtraction
    ''' <summary>
    ''' Reset at the start of each ReadTags call and set by id3GetInitialTags when Read throws.
    ''' </summary>
    Private bERRORinID3 As Boolean = False
    Private baseGFX As New baseClass.classGFX
    ''' <summary>
    ''' One instance reused by every ReadTags call, so each read overwrites what the previous read
    ''' loaded.
    ''' </summary>
    Private tID = New HundredMilesSoftware.UltraID3Lib.UltraID3
    ''' <summary>
    ''' Returns Nothing when the file could not be read; otherwise it returns the merged tag values
    ''' and picture.
    ''' </summary>
    Public Function ReadTags(ByVal sFilename As String) As classIDv3
        Dim i As HundredMilesSoftware.UltraID3Lib.UltraID3 = New HundredMilesSoftware.UltraID3Lib.UltraID3 'UltraID3 template, not to be used but kept so we can verify it is not nothing
        Dim iReturn As New classIDv3
        bERRORinID3 = False
        i = id3GetInitialTags(sFilename)
        ' id3GetInitialTags returns tID even after an exception, so the error flag is what
        ' actually detects a failed read.
        If i Is Nothing Or bERRORinID3 = True Then
            bERRORinID3 = True
            Return Nothing
        Else
            iReturn = id3ParseInto_classIDv3(i)
            Return iReturn
        End If
    End Function
    ''' <summary>
    ''' Never returns Nothing; on failure it returns the shared instance in whatever state Read left
    ''' it, and it logs the file name.
    ''' </summary>
    Private Function id3GetInitialTags(ByVal sFilename As String) As HundredMilesSoftware.UltraID3Lib.UltraID3
        Try
            tID.Read(sFilename)
            Return tID
        Catch ex As Exception
            bERRORinID3 = True
            modFileOperations.LogError("id3GetInitialTags Filename: " & sFilename & " ", 0, ex.Message)
            Return tID
        End Try
    End Function
    Private Function id3ParseInto_classIDv3(ByVal tID As HundredMilesSoftware.UltraID3Lib.UltraID3) As classIDv3
        Dim iReturn As New classIDv3
        ' The text fields start at classIDv3's defaults when there is no ID3v2 tag, and VB's = ""
        ' comparison treats Nothing as empty, so the fallbacks below still apply.
        If tID.ID3v2Tag.ExistsInFile = True Then
            If tID.ID3v2Tag.Album <> "" Then iReturn.ID3v2Tag_Album = tID.ID3v2Tag.Album Else iReturn.ID3v2Tag_Album = ""
            If tID.ID3v2Tag.Artist <> "" Then iReturn.ID3v2Tag_Artist = tID.ID3v2Tag.Artist Else iReturn.ID3v2Tag_Artist = ""
            If tID.ID3v2Tag.Title <> "" Then iReturn.ID3v2Tag_Title = tID.ID3v2Tag.Title Else iReturn.ID3v2Tag_Title = ""
            If tID.ID3v2Tag.Comments <> "" Then iReturn.ID3v2Tag_Comments = tID.ID3v2Tag.Comments Else iReturn.ID3v2Tag_Comments = ""
            If tID.ID3v2Tag.Genre <> "" Then iReturn.ID3v2Tag_Genre = tID.ID3v2Tag.Genre Else iReturn.ID3v2Tag_Genre = ""
            ' A missing ID3v2 TrackNum or TrackCount becomes 1, not 0, so the ID3v1 and combined
            ' fallbacks below (which test for 0) do not replace it.
            If tID.ID3v2Tag.TrackNum.HasValue = True Then iReturn.ID3v2Tag_TrackNum = tID.ID3v2Tag.TrackNum Else iReturn.ID3v2Tag_TrackNum = 1
            If tID.ID3v2Tag.TrackCount.HasValue = True Then iReturn.ID3v2Tag_TrackCount = tID.ID3v2Tag.TrackCount Else iReturn.ID3v2Tag_TrackCount = 1
            If tID.ID3v2Tag.Year <> 0 Then iReturn.ID3v2Tag_Year = tID.ID3v2Tag.Year Else iReturn.ID3v2Tag_Year = 0
        End If
        If tID.ID3v1Tag.ExistsInFile = True Then
            ' ID3v1 only fills fields that are still empty or zero. For example, an ID3v2 Album of
            ' "" plus an ID3v1 Album of "X" gives "X".
            If iReturn.ID3v2Tag_Album = "" Then iReturn.ID3v2Tag_Album = tID.ID3v1Tag.Album
            If iReturn.ID3v2Tag_Artist = "" Then iReturn.ID3v2Tag_Artist = tID.ID3v1Tag.Artist
            If iReturn.ID3v2Tag_Comments = "" Then iReturn.ID3v2Tag_Comments = tID.ID3v1Tag.Comments
            If iReturn.ID3v2Tag_Genre = "" Then iReturn.ID3v2Tag_Genre = tID.ID3v1Tag.GenreName
            If iReturn.ID3v2Tag_Title = "" Then iReturn.ID3v2Tag_Title = tID.ID3v1Tag.Title
            If iReturn.ID3v2Tag_TrackNum = 0 Then iReturn.ID3v2Tag_TrackNum = tID.ID3v1Tag.TrackNum 'Already a vb.nullable
            If iReturn.ID3v2Tag_Year = 0 Then iReturn.ID3v2Tag_Year = tID.ID3v1Tag.Year 'Already a vb.nullable
        End If
        ' A last fallback to UltraID3's combined properties for anything both tag versions left
        ' blank.
        If iReturn.ID3v2Tag_Album = "" Then iReturn.ID3v2Tag_Album = tID.Album
        If iReturn.ID3v2Tag_Artist = "" Then iReturn.ID3v2Tag_Artist = tID.Artist
        If iReturn.ID3v2Tag_Comments = "" Then iReturn.ID3v2Tag_Comments = tID.Comments
        If iReturn.ID3v2Tag_Genre = "" Then iReturn.ID3v2Tag_Genre = tID.Genre
        If iReturn.ID3v2Tag_Title = "" Then iReturn.ID3v2Tag_Title = tID.Title
        If iReturn.ID3v2Tag_TrackNum = 0 Then iReturn.ID3v2Tag_TrackNum = tID.TrackNum 'Already a vb.nullable
        If iReturn.ID3v2Tag_TrackCount = 0 Then iReturn.ID3v2Tag_TrackCount = tID.TrackCount 'Already a vb.nullable
        If iReturn.ID3v2Tag_Year = 0 Then iReturn.ID3v2Tag_Year = tID.Year 'Already a vb.nullable
        iReturn.AlbumName = iReturn.ID3v2Tag_Album
        iReturn.ArtistName = iReturn.ID3v2Tag_Artist
        iReturn.SongTitle = iReturn.ID3v2Tag_Title
        ' The picture chosen is the first frame whose description equals "CoverFront", which
        ' returns at once. Without one, each later frame with a picture overwrites AlbumArt, so
        ' the last such frame wins. For example, frames Back, Artist give the Artist picture, and
        ' frames Back, CoverFront, Other give CoverFront without visiting Other.
        Dim tMultiFrames As HundredMilesSoftware.UltraID3Lib.ID3FrameCollection = tID.ID3v2Tag.Frames.GetFrames(HundredMilesSoftware.UltraID3Lib.MultipleInstanceID3v2FrameTypes.AttachedPicture)
        For I As Integer = 0 To tMultiFrames.Count - 1
            Dim eFrame As HundredMilesSoftware.UltraID3Lib.ID3v23PictureFrame = DirectCast(tMultiFrames(I), HundredMilesSoftware.UltraID3Lib.ID3v23PictureFrame)
            Dim tType As String = eFrame.Description
            If tType = HundredMilesSoftware.UltraID3Lib.PictureTypes.CoverFront.ToString() Then
                iReturn.AlbumArt = baseGFX.CopyImage(eFrame.Picture)
                Return iReturn
            Else
                If (eFrame.Picture Is Nothing) = True Then
                    eFrame = Nothing
                Else
                    iReturn.AlbumArt = baseGFX.CopyImage(eFrame.Picture)
                End If
            End If
        Next
        Return iReturn
    End Function
    ''' <summary>
    ''' Returns True without touching the file when tag writing is switched off. It returns False on
    ''' a missing picture, an unreadable file or a failed write.
    ''' </summary>
    Public Function WriteTags(ByVal sFilename As String, ByVal Tags As classIDv3, ByVal pic As Bitmap) As Boolean
        'verify we are always going to write tags from the options menu
        If _AV.WriteTags = False Then Return True
        ' An empty box gives no picture, and the file is left as it was.
        If pic Is Nothing Then Return False
        Dim tFile As New baseClass.baseFileFunctions
        Dim tGfx As New baseClass.classGFX
        Dim tGraphic As Bitmap
        Dim tID As New HundredMilesSoftware.UltraID3Lib.UltraID3
        Dim frmPic As Object = New Object
        Try
            tID.Read(sFilename)
        Catch
            Return False
        End Try
        ' The incoming Tags text values are replaced by the file's current ID3v2 values, so
        ' existing text tags are preserved. Track count, track number and year keep the caller's
        ' values when the file has none.
        Tags.ID3v2Tag_Album = tID.ID3v2Tag.Album
        Tags.ID3v2Tag_Artist = tID.ID3v2Tag.Artist
        Tags.ID3v2Tag_Comments = tID.ID3v2Tag.Comments
        Tags.ID3v2Tag_Genre = tID.ID3v2Tag.Genre
        Tags.ID3v2Tag_IsCover = tID.ID3v2Tag.IsCover
        Tags.ID3v2Tag_IsRemix = tID.ID3v2Tag.IsRemix
        Tags.ID3v2Tag_Title = tID.ID3v2Tag.Title
        If tID.ID3v2Tag.TrackCount.HasValue = True Then Tags.ID3v2Tag_TrackCount = tID.ID3v2Tag.TrackCount
        If tID.ID3v2Tag.TrackNum.HasValue = True Then Tags.ID3v2Tag_TrackNum = tID.ID3v2Tag.TrackNum
        If tID.ID3v2Tag.Year <> 0 Then Tags.ID3v2Tag_Year = tID.ID3v2Tag.Year
        'clear tags
        tID.ID3v2Tag.Clear()
        'rebuild
        Try
            tID.ID3v2Tag.Album = Tags.ID3v2Tag_Album
            tID.ID3v2Tag.Artist = Tags.ID3v2Tag_Artist
            tID.ID3v2Tag.Comments = Tags.ID3v2Tag_Comments
            tID.ID3v2Tag.Genre = Tags.ID3v2Tag_Genre
            tID.ID3v2Tag.IsCover = Tags.ID3v2Tag_IsCover
            tID.ID3v2Tag.IsRemix = Tags.ID3v2Tag_IsRemix
            tID.ID3v2Tag.Title = Tags.ID3v2Tag_Title
        Catch
        End Try
        Try
            If Tags.ID3v2Tag_TrackCount <> Nothing Then tID.ID3v2Tag.TrackCount = Tags.ID3v2Tag_TrackCount
        Catch
        End Try
        If Tags.ID3v2Tag_TrackNum <> Nothing Then tID.ID3v2Tag.TrackNum = Tags.ID3v2Tag_TrackNum
        If Tags.ID3v2Tag_Year <> 0 Then tID.ID3v2Tag.Year = Tags.ID3v2Tag_Year

        ' tCopy is disposed at End Using; only the resized tGraphic (at most 350 by 350 as
        ' requested) is used afterwards.
        Using tCopy As Bitmap = tGfx.CopyImage(pic)
            tGraphic = tGfx.ResizeImage(tCopy, 350, 350, True)
        End Using
        Try
            ' The description is the CoverFront name text, which is what id3ParseInto_classIDv3
            ' compares against when reading. A failure here is only logged, and the text tags are
            ' still written.
            frmPic = New HundredMilesSoftware.UltraID3Lib.ID3v23PictureFrame(tGraphic, HundredMilesSoftware.UltraID3Lib.PictureTypes.CoverFront, HundredMilesSoftware.UltraID3Lib.PictureTypes.CoverFront.ToString(), HundredMilesSoftware.UltraID3Lib.TextEncodingTypes.ISO_8859_1)
            tID.ID3v2Tag.Frames.Add(frmPic)
        Catch
            LogError("Image error on " & sFilename, 1, "")
        End Try

        Try
            tID.Write()
            Return True
        Catch ex As Exception
            ' Failures are sorted by the exception message text, so a change in the library's
            ' wording would send every case to the final Else.
            If InStr(ex.Message, "The ID3v2TagVersions value of '4'") > 0 Then
                LogError("WriteTags ID3v2.4! on " & sFilename, 1, ex.Message)
                Return False
            ElseIf InStr(ex.Message, "Object reference not set to an instance") > 0 Then
                'supposedly fails on read only file but appears to be when image has no description?
                LogError("WriteTags READONLY FILE on " & sFilename, 1, ex.Message)
                Return False
            ElseIf InStr(ex.Message, "The audio file is read-only") > 0 Then
                LogError("WriteTags READ ONLY FILE on " & sFilename, 1, ex.Message)
                ' Only the read-only case is retried, and only once, after baseSetAttributes
                ' reports success.
                If tFile.baseSetAttributes(sFilename, False) = True Then
                    Try
                        tID.Write()
                        Return True
                    Catch
                        Return False
                    End Try
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns False only when the tool cannot be copied; the outcome of running it is not checked.
    ''' </summary>
    Private Function RemoveTags(ByVal sFilename As String) As Boolean
        Dim tFile As New baseClass.baseFileFunctions
        Dim tMisc As New baseClass.baseMiscFunctions
        Dim sFilenameOnly As String = ""
        Dim sPathOnly As String = ""
        Dim tFNC As New baseClass.clsStringFunctions

        sFilenameOnly = tFNC.ReturnFilenameOnly(sFilename)
        sPathOnly = tFNC.ReturnPathOnly(sFilename)
        Try
            ' The source path is built by plain concatenation, so sProgramFolder must end with a
            ' path separator.
            FileCopy(sProgramFolder & "AddOns\id3kill.exe", sPathOnly & "\id3kill.exe")
        Catch ex As Exception
            Return False
        End Try
        ' The file name is quoted so names with spaces reach the tool as one argument, and the
        ' working folder is the file's own folder.
        tFile.RunAndWait(sPathOnly & "\ID3Kill.exe", " -d """ & sFilenameOnly & """", sPathOnly)
        ' Pause before deleting the temporary copy of the tool from the music folder.
        tMisc.mWait(2)
        tFile.baseDeleteFile(sPathOnly & "\ID3Kill.exe")
        Return True
    End Function

    ''' <summary>
    ''' Gets the album name from the folder path alone, without reading any tags: ReturnPathOnly
    ''' drops the file name and ReturnLastFolder keeps the final folder name.
    ''' </summary>
    Public Function AlbumNameFromFile(ByVal sFilename As String) As String
        Dim tFNC As New baseClass.clsStringFunctions
        Dim tPath As String = tFNC.ReturnPathOnly(sFilename)
        tPath = tFNC.ReturnLastFolder(tPath)
        Return tPath
    End Function
End Class
