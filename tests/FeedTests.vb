''' <summary>
''' Covers the channel list: adding a channel through the check-then-add dialog, a feed that cannot
''' be fetched, editing and deleting a channel, listing a long cached feed, refetching every feed,
''' and the URL field's copy and paste. Each channel is a line of list.txt holding its URL and A or
''' D, with its cached feed in NN.xml numbered by that line. The dialog's Check fetches and caches
''' the feed; closing with Add or Update is what writes list.txt.
''' </summary>
Public Class FeedTests
    <Fact>
    Public Sub AddChannelChecksTheFeedAndListsIt()
        Using host As New Host(), app As New App()
            app.Start()
            app.Answer()
            Dim menu As IAsyncResult = app.Click(app.Main.MenuChAdd)
            Dim dialog As frmAddCh = App.WaitFor(Of frmAddCh)()
            Assert.Equal("CybeTor(チャネル追加)|追加", app.Ui(Function() dialog.Text & "|" & dialog.btnAddClose.Text))
            ' Not waited on: the check's handler stays open until its message box is answered.
            app.Click(dialog.btnCheck)
            Assert.Equal("URLを入力してください。", app.Answer())
            ' An empty URL is refused before any request reaches the host.
            Assert.Empty(host.Fetched)

            app.Ui(Sub()
                       dialog.txtFeedUrl.Text = host.Url & "ch2.xml"
                       dialog.rdoDescending.Checked = True
                   End Sub)
            app.Click(dialog.btnCheck)
            Assert.Equal("完了しました。", app.Answer())
            Assert.Equal("Sample Radio", app.Ui(Function() dialog.lblChTitle.Text))
            ' Check alone caches the feed as 01.xml, before Add writes anything to list.txt.
            Assert.True(File.Exists(Path.Combine(app.Data, "01.xml")))
            app.Click(dialog.btnAddClose)
            app.Wait(menu)
            ' The line is the URL followed by D, from the descending choice.
            Assert.Equal(New String() {host.Url & "ch2.xml D"}, File.ReadAllLines(Path.Combine(app.Data, "list.txt")))
            Assert.Equal(New String() {"01:Sample Radio"}, app.Items(app.Main.listFeedName))
            Assert.Equal(New String() {"01:Episode 2"}, app.Items(app.Main.listItemName))

            menu = app.Click(app.Main.MenuChAdd)
            dialog = App.WaitFor(Of frmAddCh)()
            app.Ui(Sub() dialog.txtFeedUrl.Text = host.Url & "ch1.xml")
            app.Click(dialog.btnCancel)
            app.Wait(menu)
            Assert.Equal(New String() {host.Url & "ch2.xml D"}, File.ReadAllLines(Path.Combine(app.Data, "list.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub FeedThatCannotBeFetchedEndsInRssReadError()
        Using host As New Host(), app As New App()
            app.Start()
            app.Answer()
            Dim menu As IAsyncResult = app.Click(app.Main.MenuChAdd)
            Dim dialog As frmAddCh = App.WaitFor(Of frmAddCh)()
            app.Ui(Sub() dialog.txtFeedUrl.Text = host.Url & "gone.xml")
            app.Click(dialog.btnCheck)
            ' The host's 404 is reported, yet the check still completes and the title falls back
            ' to RSS Read Error.
            Assert.Contains("404", app.Answer())
            Assert.Equal("完了しました。", app.Answer())
            Assert.Equal("RSS Read Error", app.Ui(Function() dialog.lblChTitle.Text))
            app.Click(dialog.btnCancel)
            app.Wait(menu)
        End Using
    End Sub

    <Fact>
    Public Sub EditChannelReplacesOnlyItsLine()
        Using host As New Host(), app As New App()
            app.Subscribe(host, "ch1.xml A", "ch2.xml A")
            app.Start()
            app.Answer()
            app.Ui(Sub() app.Main.listFeedName.SelectedIndex = 1)
            Dim menu As IAsyncResult = app.Click(app.Main.MenuChEdit)
            Dim dialog As frmAddCh = App.WaitFor(Of frmAddCh)()
            Assert.Equal("CybeTor(チャネル編集)|更新|" & host.Url & "ch2.xml|Sample Radio|True", app.Ui(Function() String.Join("|", dialog.Text, dialog.btnAddClose.Text, dialog.txtFeedUrl.Text, dialog.lblChTitle.Text, dialog.rdoAscending.Checked)))
            app.Ui(Sub() dialog.rdoDescending.Checked = True)
            app.Click(dialog.btnAddClose)
            app.Wait(menu)
            Assert.Equal(New String() {host.Url & "ch1.xml A", host.Url & "ch2.xml D"}, File.ReadAllLines(Path.Combine(app.Data, "list.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteChannelMovesHigherChannelsDown()
        Using host As New Host(), app As New App()
            app.Subscribe(host, "ch1.xml A", "ch2.xml A", "ch1.xml D")
            ' The fourth was added and never checked: it has no 04.xml.
            File.AppendAllText(Path.Combine(app.Data, "list.txt"), host.Url & "ch2.xml A" & vbLf)
            app.Start()
            app.Answer()
            app.Put("03/ep1.mp3", "third")
            ' Deleting channel 02 shifts 03 to 02 and 04 to 03, each with its NN.xml and folder.
            app.Ui(Sub() app.Main.listFeedName.SelectedIndex = 1)
            Dim menu As IAsyncResult = app.Click(app.Main.MenuChDelete)
            Assert.Equal("""02:Sample Radio""を削除します。" & vbCrLf & "よろしいですか？", app.Answer("OK"))
            app.Wait(menu)
            Assert.Equal(New String() {host.Url & "ch1.xml A", host.Url & "ch1.xml D", host.Url & "ch2.xml A"}, File.ReadAllLines(Path.Combine(app.Data, "list.txt")))
            ' 02.xml now holds the old 03.xml, itself a copy of ch1.xml, and the old 03 folder's
            ' file has moved to 02.
            Assert.Equal(File.ReadAllText(Path.Combine(host.Dir, "ch1.xml")), File.ReadAllText(Path.Combine(app.Data, "02.xml")))
            Assert.Equal("third", File.ReadAllText(Path.Combine(app.Data, "02", "ep1.mp3")))
            Assert.False(File.Exists(Path.Combine(app.Data, "03.xml")) OrElse Directory.Exists(Path.Combine(app.Data, "04")))
            ' The former fourth channel, which has no cached feed, is listed as 03:RSS Read Error.
            Assert.Equal(New String() {"01:サンプル放送局", "02:サンプル放送局", "03:RSS Read Error"}, app.Items(app.Main.listFeedName))
        End Using
    End Sub

    <Fact>
    Public Sub LongFeedListsEveryItemWhateverItsScheme()
        ' DKBN False makes every episode listed rather than one a channel.
        Using app As New App("PATH {data}" & vbLf & "DKBN False")
            ' No host is started, so the items can come only from the cached 01.xml.
            app.Put("list.txt", "http://127.0.0.1:1/long.xml D" & vbLf)
            Dim feed As String = "<rss><channel><title>Long</title>" & vbLf
            For i As Integer = 1 To 101
                ' Item 1 alone uses https, so the listing is checked with both schemes.
                feed &= "<item>" & vbLf & "<title>" & i & "</title>" & vbLf & "<enclosure url=""" & If(i = 1, "https", "http") & "://127.0.0.1:1/" & i & ".mp3"" length=""1""/>" & vbLf & "</item>" & vbLf
            Next
            app.Put("01.xml", feed & "</channel></rss>")
            app.Start()
            app.Answer()
            Dim items As String() = app.Items(app.Main.listItem)
            ' All 101 items are listed; D reverses the file order, so item 101 comes first and the
            ' https item 1 last.
            Assert.Equal(101, items.Length)
            Assert.Equal("01:http://127.0.0.1:1/101.mp3", items(0))
            Assert.Equal("01:https://127.0.0.1:1/1.mp3", items(100))
        End Using
    End Sub

    <Fact>
    Public Sub ListUpdateFetchesEveryFeedAgain()
        Using host As New Host(), app As New App()
            app.Subscribe(host, "ch1.xml A", "ch2.xml D")
            ' Added on the host after Subscribe, so the cached 01.xml lacks it until the list is
            ' refetched.
            AddEpisode(host, "ep4")
            app.Start()
            app.Answer()
            Dim menu As IAsyncResult = app.Click(app.Main.MenuListUpdate)
            app.Answer()
            app.Wait(menu)
            Assert.Equal(New String() {"01:サンプル放送局", "02:Sample Radio"}, app.Items(app.Main.listFeedName))
            ' The new episode sits before the first item in the file, which is the one an A
            ' channel lists first.
            Assert.Equal(New String() {"01:第4回 ep4", "02:Episode 2"}, app.Items(app.Main.listItemName))
            Assert.Equal("リストを更新しました。", app.Ui(Function() app.Main.lblComment.Text))
        End Using
    End Sub

    <Fact>
    Public Sub UrlFieldCopiesAndPastes()
        Using app As New App()
            app.Start()
            app.Answer()
            Dim menu As IAsyncResult = app.Click(app.Main.MenuChAdd)
            Dim dialog As frmAddCh = App.WaitFor(Of frmAddCh)()
            ' An empty clipboard leaves the field as it is.
            app.Ui(Sub()
                       ' Emptying the clipboard first makes the first paste change nothing.
                       Clipboard.Clear()
                       dialog.txtFeedUrl.Text = "http://127.0.0.1:8000/ch1.xml"
                   End Sub)
            app.Wait(app.Click(dialog.menuPaste))
            Assert.Equal("http://127.0.0.1:8000/ch1.xml", app.Ui(Function() dialog.txtFeedUrl.Text))
            ' Copying, clearing and pasting brings the same URL back through the clipboard.
            app.Wait(app.Click(dialog.menuCopy))
            app.Ui(Sub() dialog.txtFeedUrl.Text = "")
            app.Wait(app.Click(dialog.menuPaste))
            Assert.Equal("http://127.0.0.1:8000/ch1.xml", app.Ui(Function() dialog.txtFeedUrl.Text))
            app.Click(dialog.btnCancel)
            app.Wait(menu)
        End Using
    End Sub

    ' Puts a new first episode into the host's ch1.xml.
    Private Shared Sub AddEpisode(host As Host, name As String)
        Dim feed As String = Path.Combine(host.Dir, "ch1.xml")
        File.WriteAllText(Path.Combine(host.Dir, "ch1", name & ".mp3"), name)
        ' Replace with start 1 and count 1 changes only the first <item>, so the new episode comes
        ' before all the others in the file.
        File.WriteAllText(feed, Replace(File.ReadAllText(feed), "<item>", "<item>" & vbLf & "<title>第4回 " & name & "</title>" & vbLf & "<enclosure url=""" & host.Url & "ch1/" & name & ".mp3"" length=""3""/>" & vbLf & "</item>" & vbLf & "<item>", 1, 1))
    End Sub
End Class
