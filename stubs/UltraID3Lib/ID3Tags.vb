' Part of the UltraID3Lib stand-in (see UltraID3.vb): the two tags, on TagLibSharp's.

''' <summary>
''' The file's ID3v1 tag, read only; an absent tag gives "" and 0.
''' </summary>
Public Class ID3v1Tag
    Private tTag As TagLib.Id3v1.Tag

    Friend Sub New(ByVal tag As TagLib.Id3v1.Tag)
        tTag = tag
    End Sub

    Public ReadOnly Property ExistsInFile() As Boolean
        Get
            Return tTag IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property Album() As String
        Get
            Return If(tTag?.Album, "")
        End Get
    End Property

    Public ReadOnly Property Artist() As String
        Get
            Return If(tTag?.FirstPerformer, "")
        End Get
    End Property

    Public ReadOnly Property Comments() As String
        Get
            Return If(tTag?.Comment, "")
        End Get
    End Property

    Public ReadOnly Property GenreName() As String
        Get
            Return If(tTag?.FirstGenre, "")
        End Get
    End Property

    Public ReadOnly Property Title() As String
        Get
            Return If(tTag?.Title, "")
        End Get
    End Property

    Public ReadOnly Property TrackNum() As Short
        Get
            Return CShort(If(tTag?.Track, 0))
        End Get
    End Property

    Public ReadOnly Property Year() As Short
        Get
            Return CShort(If(tTag?.Year, 0))
        End Get
    End Property
End Class

''' <summary>
''' The file's ID3v2 tag. IsCover and IsRemix are the genre frame's "CR" and "RX" refinements, kept
''' apart from Genre, the first other genre.
''' </summary>
Public Class ID3v2Tag
    Private tTag As TagLib.Id3v2.Tag
    Private bExistsInFile As Boolean

    Friend Sub New(ByVal tag As TagLib.Id3v2.Tag, ByVal bExists As Boolean)
        tTag = tag
        bExistsInFile = bExists
    End Sub

    Public ReadOnly Property ExistsInFile() As Boolean
        Get
            Return bExistsInFile
        End Get
    End Property

    Public Property Album() As String
        Get
            Return If(tTag.Album, "")
        End Get
        Set(ByVal value As String)
            tTag.Album = value
        End Set
    End Property

    Public Property Artist() As String
        Get
            Return If(tTag.FirstPerformer, "")
        End Get
        Set(ByVal value As String)
            tTag.Performers = {value}
        End Set
    End Property

    Public Property Title() As String
        Get
            Return If(tTag.Title, "")
        End Get
        Set(ByVal value As String)
            tTag.Title = value
        End Set
    End Property

    Public Property Comments() As String
        Get
            Return If(tTag.Comment, "")
        End Get
        Set(ByVal value As String)
            tTag.Comment = value
        End Set
    End Property

    Public Property Genre() As String
        Get
            For Each sGenre As String In tTag.Genres
                If sGenre <> "CR" And sGenre <> "RX" Then Return sGenre
            Next
            Return ""
        End Get
        Set(ByVal value As String)
            SetGenres(value, IsCover, IsRemix)
        End Set
    End Property

    Public Property IsCover() As Boolean
        Get
            Return Array.IndexOf(tTag.Genres, "CR") >= 0
        End Get
        Set(ByVal value As Boolean)
            SetGenres(Genre, value, IsRemix)
        End Set
    End Property

    Public Property IsRemix() As Boolean
        Get
            Return Array.IndexOf(tTag.Genres, "RX") >= 0
        End Get
        Set(ByVal value As Boolean)
            SetGenres(Genre, IsCover, value)
        End Set
    End Property

    Private Sub SetGenres(ByVal sGenre As String, ByVal bCover As Boolean, ByVal bRemix As Boolean)
        Dim aGenres As New List(Of String)
        If sGenre <> "" Then aGenres.Add(sGenre)
        If bCover Then aGenres.Add("CR")
        If bRemix Then aGenres.Add("RX")
        tTag.Genres = aGenres.ToArray()
    End Sub

    ''' <summary>
    ''' Nothing when the tag holds no track number.
    ''' </summary>
    Public Property TrackNum() As Short?
        Get
            If tTag.Track = 0 Then Return Nothing
            Return CShort(tTag.Track)
        End Get
        Set(ByVal value As Short?)
            tTag.Track = CUInt(value.GetValueOrDefault())
        End Set
    End Property

    Public Property TrackCount() As Short?
        Get
            If tTag.TrackCount = 0 Then Return Nothing
            Return CShort(tTag.TrackCount)
        End Get
        Set(ByVal value As Short?)
            tTag.TrackCount = CUInt(value.GetValueOrDefault())
        End Set
    End Property

    Public Property Year() As Short
        Get
            Return CShort(tTag.Year)
        End Get
        Set(ByVal value As Short)
            tTag.Year = CUInt(value)
        End Set
    End Property

    ''' <summary>
    ''' Removes every frame, pictures included.
    ''' </summary>
    Public Sub Clear()
        tTag.Clear()
    End Sub

    ''' <summary>
    ''' A fresh view of the tag's picture frames each time.
    ''' </summary>
    Public ReadOnly Property Frames() As ID3FrameCollection
        Get
            Return New ID3FrameCollection(tTag)
        End Get
    End Property
End Class
