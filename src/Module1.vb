' Shared settings and helpers for an RSS feed reader that stores each channel's feed as a numbered
' XML file under FilePath. GetXML downloads a feed into that file, and GetChannelTitle later reads
' it back using the same SetZero-based name. SaveIni writes the settings, and WriteLog and GetLog
' record and read the time of the last update. GetMsg must fill MSG before CheckBeFree runs,
' because CheckBeFree builds its dialogs from MSG entries.
Imports System.IO
Imports System.Net
Imports System.Text

Module Module1
    Public FilePath As String
    Public dlkbn As Boolean
    Public chSu As Integer
    Public FreeKbn As Boolean
    Public AppPath As String
    Public EditChNo As Integer
    Public AllView As Boolean
    Public FreeKey As String = "egaode15"
    Public AppTitle As String = "CybeTor"
    ''' <summary>
    ''' Holds 100 message texts, indexes 0 to 99, that GetMsg loads from msg.txt.
    ''' </summary>
    Public MSG(99) As String

    Public StreamBuffer As Integer = 8192
    Public WinPath As String = "\Windows"

    Public Sub SaveIni()
        Dim FileName As String = AppPath + "\cybetor.ini"
        Dim FilePath2 As String = FilePath
        ' The saved PATH has no trailing backslash, while GetXML and GetChannelTitle join FilePath
        ' straight onto the file name.
        If FilePath2.Length > 1 Then
            If Right(FilePath2, 1) = "\" Then
                FilePath2 = FilePath2.Substring(0, FilePath2.Length - 1)
            End If
        End If
        Try
            Using sw As StreamWriter = New StreamWriter(FileName)
                sw.WriteLine("PATH " + FilePath2)
                sw.WriteLine("DKBN " + dlkbn.ToString)
                sw.WriteLine("SBUF " + StreamBuffer.ToString)
                ' The FKEY line is written only when FreeKbn is set, so the file has three or four
                ' lines.
                If FreeKbn Then sw.WriteLine("FKEY " + FreeKey)
                sw.Close()
            End Using
        Catch e As Exception
            MessageBox.Show(e.Message, AppTitle)
        End Try
    End Sub

    Public Function SetZero(ByVal channel As Integer) As String
        ' Adds a leading zero to the number; for example, 5 gives "05".
        Dim buf As String = "0" + Trim(Str(channel))
        ' Only numbers of three or more digits are cut to their last two digits; for example, 123
        ' becomes "0123" and then "23".
        If buf.Length > 3 Then
            buf = Right(buf, 2)
        End If
        Return buf
    End Function

    Public Sub GetXML(ByVal CHANNEL As Integer, ByVal FEED As String)
        Dim URL As String = FEED
        Dim fileName As String = FilePath & SetZero(CHANNEL) & ".xml"
        Try
            Dim req As HttpWebRequest = WebRequest.Create(URL)
            Try
                ' FileMode.Create overwrites any earlier copy of this channel's file. The inner
                ' Try reports failures of the response, stream or file, while the outer one
                ' reports failures from WebRequest.Create.
                Using res As HttpWebResponse = req.GetResponse(), st As Stream = res.GetResponseStream(), _
                 fs As System.IO.FileStream = _
                    New System.IO.FileStream(fileName, _
                        System.IO.FileMode.Create, _
                        System.IO.FileAccess.Write)
                Dim buffer(1023) As Byte
                Dim sizeRead As Integer
                ' Copies the response in 1 KB chunks until Read returns 0, which marks the end of
                ' the stream.
                Do
                    sizeRead = st.Read(buffer, 0, buffer.Length)
                    If sizeRead = 0 Then
                        Exit Do
                    End If
                    fs.Write(buffer, 0, sizeRead)
                Loop
                fs.Close()
                st.Close()
                End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message, AppTitle)
            End Try
        Catch e As Exception
            MessageBox.Show(e.Message, AppTitle)
        End Try
    End Sub

    Public Function GetChannelTitle(ByVal channel As Integer) As String
        Dim channelTitle As String = ""
        Dim fileName As String = FilePath & SetZero(channel) & ".xml"
        Dim result As String
        Dim inChannel As Boolean

        Try
            Using sr As StreamReader = New StreamReader(fileName, System.Text.Encoding.GetEncoding("UTF-8"))
            While sr.Peek() > -1
                result = sr.ReadLine()
                ' A title counts only between a "<channel>" line and the first "<item>" line, so
                ' item titles are skipped; the last matching title wins.
                If InStr(LCase(result), "<channel>") Then
                    inChannel = True
                End If
                If InStr(LCase(result), "<item>") Then
                    inChannel = False
                End If
                If inChannel = True Then
                    If InStr(LCase(result), "<title>") Then
                        ' InStr is 1-based, so the 0-based Substring at p+6 starts just after the
                        ' seven-character tag. For "<title>News</title>", p is 1, which leaves
                        ' "News</title>", and the next line cuts at "</title>" to give "News".
                        channelTitle = Trim(result.Substring(InStr(LCase(result), "<title>") + 6, result.Length - InStr(LCase(result), "<title>") - 6))
                        channelTitle = channelTitle.Substring(0, InStr(LCase(channelTitle), "</title>") - 1)
                    End If
                End If
            End While
            sr.Close()
            End Using
        Catch e As Exception
            channelTitle = "RSS Read Error"
        End Try
        ' A read failure gives "RSS Read Error", and a missing title gives "NoTitle"; either way,
        ' the result is prefixed with the zero-padded channel and a colon.
        If channelTitle = "" Then channelTitle = "NoTitle"

        channelTitle = SetZero(channel) & ":" & channelTitle
        Return channelTitle
    End Function
    Public Sub WriteLog()
        Dim logfilePath As String = AppPath + "\update.log"
        ' Overwrites the log, so it only ever holds the latest update time, which GetLog reads
        ' back as its first line.
        Using sw As New StreamWriter(logfilePath)
            sw.WriteLine(Now)
            sw.Close()
        End Using
    End Sub
    Public Function GetLog() As String
        Dim logfilePath As String = AppPath + "\update.log"
        Dim R As String

        Try
            Using sr As StreamReader = New StreamReader(logfilePath, Encoding.GetEncoding(932))
                R = sr.ReadLine
                sr.Close()
            End Using
        Catch ex As Exception
            ' Returns a placeholder in date-time shape when the log is missing or unreadable.
            R = "----/--/-- --:--:--"
        End Try
        Return R
    End Function

    ''' <summary>
    ''' Item records are space-separated; the first token is taken as the URL.
    ''' </summary>
    Public Function GetURL(ByVal itemRec As String) As String
        Dim w() As String
        w = Split(itemRec, " ")
        Return (w(0))
    End Function

    Public Function GetItemSortType(ByVal itemRec As String) As Boolean
        Dim w() As String
        GetItemSortType = True
        w = Split(itemRec, " ")
        ' Returns False only when the record has exactly two tokens and the second is "D" in
        ' either case; every other shape returns True.
        If (UBound(w) = 1) Then
            If (UCase(w(1)) = "D") Then GetItemSortType = False
        End If
    End Function

    Public Function CheckTCP() As Boolean
        Dim addrs As IPAddress
        Dim IpHostEntry As System.Net.IPHostEntry
        Try
            IpHostEntry = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName())
            addrs = IpHostEntry.AddressList(0)
            ' A host whose first address is loopback is treated as having no network.
            If Replace(addrs.ToString, " ", "") = "127.0.0.1" Then
                Return False
            End If
            Return True
        Catch e As Exception
            ' After the message, the function falls through without Return, so it yields the
            ' Boolean default, False.
            MessageBox.Show(e.Message, AppTitle)
        End Try
    End Function

    Public Sub GetMsg()
        Dim fileName As String = AppPath + "\msg.txt"
        Dim buf As String = ""
        Dim ary() As String
        Dim idx As Integer

        Try

            Using sr As New IO.StreamReader(fileName, Encoding.GetEncoding(932))
                Do
                    buf = sr.ReadLine
                    If Not buf Is Nothing Then
                        If buf.Length > 0 Then
                            ary = Split(buf, " ")
                            ' Only lines that split into exactly two space-separated parts are
                            ' used. The index comes from the first part, and the text is taken
                            ' from character 3 on; for example, "04 abc" sets MSG(4) to "abc".
                            If UBound(ary) = 1 Then
                                idx = CInt(ary(0))
                                MSG(idx) = Trim(buf.Substring(3, buf.Length - 3))
                            End If
                        End If
                    End If
                Loop While Not buf Is Nothing
            End Using
        Catch ex As Exception

        End Try
    End Sub

    Public Function CheckBeFree() As String

        Dim fileName As String

        If FreeKbn Then Return "free"
        Dim R As String = "more"
        Dim SDT As String
        Dim i As Integer
        fileName = WinPath + "\KFPCWM.DAT"
        i = -1
        ' The first run stores the current time in the marker file. Later runs compute the
        ' absolute day difference from that stored time; if the file exists but cannot be read or
        ' parsed, i stays -1.
        If File.Exists(fileName) Then
            Try
                Using sr As StreamReader = New StreamReader(fileName, Encoding.GetEncoding(932))
                    SDT = sr.ReadLine
                    sr.Close()
                    i = CInt(Math.Abs(DateDiff(DateInterval.Day, CDate(SDT), Now)))
                End Using
            Catch ex As Exception
            End Try

        Else
            Try
                Using swr As StreamWriter = New StreamWriter(fileName)
                    swr.WriteLine(Now())
                    swr.Close()
                End Using
            Catch ex As Exception
            End Try

        End If
        If i > -1 Then
            ' Ten days are allowed: a difference of 3 shows 7 remaining days, and 11 gives -1,
            ' which shows MSG(8) and returns "nomore".
            i = 10 - i
            If i < 0 Then
                MessageBox.Show(MSG(8), AppTitle)
                R = "nomore"
            Else
                MessageBox.Show(MSG(1) + vbCrLf + MSG(2) + vbCrLf + MSG(4) + i.ToString + MSG(5), AppTitle)
            End If
        Else
            ' A negative i here means the first run or an unreadable marker; this shows the start
            ' message and still returns "more".
            MessageBox.Show(MSG(1) + vbCrLf + MSG(2) + vbCrLf + MSG(3), AppTitle)
        End If
        Return R
    End Function

End Module
