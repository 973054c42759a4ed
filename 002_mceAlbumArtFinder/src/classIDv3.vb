' Holds the details of one song in two parallel sets of fields: general values (album, artist,
' title, genre, track, year, file name, path, ID, folder name, album art) and values read from an
' ID3v2 tag. Callers fill and read these through plain properties, and only the tag track count
' changes what it is given. CleanNameForSearch is separate from that state: it uses only its
' argument and returns a lowercase, simplified form of a name for searching.
Imports System.Drawing
Imports System.Drawing.Imaging

Public Class classIDv3

  ''' <summary>
  ''' Strings here start empty and the Short fields start at 0, so an unset track number or year
  ''' reads back as 0.
  ''' </summary>
  Private sAlbumName As String = ""
  Private sArtistName As String = ""
  Private sComments As String = ""
  Private sSongTitle As String = ""
  Private sGenre As String = ""
  Private sTrackNo As Short
  Private sYear As Short
  ''' <summary>
  ''' Declared as Object, so AlbumArt stores whatever the caller passes, with no conversion or type
  ''' check.
  ''' </summary>
  Private pAlbumArt As Object
  Private sFilename As String = ""
  Private sPath As String = ""
  Private sUniqueID As String = ""
  Private sSingleFolderName As String = ""

  ''' <summary>
  ''' Tag values are kept apart from the general fields above so both can be held at once; nothing
  ''' in this class copies one set into the other.
  ''' </summary>
  Private sID3v2Tag_Album As String = ""
  Private sID3v2Tag_Artist As String = ""
  Private sID3v2Tag_Comments As String = ""
  Private sID3v2Tag_Genre As String = ""
  Private sID3v2Tag_IsCover As Boolean = False
  Private sID3v2Tag_IsRemix As Boolean = False
  Private sID3v2Tag_Title As String = ""
  Private sID3v2Tag_TrackCount As Short
  Private sID3v2Tag_TrackNum As Short
  Private sID3v2Tag_Year As Short

#Region "Properties"

  Public Property AlbumName() As String
    Get
      Return sAlbumName
    End Get
    Set(ByVal value As String)
      sAlbumName = value
    End Set
  End Property

  Public Property ArtistName() As String
    Get
      Return sArtistName
    End Get
    Set(ByVal value As String)
      sArtistName = value
    End Set
  End Property

  Public Property Comments() As String
    Get
      Return sComments
    End Get
    Set(ByVal value As String)
      sComments = value
    End Set
  End Property

  Public Property Genre() As String
    Get
      Return sGenre
    End Get
    Set(ByVal value As String)
      sGenre = value
    End Set
  End Property


  Public Property TrackNo() As Short
    Get
      Return sTrackNo
    End Get
    Set(ByVal value As Short)
      sTrackNo = value
    End Set
  End Property

  Public Property Year() As Short
    Get
      Return sYear
    End Get
    Set(ByVal value As Short)
      sYear = value
    End Set
  End Property

  Public Property SongTitle() As String
    Get
      Return sSongTitle
    End Get
    Set(ByVal value As String)
      sSongTitle = value
    End Set
  End Property

  Public Property AlbumArt() As Object
    Get
      Return pAlbumArt
    End Get
    Set(ByVal value As Object)
      pAlbumArt = value
    End Set
  End Property

  Public Property SongFilename() As String
    Get
      Return sFilename
    End Get
    Set(ByVal value As String)
      sFilename = value
    End Set
  End Property

  Public Property SongPath() As String
    Get
      Return sPath
    End Get
    Set(ByVal value As String)
      sPath = value
    End Set
  End Property

  Public Property UniqueID() As String
    Get
      Return sUniqueID
    End Get
    Set(ByVal value As String)
      sUniqueID = value
    End Set
  End Property

  Public Property SingleFolderName() As String
    Get
      Return sSingleFolderName
    End Get
    Set(ByVal value As String)
      sSingleFolderName = value
    End Set
  End Property

#End Region


#Region "ID3v2 Properties"

  Public Property ID3v2Tag_Album() As String
    Get
      Return sID3v2Tag_Album
    End Get
    Set(ByVal value As String)
      sID3v2Tag_Album = value
    End Set
  End Property

  Public Property ID3v2Tag_Artist() As String
    Get
      Return sID3v2Tag_Artist
    End Get
    Set(ByVal value As String)
      sID3v2Tag_Artist = value
    End Set
  End Property

  Public Property ID3v2Tag_Comments() As String
    Get
      Return sID3v2Tag_Comments
    End Get
    Set(ByVal value As String)
      sID3v2Tag_Comments = value
    End Set
  End Property

  Public Property ID3v2Tag_Genre() As String
    Get
      Return sID3v2Tag_Genre
    End Get
    Set(ByVal value As String)
      sID3v2Tag_Genre = value
    End Set
  End Property

  Public Property ID3v2Tag_IsCover() As Boolean
    Get
      ' Assigning to the property name inside Get sets the value that is returned, the same as
      ' Return.
      ID3v2Tag_IsCover = sID3v2Tag_IsCover
    End Get
    Set(ByVal value As Boolean)
      sID3v2Tag_IsCover = value
    End Set
  End Property

  Public Property ID3v2Tag_IsRemix() As Boolean
    Get
      ID3v2Tag_IsRemix = sID3v2Tag_IsRemix
    End Get
    Set(ByVal value As Boolean)
      sID3v2Tag_IsRemix = value
    End Set
  End Property

  Public Property ID3v2Tag_Title() As String
    Get
      Return sID3v2Tag_Title
    End Get
    Set(ByVal value As String)
      sID3v2Tag_Title = value
    End Set
  End Property

  Public Property ID3v2Tag_TrackCount() As Short
    Get
      Return sID3v2Tag_TrackCount
    End Get
    Set(ByVal value As Short)
      ' Negative counts are clamped to 0 so the stored count never drops below zero; TrackNum and
      ' Year take any Short unchanged.
      If value < 0 Then
        sID3v2Tag_TrackCount = 0
      Else
        sID3v2Tag_TrackCount = value
      End If
    End Set
  End Property

  Public Property ID3v2Tag_TrackNum() As Short
    Get
      Return sID3v2Tag_TrackNum
    End Get
    Set(ByVal value As Short)
      sID3v2Tag_TrackNum = value
    End Set
  End Property

  Public Property ID3v2Tag_Year() As Short
    Get
      Return sID3v2Tag_Year
    End Get
    Set(ByVal value As Short)
      sID3v2Tag_Year = value
    End Set
  End Property

#End Region


  ''' <summary>
  ''' sString has no As clause, so it is an Object; the VB string functions below work on its string
  ''' form. The result is always lowercase and trimmed.
  ''' </summary>
  Public Function CleanNameForSearch(ByVal sString) As String

    Dim iLeftParen As Integer = 0
    Dim iRightParen As Integer = 0

    Dim sTempStrLeft As String = ""
    Dim sTempStrRight As String = ""

    iLeftParen = InStr(sString, "(")
    ' The search starts just after the left parenthesis, so a ")" that comes before the "(" is not
    ' matched. With no "(" the search starts at position 1, but the test below still fails.
    iRightParen = InStr(iLeftParen + 1, sString, ")")
    ' Only the first parenthesised part is cut out, and a space is put in its place. For "Abbey
    ' Road (Remastered) Disc 1", "(" is at 12 and ")" at 23, which gives "Abbey Road " & " " & "
    ' Disc 1".
    If iLeftParen > 0 And iRightParen > 0 Then
      sTempStrLeft = Mid(sString, 1, iLeftParen - 1)
      sTempStrRight = Mid(sString, iRightParen + 1, Len(sString) - (iRightParen))
      sString = sTempStrLeft & " " & sTempStrRight
    End If

    ' Each call lowercases before replacing, so disc and CD markers match in any case. They are
    ' removed before the punctuation is turned into spaces.
    sString = Replace(LCase(sString), "disc 1", "")
    sString = Replace(LCase(sString), "disc 2", "")
    sString = Replace(LCase(sString), "disc 3", "")
    sString = Replace(LCase(sString), "disc 4", "")
    sString = Replace(LCase(sString), "disc 5", "")
    sString = Replace(LCase(sString), "disc1", "")
    sString = Replace(LCase(sString), "disc2", "")
    sString = Replace(LCase(sString), "disc3", "")
    sString = Replace(LCase(sString), "disc4", "")
    sString = Replace(LCase(sString), "disc5", "")
    sString = Replace(LCase(sString), "cd1", "")
    sString = Replace(LCase(sString), "cd2", "")
    sString = Replace(LCase(sString), "cd3", "")
    sString = Replace(LCase(sString), "cd4", "")
    sString = Replace(LCase(sString), "cd5", "")
    sString = Replace(LCase(sString), "cd 1", "")
    sString = Replace(LCase(sString), "cd 2", "")
    sString = Replace(LCase(sString), "cd 3", "")
    sString = Replace(LCase(sString), "cd 4", "")
    sString = Replace(LCase(sString), "cd 5", "")
    ' Separators and punctuation become spaces, as does "mp3" wherever it appears. Any parentheses
    ' left after the first pair are replaced here too.
    sString = Replace(LCase(sString), "-", " ")
    sString = Replace(LCase(sString), "/", " ")
    sString = Replace(LCase(sString), "%", " ")
    sString = Replace(LCase(sString), ":", " ")
    sString = Replace(LCase(sString), "&", " ")
    sString = Replace(LCase(sString), "mp3", " ")
    sString = Replace(LCase(sString), ".", " ")
    sString = Replace(LCase(sString), "\", " ")
    sString = Replace(LCase(sString), "(", " ")
    sString = Replace(LCase(sString), ")", " ")
    sString = Replace(LCase(sString), "_", " ")
    ' Each pass roughly halves every run of spaces, so two passes bring runs of up to four spaces
    ' down to one. In the example, the three spaces left after "abbey road" become two and then
    ' one.
    sString = Replace(LCase(sString), "  ", " ")
    sString = Replace(LCase(sString), "  ", " ")
    ' Trim drops the leading and trailing spaces left by the removals, so the example ends as
    ' "abbey road".
    Return Trim(LCase(sString))
  End Function

End Class
