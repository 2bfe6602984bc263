''' <summary>
''' Covers how episodes reach and leave the channel folders: updates that sync each folder with its
''' feed, single and bulk downloads, deletion, the latest-only listing and redirected downloads.
''' Folders 01, 02 and so on follow the order of the lines in list.txt. Each check reads the files
''' on disk, or the main window's lists and states, after the clicked handler has ended.
''' </summary>
Public Class EpisodeTests
    ''' <summary>
    ''' Each entry is name=content, sorted, so the checks on names and contents do not depend on the
    ''' directory listing's order.
    ''' </summary>
    Private Shared Function Files(app As App, channel As String) As String()
        Return Directory.GetFiles(Path.Combine(app.Data, channel)).Select(Function(f) Path.GetFileName(f) & "=" & File.ReadAllText(f)).OrderBy(Function(f) f).ToArray()
    End Function

    ' The status line and the states that selecting the episode at index gives.
    Private Shared Function Selected(app As App, index As Integer) As String
        ' Setting the index and reading the states happen in one call, so the states are the ones
        ' that selection change produced.
        Return app.Ui(Function()
                          app.Main.listItemName.SelectedIndex = index
                          Return String.Join("|", app.Main.lblComment.Text, app.Main.btnPlay.Enabled, app.Main.MenuItemDelete.Enabled, app.Main.MenuItemDownload.Enabled)
                      End Function)
    End Function

    <Fact>
    Public Sub UpdateSyncsEpisodesIntoChannelFolders()
        Using host As New Host(), app As New App()
            app.Subscribe(host, "ch1.xml A", "ch2.xml D")
            app.Start()
            app.Answer()
            app.Put("01/old.mp3", "old")
            app.Put("02/two.mp3", "kept")
            Dim shown As New List(Of String)
            ' The texts are recorded as they change, because the update time is gone from the
            ' label by the time the handler ends.
            app.Ui(Sub() AddHandler app.Main.lblComment.TextChanged, Sub() shown.Add(app.Main.lblComment.Text))
            Dim clicked As IAsyncResult = app.Click(app.Main.btnUpdate)
            app.Answer()
            app.Wait(clicked)
            ' Latest-only is the default, so only channel 01's newest episode, ep3, is fetched and
            ' old.mp3 is removed; channel 02's newest file, two.mp3, is already there and keeps
            ' its content, so it was not fetched again.
            Assert.Equal(New String() {"ep3.mp3=stand-in audio: ch1/ep3" & vbLf}, Files(app, "01"))
            Assert.Equal(New String() {"two.mp3=kept"}, Files(app, "02"))
            ' The status line shows the new update time, until the first episode is selected again.
            Assert.Contains("最終更新：" & File.ReadAllLines(Path.Combine(App.AppDir, "update.log"))(0), shown)

            ' Points the newest item at ep1.mp3, so the next update replaces ep3.mp3 with ep1.mp3.
            File.WriteAllText(Path.Combine(host.Dir, "ch1.xml"), File.ReadAllText(Path.Combine(host.Dir, "ch1.xml")).Replace("ch1/ep3.mp3", "ch1/ep1.mp3"))
            clicked = app.Click(app.Main.MenuUpdateDownload)
            app.Answer()
            app.Wait(clicked)
            Assert.Equal(New String() {"ep1.mp3=stand-in audio: ch1/ep1" & vbLf}, Files(app, "01"))

            ' An episode that is here is kept when its request fails.
            File.Delete(Path.Combine(host.Dir, "ch1", "ep1.mp3"))
            clicked = app.Click(app.Main.btnUpdate)
            app.Answer()
            Assert.Contains("404", app.Answer())
            app.Wait(clicked)
            Assert.Equal(New String() {"ep1.mp3=stand-in audio: ch1/ep1" & vbLf}, Files(app, "01"))
        End Using
    End Sub

    <Fact>
    Public Sub DownloadOneThenAllShowsThemDownloaded()
        Using host As New Host(), app As New App()
            app.Subscribe(host, "ch1.xml A")
            app.Start()
            app.Answer()
            ' Before the download, play and delete are off and download is on; after it, all three
            ' flip and the status loses the not-downloaded mark.
            Assert.Equal("ep3.mp3(未ダウンロード)|False|False|True", Selected(app, 0))
            Dim clicked As IAsyncResult = app.Click(app.Main.MenuItemDownload)
            app.Answer()
            Assert.Equal("完了しました。", app.Answer())
            app.Wait(clicked)
            Assert.Equal(New String() {"ep3.mp3=stand-in audio: ch1/ep3" & vbLf}, Files(app, "01"))
            Assert.Equal("ep3.mp3|True|True|False", Selected(app, 0))

            ' Not waited on: clicks are posted in order to the program's thread, so this switch to
            ' all episodes runs before the bulk download.
            app.Click(app.Main.MenuCkDl)
            host.Chunked = True
            clicked = app.Click(app.Main.MenuItemAllDownload)
            app.Answer()
            Assert.Equal("完了しました。", app.Answer())
            app.Wait(clicked)
            Assert.Equal(New String() {"ep1.mp3", "ep2a.mp3", "ep2b.mp3", "ep3.mp3"}, Directory.GetFiles(Path.Combine(app.Data, "01")).Select(AddressOf Path.GetFileName).OrderBy(Function(f) f).ToArray())
            ' Index 2 is the second part of episode 2 in the all-episode order.
            Assert.Equal("ep2b.mp3|True|True|False", Selected(app, 2))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteEpisodeFileShowsItNotDownloaded()
        Using host As New Host(), app As New App()
            app.Subscribe(host, "ch1.xml A")
            app.Put("01/ep3.mp3", "ep3")
            app.Start()
            app.Answer()
            Dim clicked As IAsyncResult = app.Click(app.Main.MenuItemDelete)
            Assert.Equal("""01:第3回 最新のお便り""を削除します。" & vbCrLf & "よろしいですか？", app.Answer("OK"))
            Assert.Equal("削除しました。", app.Answer())
            app.Wait(clicked)
            Assert.Empty(Files(app, "01"))
            Assert.Equal("ep3.mp3(未ダウンロード)|False|False|True", Selected(app, 0))
        End Using
    End Sub

    <Fact>
    Public Sub LatestOnlyListsOneEpisodeAChannelInItsOrder()
        Using host As New Host(), app As New App()
            app.Subscribe(host, "ch1.xml A", "ch2.xml D")
            app.Start()
            app.Answer()
            Assert.Equal(New String() {"01:第3回 最新のお便り", "02:Episode 2"}, app.Items(app.Main.listItemName))
            app.Wait(app.Click(app.Main.MenuCkDl))
            Assert.Equal(New String() {"01:第3回 最新のお便り", "01:第2回 前編と後編(1)", "01:第2回 前編と後編(2)", "01:第1回 はじめまして", "02:Episode 2", "02:Episode 1"}, app.Items(app.Main.listItemName))
            ' Channel 01 contributes four entries at indices 0 to 3, so selecting channel 02
            ' selects its first episode at index 4.
            Assert.Equal(4, app.Ui(Function()
                                       app.Main.listFeedName.SelectedIndex = 1
                                       Return app.Main.listItemName.SelectedIndex
                                   End Function))
        End Using
    End Sub

    <Fact>
    Public Sub RedirectedEpisodeIsSavedAndListedUnderItsFinalName()
        Using host As New Host(), app As New App()
            File.Copy(Path.Combine(host.Dir, "ch2", "two.mp3"), Path.Combine(host.Dir, "ch2", "final.mp3"))
            host.Redirects("/ch2/two.mp3") = "/ch2/final.mp3"
            app.Subscribe(host, "ch2.xml D")
            app.Start()
            app.Answer()
            Dim clicked As IAsyncResult = app.Click(app.Main.MenuItemDownload)
            app.Answer()
            Assert.Equal("完了しました。", app.Answer())
            app.Wait(clicked)
            ' The file is saved under the name at the end of the redirect, with the content of the
            ' copied two.mp3.
            Assert.Equal(New String() {"final.mp3=stand-in audio: ch2/two" & vbLf}, Files(app, "01"))
            ' The cached feed 01.xml is rewritten to the final URL, which the item list then
            ' shows.
            Dim feed As String = File.ReadAllText(Path.Combine(app.Data, "01.xml"))
            Assert.Contains(host.Url & "ch2/final.mp3", feed)
            Assert.DoesNotContain(host.Url & "ch2/two.mp3", feed)
            Assert.Equal(New String() {"01:" & host.Url & "ch2/final.mp3"}, app.Items(app.Main.listItem))
            Assert.Equal("final.mp3|True|True|False", Selected(app, 0))
        End Using
    End Sub
End Class
