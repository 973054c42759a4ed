''' <summary>
''' Downloads the picture that a web source found.
''' </summary>
Module wGet
    ''' <summary>
    ''' Saves sURL's bytes as sFilename, replacing an earlier file, in up to iTries attempts of
    ''' iTimeOutSecs seconds each. True only when the file was saved; an empty URL gives False at
    ''' once.
    ''' </summary>
    Function GetWebPage(ByVal sURL As String, ByVal iTries As Integer, ByVal iTimeOutSecs As Integer, ByVal sFilename As String) As Boolean
        If sURL = "" Then Return False
        For iTry As Integer = 1 To iTries
            Try
                Dim tRequest As Net.HttpWebRequest = Net.WebRequest.Create(sURL)
                tRequest.Timeout = iTimeOutSecs * 1000
                tRequest.ReadWriteTimeout = iTimeOutSecs * 1000
                Using tResponse As Net.WebResponse = tRequest.GetResponse()
                    Using tStream As IO.Stream = tResponse.GetResponseStream()
                        Dim tBuffer As New IO.MemoryStream
                        tStream.CopyTo(tBuffer)
                        IO.File.WriteAllBytes(sFilename, tBuffer.ToArray())
                    End Using
                End Using
                Return True
            Catch ex As Exception
                LogError("wGet.GetWebPage " & sURL, iTry, ex.Message)
            End Try
        Next
        Return False
    End Function
End Module
