' Stand-in for HundredMilesSoftware.UltraID3Lib, a closed library that no registry serves. It holds
' only the members that IDExtraction calls and hands the real work on to TagLibSharp.

''' <summary>
''' One MP3's tags: Read loads them, the tags' setters, Clear and Frames.Add change them in memory,
''' Write saves them into the same file as ID3v2.3.
''' </summary>
Public Class UltraID3
    Private tFile As TagLib.File
    Private tID3v1Tag As New ID3v1Tag(Nothing)
    Private tID3v2Tag As New ID3v2Tag(New TagLib.Id3v2.Tag(), False)

    Shared Sub New()
        TagLib.Id3v2.Tag.DefaultVersion = 3
        TagLib.Id3v2.Tag.ForceDefaultVersion = True
    End Sub

    ''' <summary>
    ''' Throws when sFilename is missing or isn't a readable MP3.
    ''' </summary>
    Public Sub Read(ByVal sFilename As String)
        tFile = TagLib.File.Create(sFilename, "audio/mpeg", TagLib.ReadStyle.Average)
        Dim tOnDisk As TagLib.TagTypes = tFile.TagTypesOnDisk
        tID3v1Tag = New ID3v1Tag(CType(tFile.GetTag(TagLib.TagTypes.Id3v1, False), TagLib.Id3v1.Tag))
        tID3v2Tag = New ID3v2Tag(CType(tFile.GetTag(TagLib.TagTypes.Id3v2, True), TagLib.Id3v2.Tag), (tOnDisk And TagLib.TagTypes.Id3v2) <> 0)
    End Sub

    Public Sub Write()
        tFile.Save()
    End Sub

    Public ReadOnly Property ID3v1Tag() As ID3v1Tag
        Get
            Return tID3v1Tag
        End Get
    End Property

    Public ReadOnly Property ID3v2Tag() As ID3v2Tag
        Get
            Return tID3v2Tag
        End Get
    End Property

    ' The combined values: the v2 tag's where it has one, else the v1 tag's.
    Public ReadOnly Property Album() As String
        Get
            Return If(tFile?.Tag.Album, "")
        End Get
    End Property

    Public ReadOnly Property Artist() As String
        Get
            Return If(tFile?.Tag.FirstPerformer, "")
        End Get
    End Property

    Public ReadOnly Property Comments() As String
        Get
            Return If(tFile?.Tag.Comment, "")
        End Get
    End Property

    Public ReadOnly Property Genre() As String
        Get
            Return If(tFile?.Tag.FirstGenre, "")
        End Get
    End Property

    Public ReadOnly Property Title() As String
        Get
            Return If(tFile?.Tag.Title, "")
        End Get
    End Property

    Public ReadOnly Property TrackNum() As Short
        Get
            Return CShort(If(tFile?.Tag.Track, 0))
        End Get
    End Property

    Public ReadOnly Property TrackCount() As Short
        Get
            Return CShort(If(tFile?.Tag.TrackCount, 0))
        End Get
    End Property

    Public ReadOnly Property Year() As Short
        Get
            Return CShort(If(tFile?.Tag.Year, 0))
        End Get
    End Property
End Class
