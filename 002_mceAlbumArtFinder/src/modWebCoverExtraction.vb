' Looks up cover art for one entry of mDatabase on allcdcovers, Google Images, Amazon and
' albumart.org. It drives the shared WB1 browser control on frmMain and scrapes image links out of
' the returned HTML text. Each ADD routine asks its COVERFIND function for an image URL, passes it
' to wGet.GetWebPage to save as a fixed file under the program's covers folder, then loads that
' file into the next free cover box. The COVERFIND functions build a query from the record's
' album, artist and title, or from an override string, and fetch it through browser1GetWebPage.
' Page loads are waited for by polling the shared flags bPageLoaded, bTimeOut and bHaltNet, and
' bHaltNet also ends the ADD retry loops.
Imports System.Windows.Forms
Imports mceAlbumArtFinder.modFileOperations
Imports mceAlbumArtFinder.modMisc
Imports baseClass.baseFileFunctions

Module modWebCoverExtraction
    ''' <summary>
    ''' Bounds on attempts in ADDgoogle (3), ADDallcdcover (1) and ADDamazon (1). Each counter is
    ''' incremented before the Loop Until test, so the value equals the number of attempts unless a
    ''' download succeeds or bHaltNet stops the loop sooner.
    ''' </summary>
    Private Const MAX_ILINKSKIP As Integer = 3
    Private Const MAX_ALLCDRETRY As Integer = 1
    Private Const MAX_AMAZONRETRY As Integer = 1
    Private iLinkSkip As Integer
    ''' <summary>
    ''' Supplies the short mWait pause taken before a downloaded image is loaded.
    ''' </summary>
    Private mo As New baseClass.baseMiscFunctions
    ''' <summary>
    ''' Cleared by browser1GetWebPage before each navigation. Its wait loop ends once this is set
    ''' true while DoEvents is running.
    ''' </summary>
    Public bPageLoaded As Boolean = False

    ''' <summary>
    ''' Navigates WB1 and returns the page HTML. It returns "" when the control is busy, the URL is
    ''' empty or the wait timed out, and callers treat "" as no results.
    ''' </summary>
    Function browser1GetWebPage(ByVal sURL As String, ByVal sOutputFilename As String) As String
         Dim sGetPage As String = ""

        ' If a previous navigation is still running, it pauses, pumps messages and returns ""
        ' instead of starting a second one, so the caller sees an empty page for this search.
        If frmMain.WB1.IsBusy Then
            mWait(1)
            Application.DoEvents()
            Return ""
        End If

        'from a previous bug!  we should never be sending in a % - as this is a wildcard character and javascript can suffer!
        If InStr(sURL, "%") > 0 And InStr(sURL, "search-alias%3Dpopular") = 0 Then
            LogError("browser1GetWebPage", 0, "A % got into this sURL and is not allowed: " & sURL)
            sURL = Replace(sURL, "%", " ")
            sURL = Replace(sURL, "  ", " ")
        End If

        ' Reset before navigating so that a load flag left over from an earlier page cannot end
        ' this wait at once.
        bPageLoaded = False
        If sURL = "" Then
            sGetPage = ""
        Else
            ' Spaces become "+" as query separators, so "Abbey Road" is sent as "Abbey+Road".
            sURL = Replace(sURL, " ", "+")
            Application.DoEvents()

            frmMain.WB1.Navigate(sURL)

            Application.DoEvents()

            bTimeOut = False

            'wait for the request to complete (or time out)
            frmMain.tmrTimeOut.Enabled = False
            ' Timer intervals are in milliseconds, so a page gets at most 15 seconds. Disabling
            ' the timer first makes re-enabling restart the count from zero.
            frmMain.tmrTimeOut.Interval = 15000 'maximum time to give up
            frmMain.tmrTimeOut.Enabled = True
            mWait(5)
            ' DoEvents keeps UI and browser events running during the poll, which is what lets the
            ' flags change. VB's Or evaluates all three flags on each pass.
            Do
                Application.DoEvents()
                mWait(0.1)
                Application.DoEvents()
            Loop Until bPageLoaded = True Or bTimeOut = True Or bHaltNet
            frmMain.tmrTimeOut.Enabled = False

            Application.DoEvents()

            frmMain.tmrTimeOut.Enabled = False
            ' Stop cancels any still-pending load so that the next call does not find the control
            ' busy.
            frmMain.WB1.Stop()

            ' Nothing is read on a timeout. A halt through bHaltNet without a timeout still falls
            ' through and returns whatever DocumentText holds.
            If bTimeOut = True Then
                Return "" 'give up on this site
            End If

            Try
                ' If reading DocumentText throws, the error is logged and sGetPage stays "".
                sGetPage = frmMain.WB1.DocumentText.ToString 'use ie window
            Catch ex As Exception
                LogError("browser1getwebpage", 0, ex.Message)
            End Try

            ' Any non-empty name makes the page text be written to that file through file number
            ' 1. COVERFIND_google passes "google.htm".
            If sOutputFilename <> "" Then
                'for testing purposes, write the sGetPage to disk
                FileOpen(1, sOutputFilename, OpenMode.Output)
                Print(1, sGetPage)
                FileClose(1)
            End If
        End If

        Return sGetPage
    End Function

    ''' <summary>
    ''' Returns an allcdcovers image URL for the record, using two page loads. The search results
    ''' page gives the link to a cover page, and that page gives the image path. It returns "" when
    ''' either step finds nothing.
    ''' </summary>
    Public Function COVERFIND_allcdcovers(ByVal iRecord As Integer, ByVal iSkipLinks As Integer, Optional ByVal sOverrideSearch As String = "") As String
        ' With Resume Next, a runtime error is logged together with the search parameters, and
        ' execution continues at the statement after the one that failed.
        On Error GoTo ErrorHandler
        Dim baseID3 As New classIDv3
        Dim iCount, iNext, iPos, iFound As Integer
        Dim sAlbum, sArtist, sHTML, sTemp, sDivide As String
        Dim sURL As String = "http://www.allcdcovers.com/search/all/all/"
        sDivide = "+"
        sHTML = ""
        iFound = 0
        iCount = 0
        iPos = 0
        iNext = 0
        sTemp = ""
        sAlbum = baseID3.CleanNameForSearch(mDatabase(iRecord).AlbumName)
        sArtist = baseID3.CleanNameForSearch(mDatabase(iRecord).ArtistName)
        Dim sTitle As String = baseID3.CleanNameForSearch(mDatabase(iRecord).SongTitle)
        COVERFIND_allcdcovers = ""
        ' Each field has % removed and spaces turned into "+". The override only has spaces turned
        ' into "+" and & removed.
        sAlbum = Replace(sAlbum, "%", "")
        sArtist = Replace(sArtist, "%", "")
        sTitle = Replace(sTitle, "%", "")
        sAlbum = Replace(sAlbum, " ", "+")
        sArtist = Replace(sArtist, " ", "+")
        sTitle = Replace(sTitle, " ", "+")
        sOverrideSearch = Replace(sOverrideSearch, " ", "+")
        sOverrideSearch = Replace(sOverrideSearch, "&", "")
        Dim sSearch As String
        ' An override wins. With no fields at all, modSmartSearch.baseProcess builds terms from
        ' the record. A single non-empty field is used alone, and artist+title is used when only
        ' the album is empty. Otherwise artist+album is used, even when the title is also filled.
        If sOverrideSearch <> "" Then
            sSearch = sOverrideSearch
            sHTML = browser1GetWebPage(sURL & sSearch, "")
        ElseIf Trim(sArtist) = "" And Trim(sAlbum) = "" And Trim(sTitle) = "" Then
            sSearch = modSmartSearch.baseProcess(iRecord)
            sHTML = browser1GetWebPage(sURL & sSearch, "")
        ElseIf Trim(sArtist) = "" And Trim(sAlbum) = "" Then
            sSearch = sTitle
            sHTML = browser1GetWebPage(sURL & sSearch, "")
        ElseIf Trim(sAlbum) = "" And Trim(sTitle) = "" Then
            sSearch = sArtist
            sHTML = browser1GetWebPage(sURL & sSearch, "")
        ElseIf Trim(sArtist) = "" And Trim(sTitle) = "" Then
            sSearch = sAlbum
            sHTML = browser1GetWebPage(sURL & sSearch, "")
        ElseIf Trim(sAlbum) = "" Then
            sSearch = sArtist & sDivide & sTitle
            sHTML = browser1GetWebPage(sURL & sSearch, "")
        Else
            sSearch = sArtist & sDivide & sAlbum
            sHTML = browser1GetWebPage(sURL & sSearch, "")
        End If

        ' The site's own no-results text ends the search early.
        If InStr(sHTML, "0 results found") > 0 Then
            COVERFIND_allcdcovers = ""
            Exit Function
        End If

        iNext = 1
        Do
            iFound = InStr(iNext, sHTML, "/front")
            If iFound > 0 Then
                For iPos = iFound To Math.Max(1, iFound - 150) Step -1
                    If Mid(sHTML, iPos, 5) = "href=" And (iFound - iPos) < 150 Then
                        sURL = Mid(sHTML, iPos + 6, iFound - iPos)
                        iFound = InStr(sURL, "/show/")
                        Application.DoEvents()
                        ' A matched link without "/show/" aborts the search with "".
                        If iFound = 0 Then
                            Return ""
                        End If
                        sURL = "http://www.allcdcovers.com" & Right(sURL, Len(sURL) - iFound + 1)
                        COVERFIND_allcdcovers = sURL
                        iFound = 0
                        Exit For
                    End If
                Next
            Else
                COVERFIND_allcdcovers = ""
                Exit Function
            End If
            Application.DoEvents()
            iNext = iFound + 1
        Loop Until iFound = 0

        ' iNext is 1 here because iFound was zeroed, so the cover page is searched from its start.
        ' The image tag is sought in the 250 characters ending 50 characters before "buy_now.gif".
        ' If that text is missing, the position goes negative and the function returns "".
        sHTML = browser1GetWebPage(sURL, "")
        iFound = InStr(iNext, sHTML, "buy_now.gif") - 50
        If iFound > 0 Then
            For iPos = iFound To Math.Max(1, iFound - 250) Step -1
                If Mid(sHTML, iPos, 4) = "src=" And (iFound - iPos) < 250 Then
                    iFound = InStr(iPos, sHTML, ".jpg")
                    If iFound = 0 Then
                        Return ""
                    End If
                    ' Returns from after src=" through the end of the first ".jpg" after the tag.
                    ' With src= at 1000 and ".jpg" at 1020, the 19 characters from 1005 to 1023
                    ' are appended to the host.
                    Return "http://www.allcdcovers.com" & Mid(sHTML, iPos + 5, iFound - iPos - 1)
                End If
                Application.DoEvents()
            Next
        Else
            COVERFIND_allcdcovers = ""
            Exit Function
        End If
        Return ""

ErrorHandler:
        LogError("COVERFIND_allcdcovers", CShort(Err.Number), Err.Description & "Parms: Artist: " & sArtist & "   Album: " & sAlbum & "  Search: " & sSearch)
        Resume Next
    End Function

    ''' <summary>
    ''' Returns a .jpg or .jpeg URL from a Google Images search for the record, after skipping
    ''' iSkipLinks qualifying links. It returns "" when the page is empty, says nothing matched, or
    ''' runs out of image links.
    ''' </summary>
    Public Function COVERFIND_google(ByVal iRecord As Integer, ByVal Terms As String, ByVal iSkipLinks As Integer, Optional ByVal sOverrideSearch As String = "") As String
        Dim sResult As String
        Dim iNext, iPos, iFound, iFoundJpeg As Integer
        Dim sAlbum, sArtist, sHTML, sDivide As String
        Dim sURL As String = ""
        sDivide = ""
        sURL = "http://images.google.co.uk/images?hl=en&q=album: "
        sDivide = "+"
        sResult = ""
        ' RemoveCrap turns underscores, hyphens and dots into spaces before % is stripped and
        ' spaces become "+".
        sAlbum = RemoveCrap(mDatabase(iRecord).AlbumName)
        sArtist = RemoveCrap(mDatabase(iRecord).ArtistName)
        Dim sTitle As String = RemoveCrap(mDatabase(iRecord).SongTitle)
        sAlbum = Replace(sAlbum, "%", "")
        sArtist = Replace(sArtist, "%", "")
        sTitle = Replace(sTitle, "%", "")
        sAlbum = Replace(sAlbum, " ", "+")
        sArtist = Replace(sArtist, " ", "+")
        sTitle = Replace(sTitle, " ", "+")
        sOverrideSearch = Replace(sOverrideSearch, " ", "+")
        sOverrideSearch = Replace(sOverrideSearch, "&", "")
        ' Terms are chosen as in the other finders, except that the fallback puts album before
        ' artist. The result follows the "album: " prefix, whose space browser1GetWebPage turns
        ' into "+".
        If sOverrideSearch <> "" Then
            Terms = sOverrideSearch
        ElseIf Trim(sArtist) = "" And Trim(sAlbum) = "" And Trim(sTitle) = "" Then
            Terms = modSmartSearch.baseProcess(iRecord)
        ElseIf Trim(sArtist) = "" And Trim(sAlbum) = "" Then
            Terms = sTitle
        ElseIf Trim(sAlbum) = "" And Trim(sTitle) = "" Then
            Terms = sArtist
        ElseIf Trim(sArtist) = "" And Trim(sTitle) = "" Then
            Terms = sAlbum
        ElseIf Trim(sAlbum) = "" Then
            Terms = sArtist & sDivide & sTitle
        Else
            Terms = sAlbum & sDivide & sArtist
        End If

        sHTML = browser1GetWebPage(sURL & Terms, "google.htm")
        If InStr(sHTML, "did not match any documents") > 0 Or Trim(sHTML) = "" Then
            sResult = ""
        Else
            iNext = 1
            Do
                ' Both extensions are searched from iNext and the earlier hit wins. The value 999
                ' marks a .jpeg hit, so the cut keeps five extension characters instead of four.
                ' For example, "http:" at 100 and ".jpeg" at 110 give the 15 characters from 100
                ' to 114.
                iFound = InStr(iNext, sHTML, ".jpg")
                iFoundJpeg = InStr(iNext, sHTML, ".jpeg")
                If iFoundJpeg > 0 And (iFoundJpeg < iFound Or iFound = 0) Then
                    iFound = iFoundJpeg
                    iFoundJpeg = 999
                End If
                If iFound <= 0 Then Exit Do
                ' Only an "http:" within 140 characters before the extension counts as a link. A
                ' hit without one is passed over without using up a skip.
                For iPos = iFound To Math.Max(1, iFound - 140) Step -1
                    If Mid(sHTML, iPos, 5) = "http:" And (iFound - iPos) < 140 Then
                        If iFoundJpeg = 999 Then
                            sURL = Mid(sHTML, iPos, iFound - iPos + 5)
                        Else
                            sURL = Mid(sHTML, iPos, iFound - iPos + 4)
                        End If
                        ' iSkipLinks counts down once per link found without the "%%%%%" marker,
                        ' so 0 returns the first such link and 1 the second.
                        If InStr(sURL, "%%%%%") = 0 Then
                            If iSkipLinks = 0 Then Return sURL
                            iSkipLinks = iSkipLinks - 1
                        End If
                        Exit For
                    End If
                Next
                Application.DoEvents()
                iNext = iFound + 1
                ' bHaltNet is cleared on every pass of this scan.
                bHaltNet = False
            Loop Until iFound = 0 And iSkipLinks <= 0
        End If
        Return sResult
    End Function

    ''' <summary>
    ''' Searches albumart.org for sTerms and returns the (iSkipLinks+1)-th http .jpg link on the
    ''' result page. It returns "" for empty terms, an empty page or the site's no-results text.
    ''' </summary>
    Public Function COVERFIND_albumart(ByVal sTerms As String, ByVal iSkipLinks As Integer) As String
        Dim baseID3 As classIDv3
        Dim sHTML, sTemp As String
        Dim sURL As String = ""
        sTemp = ""
        baseID3 = New classIDv3
        If sTerms = "" Then
            Return ""
        End If
        sTerms = baseID3.CleanNameForSearch(sTerms)
        sTerms = Replace(sTerms, " ", "+")
        sURL = "http://albumart.org/index.php?srchkey=" & sTerms & "&searchindex=Music"
        sHTML = browser1GetWebPage(sURL, "")
        If InStr(sHTML, "Sorry! No results for") > 0 Or Trim(sHTML) = "" Then
            Return ""
        End If
        Return baseJPGfromHTML(sHTML, iSkipLinks)
    End Function

    Public Function COVERFIND_amazon(ByVal iRecord As Integer, ByVal iSkipLinks As Integer, Optional ByVal sOverrideSearch As String = "") As String
        Dim sResult As String
        Dim baseID3 As New classIDv3
        Dim iEnd, iStart As Integer
        Dim sAlbum, sArtist, sHTML, sDivide As String
        ' This base URL contains "%3D", which is why browser1GetWebPage keeps % in URLs containing
        ' "search-alias%3Dpopular". The record fields are not stripped of % in this function.
        Dim sURL As String = "http://www.amazon.com/s/?url=search-alias%3Dpopular&field-keywords="
        sDivide = "+"
        sHTML = ""
        sAlbum = baseID3.CleanNameForSearch(mDatabase(iRecord).AlbumName)
        sArtist = baseID3.CleanNameForSearch(mDatabase(iRecord).ArtistName)
        Dim sTitle As String = baseID3.CleanNameForSearch(mDatabase(iRecord).SongTitle)
        sAlbum = Replace(sAlbum, " ", "+")
        sArtist = Replace(sArtist, " ", "+")
        sTitle = Replace(sTitle, " ", "+")
        sResult = ""
        sOverrideSearch = Replace(sOverrideSearch, " ", "+")
        sOverrideSearch = Replace(sOverrideSearch, "&", "")
        Dim sSearch As String
        ' The search terms are chosen the same way as in COVERFIND_allcdcovers.
        If sOverrideSearch <> "" Then
            sSearch = sOverrideSearch
            sHTML = browser1GetWebPage(sURL & sSearch, "")
        ElseIf Trim(sArtist) = "" And Trim(sAlbum) = "" And Trim(sTitle) = "" Then
            sSearch = modSmartSearch.baseProcess(iRecord)
            sHTML = browser1GetWebPage(sURL & sSearch, "")
        ElseIf Trim(sArtist) = "" And Trim(sAlbum) = "" Then
            sSearch = sTitle
            sHTML = browser1GetWebPage(sURL & sSearch, "")
        ElseIf Trim(sAlbum) = "" And Trim(sTitle) = "" Then
            sSearch = sArtist
            sHTML = browser1GetWebPage(sURL & sSearch, "")
        ElseIf Trim(sArtist) = "" And Trim(sTitle) = "" Then
            sSearch = sAlbum
            sHTML = browser1GetWebPage(sURL & sSearch, "")
        ElseIf Trim(sAlbum) = "" Then
            sSearch = sArtist & sDivide & sTitle
            sHTML = browser1GetWebPage(sURL & sSearch, "")
        Else
            sSearch = sArtist & sDivide & sAlbum
            sHTML = browser1GetWebPage(sURL & sSearch, "")
        End If

        ' A no-match page is still parsed when Amazon reports that it used only some of the terms.
        If (InStr(sHTML, "did not match any products") > 0 Or Trim(sHTML) = "") AndAlso InStr(sHTML, "Showing results using some of your search terms") = 0 Then
            sResult = ""
        Else
            iStart = 0
            iEnd = 0
            ' When "Audio CD" appears, the first ".jpg" after it is taken. iEnd points one past
            ' the extension, and the scan walks back with no distance limit to the nearest
            ' "http:". For example, "http:" at 500 and ".jpg" at 540 give an iEnd of 544 and the
            ' 44 characters from 500 to 543.
            If InStr(sHTML, "Audio CD") > 0 Then
                iStart = InStr(sHTML, "Audio CD")
                If InStr(iStart, sHTML, ".jpg") > 0 Then
                    iEnd = InStr(iStart, sHTML, ".jpg") + 4
                    If iEnd > 0 Then
                        For iStart = iEnd To 1 Step -1
                            If Mid(sHTML, iStart, 5) = "http:" Then
                                sResult = Mid(sHTML, iStart, iEnd - iStart)
                                Exit For
                            End If
                        Next
                    Else
                        sResult = ""
                    End If
                ElseIf InStr(iStart, sHTML, ".jpg") > 0 Then
                    iEnd = InStr(iStart + 50, sHTML, ".jpg") + 4
                    If iEnd > 0 Then
                        For iStart = iEnd To 1 Step -1
                            If Mid(sHTML, iStart, 5) = "http:" Then
                                sResult = Mid(sHTML, iStart, iEnd - iStart)
                                Exit For
                            End If
                        Next
                    Else
                        sResult = ""
                    End If
                Else
                    sResult = ""
                End If
            ElseIf InStr(50, sHTML, ".jpg") > 0 Then
                iStart = InStr(sHTML, ".jpg") + 20
                iEnd = InStr(iStart, sHTML, ".jpg") + 4
                If iEnd > 0 Then
                    For iStart = iEnd To 1 Step -1
                        If Mid(sHTML, iStart, 5) = "http:" Then
                            sResult = Mid(sHTML, iStart, iEnd - iStart)
                            Exit For
                        End If
                    Next
                Else
                    sResult = ""
                End If
            Else
                sResult = ""
            End If
        End If
        Return sResult
    End Function

    ''' <summary>
    ''' Turns underscores, hyphens and dots into spaces, so "Best_Of-Vol.2" becomes "Best Of Vol 2".
    ''' </summary>
    Private Function RemoveCrap(ByVal sString As String) As String
        sString = Replace(sString, "_", " ")
        sString = Replace(sString, "-", " ")
        sString = Replace(sString, ".", " ")
        Return sString
    End Function

    ''' <summary>
    ''' Saves one allcdcovers image for the record as covers\allcdcovers.jpg and loads that file
    ''' into the next free cover box. sSeach is passed on as the override search.
    ''' </summary>
    Public Sub ADDallcdcover(ByVal sSeach As String, ByVal iRecordCount As Integer)
        Dim foClass As New baseClass.baseFileFunctions
        Dim iHttpResults As Integer
        Dim URL As String
        Dim sFilename As String = sProgramFolder & "covers\allcdcovers.jpg"

        URL = ""
        iHttpResults = 0

        UpdateStatus("Obtaining data from allcdcovers")

        ' Each pass passes its count as the skip value. VB's Or evaluates every operand, so the
        ' download is attempted before the count and the halt flag are checked. With
        ' MAX_ALLCDRETRY at 1, the body runs once.
        Do
            UpdateStatus(frmMain.lblStatus.Text & ".")
            URL = COVERFIND_allcdcovers(iRecordCount, iHttpResults, sSeach)
            iHttpResults = iHttpResults + 1
        Loop Until wGet.GetWebPage(URL, 2, 5, sFilename) Or iHttpResults = MAX_ALLCDRETRY Or bHaltNet
        ' After a short pause, the image is loaded from the same fixed path the download wrote to.
        mo.mWait(0.25)
        bCover.LoadImageToNextFreeBox(sFilename, "allcdcovers.jpg")

    End Sub

    ''' <summary>
    ''' Tries up to three Google image links in turn. lCount is the skip count, so each later
    ''' attempt takes the link after the previous one.
    ''' </summary>
    Public Sub ADDgoogle(ByVal sSearch As String, ByVal iRecordCount As Integer)
        Dim foClass As New baseClass.baseFileFunctions
        Dim baseID3 As New classIDv3
        Dim lCount As Integer
        Dim GooglePicHTML As String
        Dim sFilename As String = sProgramFolder & "covers\google.jpg"

        GooglePicHTML = ""
        lCount = 0

        Do
            UpdateStatus("Obtaining data from google...")
            ' Without sSearch, the album alone becomes the override when its cleaned form is
            ' longer than 10 characters, for example "Greatest Hits" at 13. A non-empty sSearch is
            ' always passed as the override, which COVERFIND_google searches on instead of the
            ' record's fields.
            If sSearch = "" Then
                If mDatabase(iRecordCount).AlbumName = "" And mDatabase(iRecordCount).ArtistName = "" Then
                    GooglePicHTML = COVERFIND_google(iRecordCount, baseID3.CleanNameForSearch(mDatabase(iRecordCount).SongFilename), lCount)
                ElseIf mDatabase(iRecordCount).ArtistName = "" Then
                    GooglePicHTML = COVERFIND_google(iRecordCount, baseID3.CleanNameForSearch(mDatabase(iRecordCount).AlbumName), lCount)
                ElseIf Len(baseID3.CleanNameForSearch(mDatabase(iRecordCount).AlbumName)) > 10 Then
                    GooglePicHTML = COVERFIND_google(iRecordCount, baseID3.CleanNameForSearch(mDatabase(iRecordCount).AlbumName), lCount, baseID3.CleanNameForSearch(mDatabase(iRecordCount).AlbumName))
                Else
                    GooglePicHTML = COVERFIND_google(iRecordCount, "", lCount)
                End If
            Else
                GooglePicHTML = COVERFIND_google(iRecordCount, sSearch, lCount, sSearch)
            End If
            lCount = lCount + 1
        Loop Until wGet.GetWebPage(GooglePicHTML, 1, 5, sFilename) Or lCount = MAX_ILINKSKIP Or bHaltNet
        mo.mWait(0.25)
        bCover.LoadImageToNextFreeBox(sFilename, "google.jpg")
    End Sub

    Public Sub ADDamazon(ByVal sSearch As String, ByVal iRecordCount As Integer)
        Dim foClass As New baseClass.baseFileFunctions
        Dim iHttpResults As Integer
        Dim URL As String
        Dim sFilename As String = sProgramFolder & "covers\amazon.jpg"

        URL = ""
        iHttpResults = 0

        UpdateStatus("Obtaining data from amazon")

        Do
            UpdateStatus(frmMain.lblStatus.Text & ".")
            URL = COVERFIND_amazon(iRecordCount, iHttpResults, sSearch)
            iHttpResults = iHttpResults + 1
        Loop Until wGet.GetWebPage(URL, 2, 6, sFilename) Or iHttpResults = MAX_AMAZONRETRY Or bHaltNet

        mo.mWait(0.25)
        bCover.LoadImageToNextFreeBox(sFilename, "amazon.jpg")

    End Sub

    ''' <summary>
    ''' Saves one albumart.org image for the record as covers\albumart.jpg. The loop stops once
    ''' lCount reaches 1, so the finder is called once.
    ''' </summary>
    Public Sub ADDalbumart(ByVal sSearch As String, ByVal iRecordCount As Integer)
        Dim foClass As New baseClass.baseFileFunctions
        Dim baseID3 As New classIDv3
        Dim lCount As Integer
        Dim URL As String
        Dim sFilename As String = sProgramFolder & "covers\albumart.jpg"

        URL = ""
        lCount = 0

        UpdateStatus("Obtaining data from albumart")

        Do
            UpdateStatus(frmMain.lblStatus.Text & ".")
            ' With album and artist both empty, the filename with its separators spaced out is
            ' searched and the second link is taken. The album alone is used when the artist is
            ' empty or the cleaned album exceeds 10 characters; otherwise album+artist is used. A
            ' given sSearch goes to the Google image search instead of albumart.org.
            If sSearch = "" Then
                If mDatabase(iRecordCount).AlbumName = "" And mDatabase(iRecordCount).ArtistName = "" Then
                    URL = COVERFIND_albumart(RemoveCrap(mDatabase(iRecordCount).SongFilename), 1)
                ElseIf mDatabase(iRecordCount).ArtistName = "" Then
                    URL = COVERFIND_albumart(baseID3.CleanNameForSearch(mDatabase(iRecordCount).AlbumName), lCount)
                ElseIf Len(baseID3.CleanNameForSearch(mDatabase(iRecordCount).AlbumName)) > 10 Then
                    URL = COVERFIND_albumart(baseID3.CleanNameForSearch(mDatabase(iRecordCount).AlbumName), lCount)
                Else
                    URL = COVERFIND_albumart(baseID3.CleanNameForSearch(mDatabase(iRecordCount).AlbumName) & "+" & baseID3.CleanNameForSearch(mDatabase(iRecordCount).ArtistName), lCount)
                End If
            Else
                URL = COVERFIND_google(iRecordCount, sSearch, lCount, sSearch)
            End If
            lCount = lCount + 1
        Loop Until wGet.GetWebPage(URL, 2, 8, sFilename) Or lCount = 1 Or bHaltNet

        mo.mWait(0.25)
        bCover.LoadImageToNextFreeBox(sFilename, "albumart.jpg")

    End Sub

    ''' <summary>
    ''' Returns the (iSkipLinks+1)-th ".jpg" link that has "http:" within 140 characters before it,
    ''' cut through the extension. It returns "" when the ".jpg" hits run out first, so an
    ''' iSkipLinks of 1 returns the second such link.
    ''' </summary>
    Private Function baseJPGfromHTML(ByVal sHTML As String, ByVal iSkipLinks As Integer) As String
        Dim iNext As Integer
        Dim lStartOfLocation As Long
        Dim iPos As Long
        Dim sOutString As String

        iNext = 1
        Do
            lStartOfLocation = InStr(iNext, sHTML, ".jpg")

            If lStartOfLocation > 0 Then
                For iPos = lStartOfLocation To Math.Max(1, lStartOfLocation - 140) Step -1
                    ' A ".jpg" with no "http:" close enough before it is passed over and does not
                    ' use up a skip.
                    If (Mid(sHTML, iPos, 5) = "http:") And ((lStartOfLocation - iPos) < 140) Then
                        sOutString = Mid(sHTML, iPos, lStartOfLocation - iPos + 4)
                        If iSkipLinks = 0 Then Return sOutString
                        iSkipLinks = iSkipLinks - 1
                        Exit For
                    End If
                Next
            Else
                Return ""
            End If
            Application.DoEvents()
            iNext = lStartOfLocation + 1

        Loop Until (lStartOfLocation = 0)

        Return ""

    End Function

    ''' <summary>
    ''' Replaces /, :, &amp;, \ and _ with spaces in each part, so "AC/DC" becomes "AC DC", and
    ''' turns double spaces into single ones. The parts are then joined with sDivide: album and
    ''' artist when both exist, else album alone, else title and artist, else title.
    ''' </summary>
    Private Function WebSearch(ByVal sAlbum As String, ByVal sArtist As String, ByVal sTitle As String, ByVal sDivide As String) As String
        sAlbum = Replace(sAlbum, "/", " ")
        sAlbum = Replace(sAlbum, ":", " ")
        sAlbum = Replace(sAlbum, "&", " ")
        sAlbum = Replace(sAlbum, "\", " ")
        sAlbum = Replace(sAlbum, "_", " ")
        sAlbum = Replace(sAlbum, "  ", " ")

        sArtist = Replace(sArtist, "/", " ")
        sArtist = Replace(sArtist, ":", " ")
        sArtist = Replace(sArtist, "&", " ")
        sArtist = Replace(sArtist, "\", " ")
        sArtist = Replace(sArtist, "_", " ")
        sArtist = Replace(sArtist, "  ", " ")

        sTitle = Replace(sTitle, "/", " ")
        sTitle = Replace(sTitle, ":", " ")
        sTitle = Replace(sTitle, "&", " ")
        sTitle = Replace(sTitle, "\", " ")
        sTitle = Replace(sTitle, "_", " ")
        sTitle = Replace(sTitle, "  ", " ")


        If (sAlbum <> "") Then
            If (sArtist <> "") Then
                Return sAlbum & sDivide & sArtist
            Else
                Return sAlbum
            End If
        Else
            If (sArtist <> "") Then
                Return sTitle & sDivide & sArtist
            Else
                Return sTitle
            End If
        End If

    End Function
End Module
