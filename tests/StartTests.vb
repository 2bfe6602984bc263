''' <summary>
''' Checks what a start shows from cached data alone, with no host: the status from update.log, the
''' first-start trial notice, the cached channel and episode, the Japanese control texts, and the
''' About dialog.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartListsTheCachedChannelWithMsgTexts()
        Using app As New App()
            app.Put("list.txt", "http://127.0.0.1:1/ch1.xml A" & vbCrLf)
            File.Copy(Path.Combine(App.AppDir, "host", "ch1.xml"), Path.Combine(app.Data, "01.xml"))
            File.WriteAllText(Path.Combine(App.AppDir, "update.log"), "2026/12/01 10:00:00" & vbCrLf)
            app.Start()
            ' Waits for the trial notice without answering it, so the status line is read while
            ' the notice is still open.
            App.Box()
            Assert.Equal("最終更新：2026/12/01 10:00:00", app.Ui(Function() app.Main.lblComment.Text))
            Assert.Equal("CybeTorは試用版です。" & vbCrLf & "試用期間は10日間です。" & vbCrLf & "本日から試用期間が始まります。", app.Answer())

            Assert.Equal(New String() {"01:サンプル放送局"}, app.Items(app.Main.listFeedName))
            Assert.Equal(New String() {"01:第3回 最新のお便り"}, app.Items(app.Main.listItemName))
            Assert.Equal("更新|再生|メニュー|バージョン情報", app.Ui(Function() String.Join("|", app.Main.btnUpdate.Text, app.Main.btnPlay.Text, app.Main.MenuMain.Text, app.Main.MenuAbout.Text)))
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTitleAndVersion()
        Using app As New App()
            app.Start()
            app.Answer()
            app.Click(app.Main.MenuAbout)
            Dim about As frmAbout = App.WaitFor(Of frmAbout)()
            ' The expected version is the one frmAbout reads from its own assembly.
            Assert.Equal("CybeTor|Version " & GetType(frmAbout).Assembly.GetName().Version.ToString(), app.Ui(Function() about.lblTitle.Text & "|" & about.lblVersion.Text))
            app.Press(about, "閉じる")
        End Using
    End Sub
End Class
