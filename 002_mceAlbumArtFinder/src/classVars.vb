' Holds program settings and keyboard state as properties over private fields, each read and
' written as is with no validation. The defaults are tag writing on, skipping embedded pictures
' on, folder images off, not yet cleared to start, and an empty music location.
Imports System.Windows.Forms

Public Class classVars
    ''' <summary>
    ''' Whether a key was pressed last, kept next to the key itself in _KEYS_KeyPressed.
    ''' </summary>
    Private tKEYS_LastKeypress As Boolean
    Public Property _KEYS_LastKeypress() As Boolean
        Get
            Return tKEYS_LastKeypress
        End Get
        Set(ByVal value As Boolean)
            tKEYS_LastKeypress = value
        End Set
    End Property
    Private tKEYS_KeyPressed As Keys
    Public Property _KEYS_KeyPressed() As Keys
        Get
            Return tKEYS_KeyPressed
        End Get
        Set(ByVal value As Keys)
            tKEYS_KeyPressed = value
        End Set
    End Property
    ''' <summary>
    ''' Starts True, so tags are written unless a caller turns this off.
    ''' </summary>
    Private tWriteTags As Boolean = True
    Public Property WriteTags() As Boolean
        Get
            Return tWriteTags
        End Get
        Set(ByVal value As Boolean)
            tWriteTags = value
        End Set
    End Property
    Private tFolderJpgs As Boolean = False
    Public Property FolderJpgs() As Boolean
        Get
            Return tFolderJpgs
        End Get
        Set(ByVal value As Boolean)
            tFolderJpgs = value
        End Set
    End Property
    Private tSkipEmbedded As Boolean = True
    Public Property SkipEmbedded() As Boolean
        Get
            Return tSkipEmbedded
        End Get
        Set(ByVal value As Boolean)
            tSkipEmbedded = value
        End Set
    End Property
    Private tOKToStart As Boolean = False
    Public Property OKToStart() As Boolean
        Get
            Return tOKToStart
        End Get
        Set(ByVal value As Boolean)
            tOKToStart = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as an empty string, not Nothing.
    ''' </summary>
    Private tMusicLocation As String = ""
    Public Property MusicLocation() As String
        Get
            Return tMusicLocation
        End Get
        Set(ByVal value As String)
            tMusicLocation = value
        End Set
    End Property
End Class
