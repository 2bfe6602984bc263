''' <summary>
''' Checks the program across restarts: the ini written on Quit and read on the next start, the
''' trial period counted from the date in the trial file, and the refusal to play a file that lies
''' outside its channel folder.
''' </summary>
Public Class ProgramTests
    <Fact>
    Public Sub QuitSavesTheIniThatTheNextStartReads()
        Using app As New App("PATH {data}" & vbCrLf & "SBUF 4096")
            app.Start()
            app.Answer()
            ' With no DKBN line, the latest-only menu starts checked; toggling it before Quit
            ' saves DKBN False.
            Assert.True(app.Ui(Function() app.Main.MenuCkDl.Checked))
            app.Click(app.Main.MenuCkDl)
            app.Click(app.Main.MenuQuit)
            Assert.True(app.Ended())
            Dim data As String = App.Device(app.Data)
            Assert.Equal(New String() {"PATH " & data, "DKBN False", "SBUF 4096"}, File.ReadAllLines(App.IniFile))

            StreamBuffer = 8192 ' as a new process has it, so that the start must read SBUF
            app.Start()
            app.Answer()
            Assert.False(app.Ui(Function() app.Main.MenuCkDl.Checked))
            ' FilePath comes back from PATH with a trailing backslash, and SBUF is read again.
            Assert.Equal(data & "\|4096", FilePath & "|" & StreamBuffer)
        End Using
    End Sub

    <Fact>
    Public Sub TrialCountsTenDaysThenRefusesPlay()
        Using host As New Host(), app As New App()
            app.Subscribe(host, "ch1.xml A")
            app.Put("01/ep3.mp3", "ep3")
            app.Start()
            app.Answer()
            ' The first start writes today's date as the trial file's first line.
            Assert.Equal(Today, CDate(File.ReadAllLines(app.Trial)(0)).Date)
            app.Click(app.Main.MenuQuit)
            app.Ended()
            app.Start()
            Assert.Equal("CybeTorは試用版です。" & vbCrLf & "試用期間は10日間です。" & vbCrLf & "試用期間の残りは10日です。", app.Answer())
            app.Click(app.Main.MenuQuit)
            app.Ended()

            ' A start 11 days back is past the 10-day period, so the start and each play attempt
            ' report its end.
            File.WriteAllText(app.Trial, Now.AddDays(-11).ToString() & vbCrLf)
            app.Start()
            Assert.Equal("試用期間が終了しました。", app.Answer())
            Dim clicked As IAsyncResult = app.Click(app.Main.btnPlay)
            Assert.Equal("試用期間が終了しました。", app.Answer())
            Assert.Equal("試用期間が終了したため再生できません。", app.Answer())
            app.Wait(clicked)
        End Using
    End Sub

    <Fact>
    Public Sub PlayRefusesAFileOutsideTheChannelFolder()
        Using app As New App()
            app.Put("list.txt", "http://127.0.0.1:1/feed.xml A" & vbCrLf)
            ' The enclosure's file name climbs out with ..\ toward list.txt in the data folder.
            app.Put("01.xml", "<channel>" & vbLf & "<item>" & vbLf & "<title>Out</title>" & vbLf & "<enclosure url=""http://127.0.0.1:1/a/..\list.txt"" length=""1""/>" & vbLf & "</item>" & vbLf)
            app.Start()
            app.Answer()
            ' Play is enabled, so the item counts as downloaded, yet playing ends in the failure
            ' status.
            Assert.True(app.Ui(Function() app.Main.btnPlay.Enabled))
            Dim clicked As IAsyncResult = app.Click(app.Main.btnPlay)
            app.Answer()
            app.Wait(clicked)
            Assert.Equal("再生できませんでした。", app.Ui(Function() app.Main.lblComment.Text))
        End Using
    End Sub
End Class
