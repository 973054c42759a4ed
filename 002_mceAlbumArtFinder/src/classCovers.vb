''' <summary>
''' Shows up to three album covers in frmMain.PictureBox1 to PictureBox3, and keeps a source path, a
''' URL and a populated flag for each box. Covers come in two ways: from a file path through
''' LoadImageToNextFreeBox and AddImageToN, or from a bitmap through LoadEmbeddedToNextFreeBox and
''' AddFileToN. Either way the cover goes into the first empty box that BoxsPopulated finds.
''' MoveToCover lays out all three boxes, with the chosen one raised and enlarged, and records it in
''' tSelectedBox; selection, move and clear calls all pass through it. SelectedImageSource and
''' SelectedImageURL then read the fields of that box.
''' </summary>
Public Class classCovers
    Dim mo As baseClass.baseMiscFunctions
    Dim go As baseClass.classGFX
    ''' <summary>
    ''' Number of cover boxes. MoveToCover ignores any target of 4 or more, and MoveCoverRight stops
    ''' at this value.
    ''' </summary>
    Private Const _MAXBOXS As Single = 3

    ''' <summary>
    ''' One-based index of the enlarged box, starting at 1. Only MoveToCover assigns it, and only
    ''' after the layout for that box has been applied.
    ''' </summary>
    Private tSelectedBox As Single = 1
    ''' <summary>
    ''' Source is a file path or the label passed in; URL records where the cover came from. These
    ''' per-box fields are bookkeeping only: BoxsPopulated reads the picture boxes, not the flags.
    ''' </summary>
    Private tBoxSource1 As String = ""
    Private tBoxURL1 As String = ""
    Private tBoxIsPopulated1 As Boolean = False

    Private tBoxSource2 As String = ""
    Private tBoxURL2 As String = ""
    Private tBoxIsPopulated2 As Boolean = False

    Private tBoxSource3 As String = ""
    Private tBoxURL3 As String = ""
    Private tBoxIsPopulated3 As Boolean = False

    Private tLastSelectedCover As Bitmap


    ''' <summary>
    ''' The setter stores nothing itself. MoveToCover may refuse the move (empty box, value of 4 or
    ''' more), and then the selection stays the same. CInt rounds halves to even, so 2.5 becomes 2.
    ''' </summary>
    Property SelectedBox() As Single
        Get
            Return tSelectedBox
        End Get
        Set(ByVal value As Single)
            MoveToCover(CInt(value))
        End Set
    End Property

    ''' <summary>
    ''' Nothing is ignored. Otherwise the value is stored before the load is tried, so it stays even
    ''' if loading fails. A successful load also clears BoxURL1, because AddImageTo1 receives "".
    ''' </summary>
    Property BoxSource1() As String
        Get
            Return tBoxSource1
        End Get
        Set(ByVal value As String)
            If value IsNot Nothing Then
                tBoxSource1 = value
                AddImageTo1(tBoxSource1, "")
            End If
        End Set
    End Property
    Property BoxSource2() As String
        Get
            Return tBoxSource2
        End Get
        Set(ByVal value As String)
            If value IsNot Nothing Then
                tBoxSource2 = value
                AddImageTo2(value, "")
            End If
        End Set
    End Property
    Property BoxSource3() As String
        Get
            Return tBoxSource3
        End Get
        Set(ByVal value As String)
            If value IsNot Nothing Then
                tBoxSource3 = value
                AddImageTo3(value, "")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only stores the string; no image is loaded and the box is not redrawn.
    ''' </summary>
    Property BoxURL1() As String
        Get
            Return tBoxURL1
        End Get
        Set(ByVal value As String)
            tBoxURL1 = value
        End Set
    End Property
    Property BoxURL2() As String
        Get
            Return tBoxURL2
        End Get
        Set(ByVal value As String)
            tBoxURL2 = value
        End Set
    End Property
    Property BoxURL3() As String
        Get
            Return tBoxURL3
        End Get
        Set(ByVal value As String)
            tBoxURL3 = value
        End Set
    End Property

    ''' <summary>
    ''' Sets only the flag; the picture box keeps whatever image it has.
    ''' </summary>
    Property BoxIsPopulated1() As Boolean
        Get
            Return tBoxIsPopulated1
        End Get
        Set(ByVal IsPop As Boolean)
            tBoxIsPopulated1 = IsPop
        End Set
    End Property

    Property BoxIsPopulated2() As Boolean
        Get
            Return tBoxIsPopulated2
        End Get
        Set(ByVal IsPop As Boolean)
            tBoxIsPopulated2 = IsPop
        End Set
    End Property

    Property BoxIsPopulated3() As Boolean
        Get
            Return tBoxIsPopulated3
        End Get
        Set(ByVal IsPop As Boolean)
            tBoxIsPopulated3 = IsPop
        End Set
    End Property

    Property LastSelectedCover() As Bitmap
        Get
            Return tLastSelectedCover
        End Get
        Set(ByVal selectedImage As Bitmap)
            tLastSelectedCover = selectedImage
        End Set
    End Property

    'Loads an image into box 1
    Private Function AddImageTo1(ByVal sImage As String, Optional ByVal fromWhere As String = "") As Boolean

        Try
            ' Backslashes become forward slashes before the path is given to ImageLocation, e.g.
            ' "C:\a\b.jpg" becomes "C:/a/b.jpg". If this fails, the error is logged with code 0
            ' and False is returned before any field changes.
            frmMain.PictureBox1.ImageLocation = Replace(sImage, "\", "/")
        Catch ex As Exception
            LogError("AddImageTo1", 0, ex.Message)
            Return False
        End Try

        Try
            ' Load runs synchronously. The fields below are set only if it returns without
            ' throwing; otherwise the box keeps its previous source, URL and flag.
            frmMain.PictureBox1.Load()
            tBoxSource1 = sImage
            tBoxURL1 = fromWhere
            tBoxIsPopulated1 = True


            ' Load can finish without an image. The box is then marked unpopulated and its URL
            ' cleared, but the source path is kept, and False is returned.
            If frmMain.PictureBox1.Image Is Nothing Then
                tBoxURL1 = ""
                tBoxIsPopulated1 = False
                Return False
            End If

        Catch ex As Exception
            LogError("AddImageTo1", 0, ex.Message)
            Return False
        End Try

        Return True

    End Function

    'Loads an image into box 2
    Private Function AddImageTo2(ByVal sImage As String, Optional ByVal fromWhere As String = "") As Boolean

        Try
            frmMain.PictureBox2.ImageLocation = Replace(sImage, "\", "/")
        Catch ex As Exception
            LogError("AddImageTo2", 0, ex.Message)
            Return False
        End Try

        Try
            ' Unlike box 1, there is no check for a missing image after Load, so the flag stays
            ' True whenever Load does not throw.
            frmMain.PictureBox2.Load()
            tBoxSource2 = sImage
            tBoxURL2 = fromWhere
            tBoxIsPopulated2 = True
        Catch ex As Exception
            LogError("AddImageTo2.", 0, ex.Message)
            Return False
        End Try

        Return True
    End Function

    'Loads an image into box 3
    Private Function AddImageTo3(ByVal sImage As String, Optional ByVal fromWhere As String = "") As Boolean
        Try
            frmMain.PictureBox3.ImageLocation = Replace(sImage, "\", "/")
        Catch ex As Exception
            LogError("AddImageTo3", 0, ex.Message)
            Return False
        End Try

        Try
            ' Same sequence as box 2: the fields are written only after Load returns.
            frmMain.PictureBox3.Load()
            tBoxSource3 = sImage
            tBoxURL3 = fromWhere
            tBoxIsPopulated3 = True
        Catch ex As Exception
            LogError("AddImageTo3", 0, ex.Message)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Puts an in-memory bitmap straight into the box. Refresh forces a repaint, the URL is
    ''' cleared, and fromWhere becomes the source.
    ''' </summary>
    Public Sub AddFileTo1(ByVal sBitmap As Bitmap, Optional ByVal fromWhere As String = "")
        frmMain.PictureBox1.Image = sBitmap
        frmMain.PictureBox1.Refresh()
        tBoxIsPopulated1 = True

        tBoxURL1 = ""
        tBoxSource1 = fromWhere

    End Sub

    Public Sub AddFileTo2(ByVal sBitmap As Bitmap, Optional ByVal fromWhere As String = "")

        frmMain.PictureBox2.Image = sBitmap
        frmMain.PictureBox2.Refresh()
        tBoxIsPopulated2 = True
        tBoxURL2 = ""
        tBoxSource2 = fromWhere


    End Sub
    Public Sub AddFileTo3(ByVal sBitmap As Bitmap, Optional ByVal fromWhere As String = "")

        frmMain.PictureBox3.Image = sBitmap
        frmMain.PictureBox3.Refresh()
        tBoxIsPopulated3 = True
        tBoxURL3 = ""
        tBoxSource3 = fromWhere

    End Sub


    ''' <summary>
    ''' Chooses the box from the count of filled boxes. Example: box 1 holds an image and box 2 is
    ''' empty, so the count is 1 and box 2 is used; with all three filled the count is 3 and False
    ''' is returned. AddImageToN is passed "", so the URL is cleared first and then overwritten with
    ''' sFromWhere.
    ''' </summary>
    Public Function LoadImageToNextFreeBox(ByVal sPictureString As String, Optional ByVal sFromWhere As String = "") As Boolean

        Dim oFile As New baseClass.baseFileFunctions

        ' A missing file, or one that is no picture, returns False and records nothing.
        If oFile.baseDoesFileExist(sPictureString) = False Then Return False

        Select Case BoxsPopulated()
            Case 0
                If AddImageTo1(sPictureString, "") = False Then Return False
                tBoxURL1 = sFromWhere
                tBoxSource1 = sPictureString
            Case 1
                If AddImageTo2(sPictureString, "") = False Then Return False
                tBoxURL2 = sFromWhere
                tBoxSource2 = sPictureString
            Case 2
                If AddImageTo3(sPictureString, "") = False Then Return False
                tBoxURL3 = sFromWhere
                tBoxSource3 = sPictureString
            Case Else
                Return False
        End Select

        Return True

    End Function

    ''' <summary>
    ''' No existence check is made. Source and URL both become sFromWhere, and because AddFileToN
    ''' always succeeds, the result depends only on whether a box was free.
    ''' </summary>
    Public Function LoadEmbeddedToNextFreeBox(ByVal sBitmap As Bitmap, Optional ByVal sFromWhere As String = "") As Boolean

        Dim oFile As New baseClass.baseFileFunctions
        Select Case BoxsPopulated()
            Case 0
                AddFileTo1(sBitmap, "")
                tBoxURL1 = sFromWhere
                tBoxSource1 = sFromWhere
            Case 1
                AddFileTo2(sBitmap, "")
                tBoxURL2 = sFromWhere
                tBoxSource2 = sFromWhere
            Case 2
                AddFileTo3(sBitmap, "")
                tBoxURL3 = sFromWhere
                tBoxSource3 = sFromWhere
            Case Else
                Return False

        End Select

        Return True

    End Function

    ''' <summary>
    ''' Counts the boxes whose PictureBox holds an image, not the tBoxIsPopulated flags, from box 1
    ''' up to the first empty one. The count picks the next box, so that is the first empty box.
    ''' </summary>
    Private Function BoxsPopulated() As Single

        ' Counting stops at the first empty box. Example: box 1 empty and box 2 filled gives 0, so
        ' box 1 is filled next. Boxes 1 and 3 filled with box 2 empty gives 1, so box 2 is used.
        Dim iCount As Single = 0

        If frmMain.PictureBox1.Image IsNot Nothing Then iCount += 1
        If frmMain.PictureBox2.Image IsNot Nothing And iCount = 1 Then iCount += 1
        If frmMain.PictureBox3.Image IsNot Nothing And iCount = 2 Then iCount += 1
        Return iCount

    End Function


    Public Function SelectedImageSource() As String

        ' The Single selection is matched against 1 to 3. Any other value falls through, is
        ' logged, and returns "".
        Select Case SelectedBox
            Case 1
                Return tBoxSource1
            Case 2
                Return tBoxSource2
            Case 3
                Return tBoxSource3
        End Select
        LogError("SelectedImage", 0, "Selected box didnt return 1-3")
        Return ""

    End Function
    ''' <summary>
    ''' Same lookup as SelectedImageSource, but returns the URL of the selected box.
    ''' </summary>
    Public Function SelectedImageURL() As String

        Select Case SelectedBox
            Case 1
                Return tBoxURL1
            Case 2
                Return tBoxURL2
            Case 3
                Return tBoxURL3
        End Select
        LogError("SelectedImage", 0, "Selected box didnt return 1-3")
        Return ""

    End Function
    ''' <summary>
    ''' Casts the object the box currently shows. The result is Nothing when the box is empty, and
    ''' CType throws if the image is not a Bitmap.
    ''' </summary>
    Public Function ReturnACopyOfImage1() As Bitmap

        Return CType(frmMain.PictureBox1.Image, Bitmap)

    End Function
    Public Function ReturnACopyOfImage2() As Bitmap


        Return CType(frmMain.PictureBox2.Image, Bitmap)

    End Function
    Public Function ReturnACopyOfImage3() As Bitmap


        Return CType(frmMain.PictureBox3.Image, Bitmap)

    End Function

    ''' <summary>
    ''' MoveToCover(1) has no image check, so this always resets the layout and sets the selection
    ''' to 1.
    ''' </summary>
    Public Sub ClearBox1()

        frmMain.PictureBox1.Image = Nothing

        tBoxSource1 = ""
        tBoxURL1 = ""
        tBoxIsPopulated1 = False
        MoveToCover(1)

    End Sub

    Public Sub ClearBox2()
        frmMain.PictureBox2.Image = Nothing


        tBoxSource2 = ""
        tBoxURL2 = ""
        tBoxIsPopulated2 = False
        ' The layout moves only when the cleared box was the selected one.
        If tSelectedBox = 2 Then
            MoveToCover(1)
        End If

    End Sub
    Public Sub ClearBox3()
        frmMain.PictureBox3.Image = Nothing

        tBoxSource3 = ""
        tBoxURL3 = ""
        tBoxIsPopulated3 = False
        ' If box 2 has no image, MoveToCover(2) exits without changing anything, and tSelectedBox
        ' stays 3.
        If tSelectedBox = 3 Then
            MoveToCover(2)
        End If
    End Sub

    ''' <summary>
    ''' Box 1 is cleared last so that its MoveToCover(1) resets the layout and the selection
    ''' whatever the earlier calls did.
    ''' </summary>
    Public Sub ClearAll()
        ClearBox3()
        ClearBox2()
        ClearBox1()

    End Sub

    Sub MoveToCover(ByVal toCover As Integer)

        Dim _left As Double
        Dim _top As Double
        Dim _width As Double
        Dim _height As Double
        Dim _zoom As Double

        ' Each width branch below overwrites this default.
        Dim coverSpacing As Integer = 25

        With frmMain

            ' Sizes depend on the form width. Example: width 1100 uses the second branch, with
            ' left 100, top 165, a 280x260 box, zoom 1.6 and spacing 30.
            If .Width > 1280 Then
                _left = 100
                _top = 155
                _width = 280
                _height = 260
                _zoom = 1.6
                coverSpacing = 35
            ElseIf .Width > 1024 Then
                _left = 100
                _top = 165
                _width = 280
                _height = 260
                _zoom = 1.6
                coverSpacing = 30
            ElseIf .Width > 800 Then
                _left = 80
                _top = 175
                _width = 220
                _height = 220
                _zoom = 1.5
                coverSpacing = 25
            Else
                _left = 80
                _top = 175
                _width = 175
                _height = 170
                _zoom = 1.5
                coverSpacing = 20
            End If
            ' Targets of 4 or more return before any layout. Negative targets match no Case and
            ' change nothing.
            If toCover >= (_MAXBOXS + 1) Then Exit Sub

            ' 0 is treated as 1, but only when box 1 holds an image.
            If .PictureBox1.Image Is Nothing And toCover = 0 Then Exit Sub 'Dont want to 'move to 0/1 if no image

            Select Case toCover

                Case 1, 0

                    ' The selected box sits 75 px higher and is scaled by _zoom; the Double values
                    ' are converted when assigned to integer properties. Example at width 1100:
                    ' box 1 is 448x416 at top 90, box 2 starts at 100+448+30=578, and box 3 at
                    ' 578+280+30=888.
                    .PictureBox1.Top = _top - 75
                    .PictureBox1.Left = _left
                    .PictureBox1.Height = _height * _zoom
                    .PictureBox1.Width = _width * _zoom

                    .PictureBox2.Top = _top
                    .PictureBox2.Left = _left + .PictureBox1.Width + coverSpacing
                    .PictureBox2.Height = _height
                    .PictureBox2.Width = _width

                    .PictureBox3.Top = _top
                    .PictureBox3.Left = _left + .PictureBox1.Width + coverSpacing + .PictureBox2.Width + coverSpacing
                    .PictureBox3.Height = _height
                    .PictureBox3.Width = _width

                    tSelectedBox = 1

                Case 2

                    ' An empty box 2 leaves the layout and selection untouched. PictureBox1.Left
                    ' is not set in this case and keeps its last value.
                    If .PictureBox2.Image Is Nothing Then Exit Sub

                    .PictureBox1.Top = _top
                    .PictureBox1.Height = _height
                    .PictureBox1.Width = _width

                    .PictureBox2.Top = _top - 75
                    .PictureBox2.Left = _left + .PictureBox1.Width + coverSpacing
                    .PictureBox2.Height = _height * _zoom
                    .PictureBox2.Width = _width * _zoom

                    .PictureBox3.Top = _top
                    .PictureBox3.Left = _left + .PictureBox1.Width + coverSpacing + .PictureBox2.Width + coverSpacing
                    .PictureBox3.Height = _height
                    .PictureBox3.Width = _width
                    tSelectedBox = 2
                Case 3
                    ' Same guard as box 2: nothing moves unless box 3 holds an image.
                    If .PictureBox3.Image Is Nothing Then Exit Sub

                    .PictureBox1.Top = _top
                    .PictureBox1.Height = _height
                    .PictureBox1.Width = _width

                    .PictureBox2.Top = _top
                    .PictureBox2.Left = _left + .PictureBox1.Width + coverSpacing
                    .PictureBox2.Height = _height
                    .PictureBox2.Width = _width

                    .PictureBox3.Top = _top - 75
                    .PictureBox3.Left = _left + .PictureBox1.Width + coverSpacing + .PictureBox2.Width + coverSpacing
                    .PictureBox3.Height = _height * _zoom
                    .PictureBox3.Width = _width * _zoom
                    tSelectedBox = 3
            End Select
        End With
    End Sub

    ''' <summary>
    ''' At box 3 nothing happens. A move to an empty box is refused inside MoveToCover.
    ''' </summary>
    Public Sub MoveCoverRight()
        ' MoveToCover sets tSelectedBox only when the box it moves to holds an image.
        If tSelectedBox < _MAXBOXS Then
            MoveToCover(CInt(tSelectedBox + 1))
        Else
        End If
    End Sub
    ''' <summary>
    ''' From box 2 this calls MoveToCover(1), which has no image check, so the move always happens.
    ''' At box 1 nothing happens.
    ''' </summary>
    Sub MoveCoverLeft()
        If tSelectedBox > 1 Then
            MoveToCover(CInt(tSelectedBox - 1))
        Else
        End If
    End Sub
End Class
