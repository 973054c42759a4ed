' Part of the UltraID3Lib stand-in (see UltraID3.vb): picture frames, on TagLibSharp's.

Public Enum PictureTypes
    CoverFront = 3
End Enum

Public Enum TextEncodingTypes
    ISO_8859_1 = 0
End Enum

Public Enum MultipleInstanceID3v2FrameTypes
    AttachedPicture
End Enum

''' <summary>
''' The picture frames of a tag; Add puts a frame into the tag itself.
''' </summary>
Public Class ID3FrameCollection
    Private tTag As TagLib.Id3v2.Tag
    Private aFrames As New List(Of ID3v2PictureFrame)

    Friend Sub New(ByVal tag As TagLib.Id3v2.Tag)
        tTag = tag
        For Each tFrame As TagLib.Id3v2.AttachmentFrame In tag.GetFrames(Of TagLib.Id3v2.AttachmentFrame)("APIC")
            aFrames.Add(New ID3v23PictureFrame(tFrame))
        Next
    End Sub

    ''' <summary>
    ''' Picture frames are the only kind asked for, and the only kind held.
    ''' </summary>
    Public Function GetFrames(ByVal frameType As MultipleInstanceID3v2FrameTypes) As ID3FrameCollection
        Return New ID3FrameCollection(tTag)
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return aFrames.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As ID3v2PictureFrame
        Get
            Return aFrames(index)
        End Get
    End Property

    Public Sub Add(ByVal frame As ID3v2PictureFrame)
        tTag.AddFrame(frame.TagLibFrame)
        aFrames.Add(frame)
    End Sub
End Class

Public Class ID3v2PictureFrame
    Friend ReadOnly TagLibFrame As TagLib.Id3v2.AttachmentFrame

    Friend Sub New(ByVal tFrame As TagLib.Id3v2.AttachmentFrame)
        TagLibFrame = tFrame
    End Sub

    ''' <summary>
    ''' The frame's picture, or Nothing when its data is no image.
    ''' </summary>
    Public ReadOnly Property Picture() As Bitmap
        Get
            Try
                Using ms As New MemoryStream(TagLibFrame.Data.Data)
                    Using img As Image = Image.FromStream(ms)
                        Return New Bitmap(img)
                    End Using
                End Using
            Catch ex As ArgumentException
                Return Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return If(TagLibFrame.Description, "")
        End Get
    End Property
End Class

Public Class ID3v23PictureFrame
    Inherits ID3v2PictureFrame

    Friend Sub New(ByVal tFrame As TagLib.Id3v2.AttachmentFrame)
        MyBase.New(tFrame)
    End Sub

    ''' <summary>
    ''' A new frame holding pic as a JPEG.
    ''' </summary>
    Public Sub New(ByVal pic As Bitmap, ByVal pictureType As PictureTypes, ByVal sDescription As String, ByVal textEncoding As TextEncodingTypes)
        MyBase.New(New TagLib.Id3v2.AttachmentFrame())
        Using ms As New MemoryStream()
            pic.Save(ms, ImageFormat.Jpeg)
            TagLibFrame.Data = New TagLib.ByteVector(ms.ToArray())
        End Using
        TagLibFrame.MimeType = "image/jpeg"
        TagLibFrame.Type = CType(pictureType, TagLib.PictureType)
        TagLibFrame.Description = sDescription
        TagLibFrame.TextEncoding = CType(textEncoding, TagLib.StringType)
    End Sub
End Class
