' Main window of a feed downloader. It keeps a list of channels, reads each channel's cached feed
' XML into two list boxes, downloads the enclosure files into per-channel folders and opens them
' through Process.Start. A channel's number is its list position plus one, and that number names
' both its .xml file and its folder under FilePath, so deleting a channel renumbers every channel
' above it. listItemName holds display names and listItem holds "channel:URL" entries at the same
' indexes, and the handlers look up listItem at the index selected in listItemName. Settings come
' from an ini file beside the executable and must be read before any list or folder is built. A
' full update refreshes the lists, then downloads every item in sync mode, where kept files are
' marked .tmp and FixItems deletes the rest of each channel folder.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Class frmMain

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' Win32 wininet call that reports whether the system sees an internet connection, returning
    ''' connection flags through lpdwFlags; dwReserved must be 0.
    ''' </summary>
    Declare Function InternetGetConnectedState Lib "wininet.dll" (ByRef lpdwFlags As Integer, ByVal dwReserved As Integer) As Boolean

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' AppPath is the folder of the running assembly's first module, which GetIni uses to
        ' locate cybetor.ini.
        AppPath = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().GetModules()(0).FullyQualifiedName)
        ' GetIni must run first because FilePath, which every list and folder path below starts
        ' with, is set there.
        Call GetIni()
        Call GetMsg()
        AllView = True

        ' Control captions come from the MSG table by index, so GetMsg must have filled it before
        ' these lines.
        btnUpdate.Text = MSG(51)
        btnPlay.Text = MSG(52)
        MenuCkDl.Text = MSG(53)
        MenuMain.Text = MSG(54)
        MenuQuit.Text = MSG(55)

        MenuItemDelete.Text = MSG(56)
        MenuItemDownload.Text = MSG(57)
        MenuItemAllDownload.Text = MSG(58)
        MenuCh.Text = MSG(68)
        MenuChDelete.Text = MSG(59)
        MenuChEdit.Text = MSG(69)
        MenuChAdd.Text = MSG(60)
        MenuUpdateDownload.Text = MSG(61)
        MenuListUpdate.Text = MSG(62)
        MenuConfig.Text = MSG(63)
        MenuAbout.Text = MSG(70)

        ' The progress bar occupies the place of the buttons and is shown only between
        ' ProgressBarViewSwitch(True) and ProgressBarViewSwitch(False).
        ProgressBar1.Left = 2
        ProgressBar1.Visible = False

        lblComment.Text = MSG(31) & GetLog()

        ' Channel and item commands stay disabled until a selection handler enables them for a
        ' valid index.
        MenuChEdit.Enabled = False
        MenuChDelete.Enabled = False
        MenuItemDelete.Enabled = False
        MenuItemDownload.Enabled = False

        If FilePath = "" Then
            lblComment.Text = MSG(41)
        Else
            ' Unless the path is the lone "\" set by GetIni, a backslash is appended so that
            ' channel files and folders can be joined as FilePath & name.
            If FilePath <> "\" Then FilePath = FilePath & "\"
            GetChannelList()
            GetItemList()
        End If

        ' Its return value is not used here; PlayItem is where a "nomore" result blocks playback.
        CheckBeFree()
        Call CheckItemList()
    End Sub

    ''' <summary>
    ''' Selecting the first item fires listItemName_SelectedIndexChanged, which sets the play,
    ''' download and delete commands for that item.
    ''' </summary>
    Private Sub CheckItemList()
        If listItemName.Items.Count > 0 Then
            listItemName.SelectedIndex = 0
            listItemName.Focus()
        End If
    End Sub

    Private Sub UpdateLists()
        Dim loop1 As Integer
        Dim achannelxml As String

        If listFeed.Items.Count = 0 Then Exit Sub

        ' With N feeds the bar runs from 0 to N-1 and loop1 is its value, so the last feed fills
        ' it; a single feed gives a maximum of 0.
        ProgressBar1.Maximum = listFeed.Items.Count - 1
        ProgressBar1.Value = 0

        lblComment.Text = MSG(10)
        Application.DoEvents()

        listFeedName.Items.Clear()
        listItemName.Items.Clear()
        listItem.Items.Clear()

        ' The channel number is list position plus one, the same number GetItems, FixItems and the
        ' channel delete use for the .xml file and folder names.
        For loop1 = 0 To listFeed.Items.Count - 1
            'XMLロード
            achannelxml = GetURL(listFeed.Items.Item(loop1))
            ' GetXML gets the fetched text and the channel number before the title and items are
            ' read for that same number, so these three calls keep this order.
            Call GetXML(loop1 + 1, achannelxml)

            'TITLE取得・表示
            listFeedName.Items.Add(GetChannelTitle(loop1 + 1))

            'ITEM取得・表示
            Call GetItems(loop1 + 1, GetItemSortType(listFeed.Items.Item(loop1)))

            ProgressBar1.Value = loop1
            Application.DoEvents()
        Next
        lblComment.Text = MSG(11)
        ' The lists were rebuilt with no selection, so the item commands stay off until the user
        ' picks an item.
        MenuItemDelete.Enabled = False
        MenuItemDownload.Enabled = False

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' With tmpKbn True, DownloadItem leaves each current item's file under a .tmp name, renaming
    ''' an existing file or writing a new one that way. FixItems then deletes every file without
    ''' .tmp and strips the suffix from the rest, so only files for items still in the feeds remain.
    ''' All downloads must finish before any FixItems call, otherwise current files not yet marked
    ''' would be deleted.
    ''' </summary>
    Private Sub SyncItems()
        Dim loop1 As Integer

        lblComment.Text = MSG(14)
        Application.DoEvents()

        'ダウンロード
        For loop1 = 0 To listItem.Items.Count - 1
            Call DownloadItem(listItem.Items.Item(loop1), True)
            Application.DoEvents()
        Next

        'ファイル整理
        For loop1 = 0 To listFeed.Items.Count - 1
            Call FixItems(loop1 + 1)
        Next

        lblComment.Text = MSG(12)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The lists are refreshed before the sync so that listItem holds the current URLs. The log is
    ''' written afterwards, and the label then shows MSG(31) followed by GetLog's text.
    ''' </summary>
    Private Sub AutoUpdate()
        ProgressBarViewSwitch(True)     'ボタンをプログレスバー表示に切り替え

        Call UpdateLists()              'フィードリストとアイテムリスト更新

        Call SyncItems()                'ダウンロード・スウィープ（等）

        ProgressBarViewSwitch(False)    'プログレスバー表示をボタン表示に切り替え

        Call WriteLog()

        lblComment.Text = MSG(31) & GetLog()

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Shares AutoUpdate with MenuUpdateDownload_Click; CheckItemList afterwards reselects the
    ''' first item so that the commands match it.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        If CheckTCP() = False Then
            MessageBox.Show(MSG(15), AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        CheckBeFree()
        AutoUpdate()
        CheckItemList()
    End Sub

    ''' <summary>
    ''' Reads one channel's cached XML line by line and appends its enclosures to listItemName and
    ''' listItem. Tags are matched within a single line, so a title or enclosure split across lines
    ''' is not seen. AscSort chooses the display order, and with MenuCkDl checked the result is cut
    ''' to a single item.
    ''' </summary>
    Private Sub GetItems(ByVal CHANNEL As Integer, ByVal AscSort As Boolean)
        Dim loop1, loop2, loop3 As Integer
        Dim ItemCount As Integer
        Dim IsMulti As Boolean
        Dim FileName As String
        ' ST is indexed as (item number from 1, 0 = title / 1 = enclosure URL, enclosure slot
        ' 0..100); item 0 is never filled because ItemCount is incremented before any data is
        ' stored.
        Dim ST(100, 2, 100) As String

        'XML読み込み・解析
        FileName = FilePath & SetZero(CHANNEL) & ".xml"
        ' A missing or unreadable file is swallowed by the catch and leaves ItemCount at 0, so
        ' nothing is added.
        Try
            Using sr As New StreamReader(FileName, System.Text.Encoding.GetEncoding("UTF-8"))
            Dim strsrc As String
            Dim StrBuf() As String
            Dim StrBuf2 As String

            Do While sr.Peek() > -1
                strsrc = sr.ReadLine()

                'ITEM取得
                If InStr(LCase(strsrc), "<item>") Then
                    ItemCount = ItemCount + 1
                    ' loop1 counts enclosure slots within the current item and restarts at 0 for
                    ' each <item>.
                    loop1 = 0
                    ' A feed with more items than ST holds gets a larger copy; only the first
                    ' bound grows, so every element keeps its place.
                    If ItemCount > ST.GetUpperBound(0) Then
                        Dim Grown(ItemCount * 2, 2, 100) As String
                        Array.Copy(ST, Grown, ST.Length)
                        ST = Grown
                    End If
                    ' With MenuCkDl checked and ascending order, reading stops at the second
                    ' <item>. ItemCount is already 2 at that point, but item 2 holds no enclosure,
                    ' so only item 1 is listed.
                    If MenuCkDl.Checked = True And ItemCount > 1 And AscSort = True Then Exit Do
                End If

                ' Lines before the first <item>, such as the channel's own title, are ignored.
                If ItemCount > 0 Then
                    'TITLE取得
                    If InStr(LCase(strsrc), "<title>") Then
                        ' InStr gives the 1-based start p of "<title>", and the text from index
                        ' p+6 onward is everything after the 7-character tag. For
                        ' "<title>Ep1</title>", p is 1, Substring(7, 11) gives "Ep1</title>", and
                        ' the cut at "</title>" below leaves "Ep1".
                        StrBuf2 = Trim(strsrc.Substring(InStr(LCase(strsrc), "<title>") + 6, strsrc.Length - InStr(LCase(strsrc), "<title>") - 6))
                        StrBuf2 = StrBuf2.Substring(0, InStr(LCase(StrBuf2), "</title>") - 1)
                        ' The title goes to slot loop1, so it reaches slot 0, the slot the listing
                        ' reads, only when it comes before the item's first enclosure.
                        ST(ItemCount, 0, loop1) = StrBuf2
                    End If

                    'ENCLOSURE取得
                    If InStr(LCase(strsrc), "<enclosure") Then
                        ' The tag line is split on single spaces and every token that contains
                        ' "http" becomes one enclosure URL, so a single line can fill several
                        ' slots.
                        StrBuf = Split(strsrc, Space(1))
                        For loop3 = 0 To StrBuf.GetUpperBound(0)
                            If InStr(LCase(StrBuf(loop3)), "http") Then
                                StrBuf2 = Replace(StrBuf(loop3), Chr(34), "")
                                ' Quotes are removed and only the text from "http" on (http: or
                                ' https:, in any case) is kept, so an attribute prefix such as url= is
                                ' dropped.
                                StrBuf2 = StrBuf2.Substring(InStr(LCase(StrBuf2), "http") - 1, StrBuf2.Length - InStr(LCase(StrBuf2), "http") + 1)
                                ST(ItemCount, 1, loop1) = StrBuf2
                                loop1 = loop1 + 1
                            End If
                        Next
                    End If
                End If
            Loop
            sr.Close()
            End Using
        Catch ex As System.Exception
        End Try

        'ITEM名の表示
        If ItemCount < 1 Then Exit Sub

        ' ItemCount is reused as the loop step. Ascending runs 1 to ItemCount, which is file
        ' order. Descending with MenuCkDl unchecked runs ItemCount down to 1, which is reverse
        ' order. Descending with MenuCkDl checked shows only the last item.
        If AscSort = True Then
            loop2 = 1
            loop1 = ItemCount
            ItemCount = 1
        Else
            If AscSort = False And MenuCkDl.Checked = False Then
                loop2 = ItemCount
                loop1 = 1
                ItemCount = -1
            Else
                loop2 = ItemCount
                loop1 = ItemCount
                ItemCount = 1
            End If
        End If

        ' For three items in descending order with MenuCkDl unchecked, the loop runs 3, 2, 1 with
        ' Step -1. Ascending with MenuCkDl checked runs 1 to 2, as described above.
        For loop3 = loop2 To loop1 Step ItemCount
            ' An item with a second enclosure counts as multi, and each of its names gets a
            ' 1-based suffix such as "(1)" and "(2)" so that the entries can be told apart.
            If ST(loop3, 1, 1) <> "" Then
                IsMulti = True
            Else
                IsMulti = False
            End If

            ' The outer For bounds were evaluated when that loop started, so reusing loop2 here
            ' does not change them. Slots are read until the first empty one.
            For loop2 = 0 To 99
                If ST(loop3, 1, loop2) = "" Then Exit For

                If IsMulti = True Then
                    listItemName.Items.Add(SetZero(CHANNEL) & ":" & ST(loop3, 0, 0) & "(" & Trim(loop2 + 1) & ")")
                Else
                    listItemName.Items.Add(SetZero(CHANNEL) & ":" & ST(loop3, 0, 0))
                End If
                ' listItem gets the same channel prefix and the URL at the same index as the name,
                ' which every other handler depends on.
                listItem.Items.Add(SetZero(CHANNEL) & ":" & ST(loop3, 1, loop2))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Fetches one "channel:URL" entry into that channel's folder, naming the file after the last
    ''' segment of the URL the server finally answered from. With tmpKbn True (sync mode, used by
    ''' SyncItems), the result ends up with a .tmp suffix for FixItems. With False (used by the menu
    ''' downloads), the file keeps its plain name and existing files are left alone. If a redirect
    ''' changed the file name, the channel XML and listItem are rewritten to the final URL so that
    ''' later lookups find the file.
    ''' </summary>
    Private Sub DownloadItem(ByVal DlItem As String, ByVal tmpKbn As Boolean)
        Dim loop1 As Integer
        Dim loop4 As Integer
        Dim DlFile As String
        Dim DlTmp As String
        Dim DlURL As String

        ProgressBar1.Value = 0

        DlURL = DlItem.Substring(InStr(DlItem, ":"), DlItem.Length - InStr(DlItem, ":"))

        Try
            'HTTPリクエスト
            Dim req As HttpWebRequest = HttpWebRequest.Create(Replace(DlURL, "amp;", ""))
            Using res As HttpWebResponse = req.GetResponse()
            '実際に使われているURL(リダイレクト後)を取り出す
            DlTmp = res.ResponseUri.ToString()
            Dim UrlReq() As String = Split(DlTmp, "/")
            'レスポンスされたデータをファイルに書き込む
            Dim resStream As Stream = res.GetResponseStream()

            Dim ChTmp() As String = Split(DlItem, ":")
            Dim ChTmp2() As String = Split(DlURL, "/")

            ' The name comes from the final URI, so a redirect to a different file name saves the
            ' file under the new name.
            DlFile = FilePath & ChTmp(0) & "\" & UrlReq(UrlReq.GetUpperBound(0))
            ' A name that resolves outside the channel folder, for example one containing "..", is
            ' not written; the response is closed and the method returns.
            If Not IsInFolder(FilePath & ChTmp(0), DlFile) Then
                resStream.Close()
                res.Close()
                Exit Sub
            End If
            ' An existing file is not fetched again. In sync mode it is only renamed to .tmp,
            ' replacing any older .tmp, so that FixItems keeps it.
            If File.Exists(DlFile) Then
                If tmpKbn = True Then
                    If File.Exists(DlFile & ".tmp") = True Then File.Delete(DlFile & ".tmp")
                    File.Move(DlFile, DlFile & ".tmp")
                End If
                resStream.Close()
            Else
                lblComment.Text = MSG(32) & UrlReq(UrlReq.GetUpperBound(0))
                ProgressBar1.Value = 0
                ' A response without a length (-1, as a chunked one) gives the bar a maximum of 0.
                ProgressBar1.Maximum = CType(Math.Max(res.ContentLength, 0), Integer)
                Application.DoEvents()

                ' In sync mode the new file is written under the .tmp name, so FixItems keeps it
                ' and then restores the plain name.
                If tmpKbn = True Then DlFile = DlFile & ".tmp"

                Using fstream As New FileStream(DlFile, IO.FileMode.Create, IO.FileAccess.Write)
                ' VB sizes arrays by upper bound, so the buffer holds StreamBuffer + 1 bytes.
                Dim bytes(StreamBuffer) As Byte
                Dim bytesread As Integer = 0
                Do
                    bytesread = resStream.Read(bytes, 0, bytes.Length)
                    If bytesread = 0 Then Exit Do

                    ' The clamp keeps Value within Maximum when the length is unknown or the body
                    ' runs longer than reported.
                    ProgressBar1.Value = Math.Min(ProgressBar1.Value + bytesread, ProgressBar1.Maximum)
                    fstream.Write(bytes, 0, bytesread)
                Loop
                fstream.Close()
                End Using
                resStream.Close()
            End If

            ' A different last segment means a redirect changed the file name, so the old URL is
            ' replaced in the channel .xml and the next GetItems lists the final URL.
            If UrlReq(UrlReq.GetUpperBound(0)) <> ChTmp2(ChTmp2.GetUpperBound(0)) Then
                Dim OldXMLFile As String
                Dim NewXMLFile As String

                OldXMLFile = FilePath & ChTmp(0) & ".xml"
                NewXMLFile = FilePath & ChTmp(0) & ".xml.new"

                ' The XML is copied line by line into a .new file with every occurrence of DlURL
                ' replaced. The old file is then deleted and the new one renamed into its place;
                ' any failure is reported in a message box.
                Try
                    Using sr As New StreamReader(OldXMLFile, System.Text.Encoding.GetEncoding("UTF-8")), _
                     sw As New StreamWriter(NewXMLFile)
                        Dim strSrc As String
                        Do
                            strSrc = sr.ReadLine()
                            strSrc = Replace(strSrc, DlURL, DlTmp)
                            sw.WriteLine(strSrc)
                        Loop While Not strSrc Is Nothing
                        sr.Close()
                        sw.Close()
                    End Using
                    File.Delete(OldXMLFile)
                    File.Move(NewXMLFile, OldXMLFile)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, AppTitle)
                End Try

                ' The rebuild keeps every index unchanged, so listItemName still lines up.
                Dim tmpStr(listItem.Items.Count) As String
                ' loop1 ends at the last index, which bounds the re-add loop below.
                For loop4 = 0 To listItem.Items.Count - 1
                    If listItem.Items.Item(loop4) = DlItem Then
                        tmpStr(loop4) = ChTmp(0) & ":" & DlTmp
                    Else
                        tmpStr(loop4) = listItem.Items.Item(loop4)
                    End If
                    loop1 = loop4
                Next
                listItem.Items.Clear()
                For loop4 = 0 To loop1
                    listItem.Items.Add(tmpStr(loop4))
                Next
            End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppTitle)
            ' In sync mode a file that is already here is kept, as above, when its request fails.
            Dim ChFolder As String = FilePath & Split(DlItem, ":")(0)
            ' On failure no final URI is known, so the name is taken from the requested URL, after
            ' its last "/".
            DlFile = ChFolder & "\" & DlURL.Substring(InStrRev(DlURL, "/"))
            If tmpKbn = True And File.Exists(DlFile) And IsInFolder(ChFolder, DlFile) Then
                If File.Exists(DlFile & ".tmp") = True Then File.Delete(DlFile & ".tmp")
                File.Move(DlFile, DlFile & ".tmp")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Both paths are made absolute, which resolves "." and "..", and the base gets exactly one
    ''' trailing separator. The target must be longer than the base and start with it, compared
    ''' without regard to case. For base "D:\p\C" and target "D:\p\C\..\x.mp3", the target becomes
    ''' "D:\p\x.mp3" and the result is False. An exception from GetFullPath also yields False.
    ''' </summary>
    Private Function IsInFolder(ByVal BaseFolder As String, ByVal TargetFile As String) As Boolean
        Try
            Dim baseFull As String = Path.GetFullPath(BaseFolder).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            Dim targetFull As String = Path.GetFullPath(TargetFile)
            Return targetFull.Length > baseFull.Length AndAlso targetFull.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Completes the sync for one channel folder. Every file whose name does not end in "tmp" is
    ''' deleted, and each .tmp file is renamed to its name minus the last four characters, so
    ''' "a.mp3.tmp" becomes "a.mp3". A file already at that name is deleted first, because File.Move
    ''' throws when the target exists.
    ''' </summary>
    Private Sub FixItems(ByVal channel As Integer)
        Dim loop1 As Integer

        Dim dlFiles() As String = Directory.GetFiles(FilePath & SetZero(channel))
        For loop1 = 0 To dlFiles.GetUpperBound(0)
            If dlFiles(loop1).Substring(dlFiles(loop1).Length - 3, 3) <> "tmp" Then
                File.Delete(dlFiles(loop1))
            Else
                If File.Exists(dlFiles(loop1).Substring(0, dlFiles(loop1).Length - 4)) Then
                    File.Delete(dlFiles(loop1).Substring(0, dlFiles(loop1).Length - 4))
                End If
                File.Move(dlFiles(loop1), dlFiles(loop1).Substring(0, dlFiles(loop1).Length - 4))
            End If
        Next
    End Sub

    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay.Click
        Call PlayItem()
    End Sub

    Private Sub MenuQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuQuit.Click
        Call SaveIni()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' The menu check and dlkbn are flipped together, then the item lists are rebuilt so that
    ''' GetItems applies the new one-item limit.
    ''' </summary>
    Private Sub MenuCkDl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCkDl.Click
        MenuCkDl.Checked = Not MenuCkDl.Checked
        dlkbn = Not dlkbn

        If AllView = False Then
            Dim tmpInteger As Integer

            ' In single-channel view only the selected channel is reloaded, and channel 0 is
            ' selected first when none is; with no channels nothing changes.
            tmpInteger = listFeedName.SelectedIndex
            If tmpInteger < 0 Then
                If listFeedName.Items.Count <= 0 Then Exit Sub
                listFeedName.SelectedIndex = 0
                tmpInteger = 0
            End If

            listItemName.Items.Clear()
            listItem.Items.Clear()

            Call GetItems(tmpInteger + 1, GetItemSortType(listFeed.Items.Item(tmpInteger)))
        Else
            ' GetItemList re-adds every channel name, so the names are cleared first to avoid
            ' duplicates.
            listFeedName.Items.Clear()
            Call GetItemList()
        End If
    End Sub

    Private Sub listFeedName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listFeedName.SelectedIndexChanged
        Dim loop1 As Integer
        Dim tmpInteger As Integer

        tmpInteger = listFeedName.SelectedIndex

        If tmpInteger < 0 Then
            MenuChDelete.Enabled = False
            MenuChEdit.Enabled = False
            Exit Sub
        End If

        MenuChDelete.Enabled = True
        MenuChEdit.Enabled = True

        ' In single-channel view the item lists show only the selected channel.
        If AllView = False Then
            listItem.Items.Clear()
            listItemName.Items.Clear()

            Call GetItems(tmpInteger + 1, GetItemSortType(listFeed.Items.Item(tmpInteger)))

            If listItemName.Items.Count > 0 Then
                listItemName.SelectedIndex = 0
            End If
        Else
            Dim strTmp As String
            Dim StrTmp2() As String

            ' The part of the channel title before its first ":" is compared with the start of
            ' each item name, and the first match is selected and focused.
            StrTmp2 = Split(listFeedName.Items.Item(tmpInteger), ":")
            For loop1 = 0 To (listItemName.Items.Count - 1)
                strTmp = listItemName.Items.Item(loop1)
                If strTmp.Substring(0, StrTmp2(0).Length) = StrTmp2(0) Then
                    listItemName.SelectedIndex = loop1
                    listItemName.Focus()
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' listItem is read at the index selected in listItemName. The file checked is FilePath, the
    ''' channel prefix before the first ":", a backslash and the URL's last segment, which is where
    ''' DownloadItem saves it.
    ''' </summary>
    Private Sub listItemName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listItemName.SelectedIndexChanged
        Dim getFile As String
        Dim tmpInteger As Integer
        Dim tmpSt As String
        Dim tmpChar() As String
        Dim ChTmp() As String

        tmpInteger = listItemName.SelectedIndex

        If tmpInteger < 0 Then
            MenuItemDownload.Enabled = False
            MenuItemDelete.Enabled = False
            btnPlay.Enabled = False
            Exit Sub
        End If
        MenuItemDelete.Enabled = True

        tmpInteger = listItemName.SelectedIndex
        tmpSt = listItem.Items.Item(tmpInteger)
        tmpChar = Split(tmpSt, ":")
        ChTmp = Split(tmpSt, "/")

        getFile = FilePath & tmpChar(0) & "\" & ChTmp(UBound(ChTmp))

        ' An existing file enables play and delete; otherwise only download is offered and the
        ' label adds MSG(19).
        If File.Exists(getFile) = True Then
            lblComment.Text = ChTmp(UBound(ChTmp))
            MenuItemDownload.Enabled = False
            MenuItemDelete.Enabled = True
            btnPlay.Enabled = True
        Else
            lblComment.Text = ChTmp(UBound(ChTmp)) & MSG(19)
            MenuItemDownload.Enabled = True
            MenuItemDelete.Enabled = False
            btnPlay.Enabled = False
        End If
    End Sub

    Private Sub MenuItemDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemDelete.Click
        Dim tmpInteger As Integer
        Dim tmpMsg As String
        Dim tmpMsgyn As DialogResult
        Dim tmpStr As String
        Dim tmpChar() As String
        Dim ChTmp() As String
        Dim getFile As String

        tmpInteger = listItemName.SelectedIndex
        tmpStr = listItemName.Items.Item(tmpInteger)
        tmpMsg = """" & tmpStr & """" & MSG(20) & vbCrLf & MSG(21)
        tmpMsgyn = MessageBox.Show(tmpMsg, AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        If tmpMsgyn = DialogResult.OK Then
            tmpStr = listItem.Items.Item(tmpInteger)
            tmpChar = Split(tmpStr, ":")
            ChTmp = Split(tmpStr, "/")

            getFile = FilePath & tmpChar(0) & "\" & ChTmp(UBound(ChTmp))
            Try
                ' The delete goes ahead only for a path inside the channel folder; otherwise, or
                ' on an I/O error, MSG(22) is shown.
                If IsInFolder(FilePath & tmpChar(0), getFile) Then
                    File.Delete(getFile)
                Else
                    MessageBox.Show(MSG(22), AppTitle)
                End If
            Catch ex As Exception
                MessageBox.Show(MSG(22), AppTitle)
            End Try
            ' Clearing and then restoring the selection fires listItemName_SelectedIndexChanged
            ' again, so the commands reflect that the file is now gone.
            listItemName.SelectedIndex = -1
            MessageBox.Show(MSG(23), AppTitle)
            listItemName.SelectedIndex = tmpInteger
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected channel's folder and .xml, drops it from both lists and list.txt, and
    ''' then renumbers the higher channels so that file and folder numbers again equal list position
    ''' plus one.
    ''' </summary>
    Private Sub MenuChDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuChDelete.Click
        Dim tmpMsg As String
        Dim tmpMsgyn As DialogResult
        Dim SrcPath As String
        Dim ToPath As String
        Dim chNo As Integer

        Dim sel As Integer = listFeedName.SelectedIndex
        Dim No As Integer = sel + 1

        Dim tmpStr As String = listFeedName.Items.Item(sel)
        tmpMsg = """" & tmpStr & """" & MSG(20) & vbCrLf & MSG(21)
        tmpMsgyn = MessageBox.Show(tmpMsg, AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        If tmpMsgyn = DialogResult.OK Then
            lblComment.Text = MSG(24)
            Application.DoEvents()

            Try
                ' Errors while removing the folder, such as the folder being absent, are ignored.
                Directory.Delete(FilePath & SetZero(No), True)
            Catch ex1 As Exception
            End Try
            SrcPath = FilePath & SetZero(No) & ".xml"
            File.Delete(SrcPath)

            listFeed.Items.RemoveAt(sel)
            listFeedName.Items.RemoveAt(sel)

            ' list.txt is rewritten before the renumbering, so it already matches the shortened
            ' list.
            Call WriteFeedList()
            ' Channels above No move down by one. With three channels and No = 2, Count is 2 after
            ' the removal and the loop runs only for chNo = 3, moving channel 3's .xml and folder
            ' to 2. Deleting the last channel skips the loop.
            If No <= listFeed.Items.Count Then
                For chNo = No + 1 To listFeed.Items.Count + 1
                    SrcPath = FilePath & SetZero(chNo) & ".xml"
                    ToPath = FilePath & SetZero(chNo - 1) & ".xml"
                    ' A channel added without a check has no .xml to move.
                    If File.Exists(SrcPath) Then File.Move(SrcPath, ToPath)

                    Try
                        Directory.Move(FilePath & SetZero(chNo), FilePath & SetZero(chNo - 1))
                    Catch ex1 As Exception
                    End Try
                Next
            End If
            ' Reloading from list.txt and the renumbered files rebuilds both lists and the item
            ' view.
            Call GetChannelList()
            Call GetItemList()

            lblComment.Text = MSG(17)
        End If
    End Sub

    ''' <summary>
    ''' Each line of list.txt becomes one listFeed entry, in order, and chSu counts them. A missing
    ''' file leaves both lists empty and chSu at 0. listFeedName is cleared here and refilled by
    ''' GetItemList.
    ''' </summary>
    Public Sub GetChannelList()
        listFeed.Items.Clear()
        listFeedName.Items.Clear()

        Dim listPath As String = FilePath & "list.txt"
        Dim aLine As String
        chSu = 0
        Try
            Using sr As New StreamReader(listPath)
                Do
                    aLine = sr.ReadLine
                    If Not aLine Is Nothing Then
                        listFeed.Items.Add(aLine)
                        chSu = chSu + 1
                    End If
                Loop While Not aLine Is Nothing
                sr.Close()
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Channel names and folders are made for positions 1 to N, and CreateDirectory leaves existing
    ''' folders as they are. In single-channel view, selecting index 0 fires
    ''' listFeedName_SelectedIndexChanged, which loads that channel's items; in the all view every
    ''' channel is loaded here in list order.
    ''' </summary>
    Private Sub GetItemList()
        Dim loop1 As Integer

        listItem.Items.Clear()
        listItemName.Items.Clear()

        For loop1 = 0 To listFeed.Items.Count - 1
            listFeedName.Items.Add(GetChannelTitle(loop1 + 1))
            Directory.CreateDirectory(FilePath & SetZero(loop1 + 1))
        Next

        If AllView = False Then
            If listFeedName.Items.Count > 0 Then listFeedName.SelectedIndex = 0
        Else
            For loop1 = 0 To listFeed.Items.Count - 1
                Call GetItems(loop1 + 1, GetItemSortType(listFeed.Items.Item(loop1)))
            Next
            btnPlay.Enabled = False
            MenuItemDelete.Enabled = False
        End If

        ' Download-all is enabled only when at least one item is listed.
        If listItemName.Items.Count > 0 Then
            MenuItemAllDownload.Enabled = True
        Else
            MenuItemAllDownload.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Overwrites list.txt with listFeed, one entry per line in list order, which is the order that
    ''' channel numbers follow.
    ''' </summary>
    Private Sub WriteFeedList()
        Dim loop1 As Integer

        Dim listPath As String = FilePath & "list.txt"
        Using sw As New StreamWriter(listPath)
            For loop1 = 0 To listFeed.Items.Count - 1
                sw.WriteLine(listFeed.Items.Item(loop1))
            Next
            sw.Close()
        End Using
    End Sub

    ''' <summary>
    ''' The path is compared before and after the dialog, so the lists are reloaded only when
    ''' frmConf changed FilePath.
    ''' </summary>
    Private Sub MenuConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuConfig.Click
        Dim form2 As New frmConf()
        Dim tmpStr As String = FilePath
        form2.ShowDialog()

        If tmpStr <> FilePath Then
            GetChannelList()
            GetItemList()
            MessageBox.Show(MSG(18), AppTitle)
        End If
    End Sub

    ''' <summary>
    ''' The menu is enabled only while a selected item has no file, so SelItem is expected to be a
    ''' valid index here.
    ''' </summary>
    Private Sub MenuItemDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemDownload.Click
        Dim SelItem As Integer
        If CheckTCP() = False Then
            MessageBox.Show(MSG(15), AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        CheckBeFree()
        SelItem = listItemName.SelectedIndex

        ProgressBarViewSwitch(True)   'ボタンをプログレスバー表示に切り替え

        Application.DoEvents()

        ' tmpKbn False writes the plain file name and leaves no .tmp files behind.
        Call DownloadItem(listItem.Items.Item(SelItem), False)

        ProgressBarViewSwitch(False)    'プログレスバー表示をボタン表示に切り替え

        ' Resetting the selection re-runs the selection handler, so play and delete become
        ' available for the downloaded file.
        listItemName.SelectedIndex = -1
        MessageBox.Show(MSG(16), AppTitle)
        listItemName.SelectedIndex = SelItem
    End Sub

    ''' <summary>
    ''' Downloads every listed item in non-sync mode; files already present are skipped by
    ''' DownloadItem and nothing is deleted.
    ''' </summary>
    Private Sub MenuItemAllDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemAllDownload.Click
        Dim loop1 As Integer

        If CheckTCP() = False Then
            MessageBox.Show(MSG(15), AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        CheckBeFree()
        If listItemName.Items.Count < 1 Then Exit Sub

        ProgressBarViewSwitch(True)   'ボタンをプログレスバー表示に切り替え

        For loop1 = 0 To listItemName.Items.Count - 1
            Application.DoEvents()
            Call DownloadItem(listItem.Items.Item(loop1), False)
        Next

        ProgressBarViewSwitch(False)    'プログレスバー表示をボタン表示に切り替え

        listItemName.SelectedIndex = -1
        MessageBox.Show(MSG(16), AppTitle)

        Call CheckItemList()
    End Sub

    ''' <summary>
    ''' The bar and the two buttons share the same space on the form, so one side is shown while the
    ''' other is hidden.
    ''' </summary>
    Private Sub ProgressBarViewSwitch(ByVal Switch As Boolean)
        If Switch = True Then
            btnUpdate.Visible = False
            btnPlay.Visible = False
            ProgressBar1.Visible = True
        Else
            btnUpdate.Visible = True
            btnPlay.Visible = True
            ProgressBar1.Visible = False
        End If
    End Sub

    Private Sub MenuUpdateDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuUpdateDownload.Click
        If CheckTCP() = False Then
            MessageBox.Show(MSG(15), AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        CheckBeFree()
        AutoUpdate()
        CheckItemList()
    End Sub

    ''' <summary>
    ''' Refreshes the lists only; no download or FixItems runs, so the channel folders are left
    ''' unchanged.
    ''' </summary>
    Private Sub MenuListUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuListUpdate.Click
        If CheckTCP() = False Then
            MessageBox.Show(MSG(15), AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        CheckBeFree()

        ProgressBarViewSwitch(True)     'ボタンをプログレスバー表示に切り替え

        Call UpdateLists()              'フィードリストとアイテムリスト更新

        ProgressBarViewSwitch(False)    'プログレスバー表示をボタン表示に切り替え
    End Sub

    Private Sub MenuMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMain.Click
    End Sub

    ''' <summary>
    ''' EditChNo is set before frmAddCh opens: -1 here, and the selected channel index in
    ''' MenuChEdit_Click. Afterwards listFeed is written to list.txt and everything is reloaded from
    ''' it.
    ''' </summary>
    Private Sub MenuChAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuChAdd.Click
        EditChNo = -1

        Dim frm As New frmAddCh()
        frm.ShowDialog()

        Call WriteFeedList()
        Call GetChannelList()
        Call GetItemList()
        lblComment.Text = MSG(17)
    End Sub

    Private Sub MenuChEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuChEdit.Click
        EditChNo = listFeedName.SelectedIndex

        Dim frm As New frmAddCh()
        frm.ShowDialog()

        Call WriteFeedList()
        Call GetChannelList()
        Call GetItemList()
        lblComment.Text = MSG(17)
    End Sub

    Private Sub PlayItem()
        If CheckBeFree() = "nomore" Then
            MessageBox.Show(MSG(9), AppTitle)
            Exit Sub
        End If

        Dim SelItem As Integer
        SelItem = listItemName.SelectedIndex

        If SelItem < 0 Then Exit Sub

        Dim tmpSt As String
        Dim getFile As String
        Dim tmpChar() As String
        Dim ChTmp() As String

        tmpSt = listItem.Items.Item(SelItem)
        ChTmp = Split(tmpSt, "/")
        ' The channel prefix is the text before the first colon and the file name is the URL's
        ' last segment, matching where DownloadItem saved the file.
        getFile = FilePath & tmpSt.Substring(0, InStr(tmpSt, ":") - 1) & "\" & ChTmp(UBound(ChTmp))

        If Not IsInFolder(FilePath & tmpSt.Substring(0, InStr(tmpSt, ":") - 1), getFile) Then
            lblComment.Text = MSG(13)
            Exit Sub
        End If

        tmpChar = Split(tmpSt, ".")

        Try
            Process.Start(getFile, tmpChar(tmpChar.GetUpperBound(0)))
        Catch ex As Exception
            lblComment.Text = MSG(13)
        End Try
    End Sub

    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Up Then
        End If
        If e.KeyCode = Keys.Down Then
        End If
        If e.KeyCode = Keys.Left Then
        End If
        If e.KeyCode = Keys.Right Then
        End If
        ' Enter plays the selected item, just as the play button does.
        If e.KeyCode = Keys.Enter Then
            Call PlayItem()
        End If
    End Sub

    ''' <summary>
    ''' Reads cybetor.ini, one "KEY value" line each, with keys compared without regard to case.
    ''' PATH and SBUF take everything after the first five characters, so "PATH D:\pod" gives
    ''' "D:\pod". DKBN sets the menu check and dlkbn, and FKEY sets FreeKbn only when its value
    ''' equals FreeKey, ignoring case. The defaults are reset first, so any absent key keeps them.
    ''' </summary>
    Private Sub GetIni()
        Dim tmpStr As String
        Dim IniPath As String
        Dim IniArray() As String

        IniPath = AppPath & "\" & "cybetor.ini"
        tmpStr = ""
        FilePath = ""
        FreeKbn = False
        dlkbn = MenuCkDl.Checked

        ' A missing file is created empty so that the reader below can open it.
        If File.Exists(IniPath) = False Then
            Using sw As New StreamWriter(IniPath)
                sw.Close()
            End Using
        End If

        ' An exception on any line, such as a missing value after DKBN or a non-number after SBUF,
        ' stops the reading and keeps what was set up to that point.
        Try
            Using sr As New StreamReader(IniPath, System.Text.Encoding.GetEncoding("UTF-8"))
                Do
                    tmpStr = sr.ReadLine
                    IniArray = Split(tmpStr, " ")
                    Select Case UCase(IniArray(0))
                        Case "PATH"
                            FilePath = tmpStr.Substring(5, tmpStr.Length - 5)
                        Case "DKBN"
                            If UCase(IniArray(1)) = "TRUE" Then
                                MenuCkDl.Checked = True
                                dlkbn = True
                            Else
                                MenuCkDl.Checked = False
                                dlkbn = False
                            End If
                        Case "FKEY"
                            If UCase(IniArray(1)) = UCase(FreeKey) Then
                                FreeKbn = True
                            End If
                        Case "SBUF"
                            StreamBuffer = CType(tmpStr.Substring(5, tmpStr.Length - 5), Integer)
                    End Select
                Loop While Not tmpStr Is Nothing
            End Using
        Catch ex As Exception
        End Try
        ' An empty path becomes "\", which frmMain_Load then leaves without adding another
        ' backslash.
        If FilePath = "" Then FilePath = "\"
    End Sub

    Private Sub lblComment_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblComment.ParentChanged
    End Sub

    Private Sub MenuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAbout.Click
        Dim form2 As New frmAbout()
        form2.ShowDialog()
    End Sub
End Class
