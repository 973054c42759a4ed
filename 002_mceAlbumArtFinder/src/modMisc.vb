' Holds the program-wide state that the forms and search code share: the program folder, flags
' such as bBusy and bSkip, hit counters and the cover objects. A skip list of names is kept both
' in skiplist.txt in the program folder and in aSkipList. LoadSkipList fills aSkipList and
' CheckSkipList searches it. Init must run first, because it adds the trailing backslash that each
' skiplist.txt path depends on. Init returns only once _AV.OKToStart becomes True.
Imports System.IO
Imports baseClass

Module modMisc
    Private mo As New baseMiscFunctions
    Private so As New clsStringFunctions
    Public _AV As New classVars
    Public sProgramFolder As String = Application.StartupPath
    Public bTimeOut As Boolean
    Public tTimeStart As Date
    Public iCoverSelect As Integer = 1
    Public iAutomationLevel As Integer = 1
    Public bBusy As Boolean = False
    Public bSkip As Boolean = False
    Public bHaltNet As Boolean = False
    ''' <summary>
    ''' Slot 0 is always left empty, because entries start at index 1, which is where CheckSkipList
    ''' starts looking.
    ''' </summary>
    Public aSkipList() As String
    Public dHitsPerMin As Double = 1
    Public iHitsLast As Double = 0
    Public bDoWholeAlbum As Boolean = False
    Public bCover As New classCovers

    Function CheckSkipList(ByVal sToCheck As String) As Boolean
        For i As Integer = 1 To UBound(aSkipList)
            If sToCheck = aSkipList(i) Then
                Return True
            End If
        Next
        Return False
    End Function

    Sub LoadSkipList(ByVal sToCheck As String)
        Dim bTest As New baseFileFunctions
        ReDim aSkipList(0)
        If bTest.baseDoesFileExist(sProgramFolder & "skiplist.txt") = False Then Exit Sub
        FileOpen(2, sProgramFolder & "skiplist.txt", OpenMode.Input)
        Dim sLine As String
        Do Until EOF(2)
            sLine = LineInput(2)
            ReDim Preserve aSkipList(UBound(aSkipList) + 1)
            aSkipList(UBound(aSkipList)) = sLine
            System.Windows.Forms.Application.DoEvents()
        Loop
        FileClose(2)
    End Sub

    Function AddtoSkipList(ByVal addthing As String) As Boolean
        If CheckSkipList(addthing) = True Then
            Return False
        Else
            SaveToSkipList(addthing)
            Return True
        End If
    End Function

    Function SaveToSkipList(ByVal addthing As String) As Boolean
        If CheckSkipList(addthing) = False Then
            ' Only the file is appended here; aSkipList picks up the new entry only when
            ' LoadSkipList runs again.
            FileOpen(2, sProgramFolder & "skiplist.txt", OpenMode.Append)
            PrintLine(2, addthing)
            FileClose(2)
            Return True
        End If
        Return False
    End Function

    Sub mWait(ByVal TimeInSecs As Single)
        Dim TimeInMs As Integer
        ' Int truncates to whole milliseconds, so 1.5 gives 1500. The UI thread is blocked for the
        ' whole sleep, and messages are pumped once afterwards.
        TimeInMs = Int(TimeInSecs * 1000)
        Threading.Thread.Sleep(TimeInMs)
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Sub UpdateStatus(ByVal sMsg As String)
        frmMain.lblStatus.Text = sMsg
        Application.DoEvents()
    End Sub

    Function CalculateTimeDiff(ByVal strStart As String, ByVal strEnd As String) As TimeSpan
        Dim tsDiff As New TimeSpan
        Dim lDiff As Long
        'Find the difference in seconds
        lDiff = DateDiff(DateInterval.Second, CDate(strStart), CDate(strEnd))
        tsDiff = New TimeSpan(0, 0, lDiff)
        Return tsDiff
    End Function

    Function baseReturnLastFolder(ByVal sPath As String) As String
        ' Get last folder from path

        For i As Integer = Len(sPath) To 1 Step -1
            ' Scans backwards for the last backslash. "C:\Music\Album" gives "Album", a path
            ' ending in "\" gives an empty string, and a path with no backslash comes back whole.
            If Mid(sPath, i, 1) = "\" Then
                Return Mid(sPath, i + 1, Len(sPath) - i)
            End If
        Next
        Return sPath

    End Function

    Sub Init()

        ' Initialize Application Folder
        Dim bFM As New baseFileFunctions
        Dim b As New classCovers

        If Right(sProgramFolder, 1) <> "\" Then
            sProgramFolder &= "\"
        End If

        frmSettings.Show()

        b.MoveToCover(1)

        System.Windows.Forms.Application.DoEvents()

        frmMain.WB1.Hide()
        frmMain.WB1.ScriptErrorsSuppressed = True

        System.Windows.Forms.Application.DoEvents()

        ' Busy-waits while pumping messages so the settings form stays responsive; Init returns
        ' only once something sets _AV.OKToStart.
        Do
            System.Windows.Forms.Application.DoEvents()
        Loop Until _AV.OKToStart = True

    End Sub

End Module
