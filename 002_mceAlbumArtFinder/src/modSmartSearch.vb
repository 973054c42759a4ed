''' <summary>
''' Builds a search query and a file-safe name from track details. baseProcess joins the text fields
''' of one mDatabase record and cleans and lowercases them with CleanTheString. It then splits the
''' text into words, which AddWord counts in the module-level aWords list; that list is reset on
''' each call. Words that appear more than once become the search terms, every word is added when
''' fewer than two repeat, and the terms are joined with "+". ProcessForSaveName works on its own
''' and turns any text into an underscore-separated name without the characters Windows forbids in
''' file names.
''' </summary>
Module modSmartSearch

    ''' <summary>
    ''' Slot 0 is never used, because real entries start at index 1. baseProcess resets the array
    ''' with ReDim before each record.
    ''' </summary>
    Private aWords() As Words = New Words(0) {}
    Public Structure Words
        Dim sWord As String
        Dim iOccur As Integer
        Dim iLength As Integer
    End Structure

    Public Function baseProcess(ByVal iRecord As Integer) As String

        Dim sLongString As String
        Dim sString As String
        Dim posHold2 As Integer
        Dim posHold As Integer
        Dim iStart As Integer
        Dim i As Integer
        Dim so As baseClass.clsStringFunctions

        sLongString = ""
        sString = ""
        posHold2 = 0
        posHold = 0
        iStart = 1

        so = New baseClass.clsStringFunctions
        ReDim aWords(0)     ' Initialize the array

        With modFileOperations.mDatabase(iRecord)

            ' For example, take album "Abbey Road", artist "Beatles", folder "Abbey Road", file
            ' "01 Come Together.mp3" and title "Come Together". aWords becomes abbey, road,
            ' beatles, 01, come, together, and the result is "abbey+road+come+together", since
            ' only beatles and 01 appear once.
            sLongString = .AlbumName & " " & .ArtistName & " " & .SingleFolderName & " " & .SongFilename & " " & .SongTitle

        End With

        sLongString = CleanTheString(sLongString)
        sLongString = Trim(sLongString)

        'Pick up the words of the string
        For i = 1 To Len(sLongString)
            ' The loop runs once per character, which is more times than there are words. Once no
            ' space remains, each further pass hands the last word to AddWord again.
            posHold = InStr(iStart, sLongString, " ")
            If posHold > 0 Then
                AddWord(Mid(sLongString, iStart, posHold - iStart))
                iStart = posHold + 1
            Else
                AddWord(Mid(sLongString, iStart, Len(sLongString) - iStart + 1))
            End If
        Next

        posHold = 0
        sString = sLongString   'Keep a copy of the converted full string

        sLongString = ""  ' Blank the original string

        'Add the little words that occur several times
        For i = 1 To UBound(aWords)
            If aWords(i).iOccur > 1 Then
                sLongString &= aWords(i).sWord & " "
            End If
        Next

        ' Do I have 2 words? If not, add some single occurence words
        If so.CountWords(sLongString) < 2 Then
            For i = 1 To UBound(aWords)
                sLongString &= aWords(i).sWord & " "
            Next
        End If


        sLongString = Trim(sLongString) 'Trim the final string


        ' Spaces become "+", the form a URL query string uses for spaces.
        sLongString = Replace(sLongString, " ", "+")

        Return Trim(sLongString)

    End Function

    Private Function CleanTheString(ByVal sString As String) As String
        Dim posHold As Integer
        Dim posHold2 As Integer

        'Get rid of the stuff in brackets
        posHold = 0
        ' Only the first "(" and the first ")" after it are used, so "Live (Remastered) (Disc 2)"
        ' loses only "(Remastered)". Replace also blanks every other occurrence of that same text
        ' in the string.
        posHold = InStr(sString, "(")
        If posHold > 0 Then posHold2 = InStr(posHold, sString, ")")
        If posHold > 0 And posHold2 > posHold Then
            sString = Replace(sString, Mid(sString, posHold, (posHold2 - posHold) + 1), " ")
        End If
        sString = Replace(sString, "/", " ")
        sString = Replace(sString, "\", " ")
        sString = Replace(sString, ":", " ")
        ' ".mp3" must go before "." is replaced; otherwise the extension would be left as the word
        ' "mp3".
        sString = Replace(sString, ".mp3", " ")
        sString = Replace(sString, ".", " ")
        sString = Replace(sString, "_", " ")
        sString = Replace(sString, "__", "_")
        sString = Replace(sString, "-", " ")
        sString = Replace(sString, "+", " ")

        ' Repeats until no double space is left, so any run of spaces ends as a single one and the
        ' split produces no empty words.
        Do While sString.IndexOf(Space(2)) >= 0
            sString = sString.Replace(Space(2), Space(1))
        Loop
        Return LCase(sString)
    End Function

    Private Function AddWord(ByVal sWord As String) As Boolean
        Dim b As Boolean = False
        Dim i As Integer

        sWord = Trim(sWord)
        ' Blank pieces are dropped. A known word only has its count raised, and a new word is
        ' appended with a count of 1.
        If sWord = "" Then
        Else
            'Check if it is already added
            For i = 1 To UBound(aWords)
                If aWords(i).sWord = sWord Then
                    aWords(i).iOccur = aWords(i).iOccur + 1
                    b = True
                    Exit For
                End If
            Next

            If b = True Then
                Return False
            End If
            ReDim Preserve aWords(UBound(aWords) + 1)
            aWords(UBound(aWords)).sWord = sWord
            aWords(UBound(aWords)).iLength = Len(sWord)
            aWords(UBound(aWords)).iOccur = 1

        End If
    End Function

    Public Function ProcessForSaveName(ByVal sString As String) As String

        ' Break up the string into the permitted characters

        If sString = Nothing Then

            Return ""

        Else

            ' Each listed character, including every one Windows forbids in file names, becomes a
            ' space and then an underscore, so "What's Up?" gives "What's_Up_".
            sString = Replace(sString, ";", " ")
            sString = Replace(sString, ",", " ")
            sString = Replace(sString, "%", " ")
            sString = Replace(sString, ".", " ")
            sString = Replace(sString, ":", " ")
            sString = Replace(sString, "/", " ")
            sString = Replace(sString, "\", " ")
            sString = Replace(sString, "?", " ")
            sString = Replace(sString, "*", " ")
            sString = Replace(sString, """", " ")
            sString = Replace(sString, "<", " ")
            sString = Replace(sString, ">", " ")
            sString = Replace(sString, "|", " ")
            sString = Replace(sString, "+", "_")
            sString = Replace(sString, " ", "_")
            sString = Replace(sString, "  ", "_")
            sString = Replace(sString, "-", "_")
            ' Spaces turned into "_" earlier can pair up, e.g. "Back In Black: Live" becomes
            ' "Back_In_Black__Live" and then "Back_In_Black_Live", and "AC/DC - Live" "AC_DC_Live".
            Do While sString.IndexOf("__") >= 0
                sString = sString.Replace("__", "_")
            Loop

            Do While sString.IndexOf(Space(2)) >= 0
                sString = sString.Replace(Space(2), Space(1))
            Loop

            sString = Trim(sString)
            sString = Replace(sString, " ", "_")

            Return Trim(sString)

        End If

    End Function

End Module
