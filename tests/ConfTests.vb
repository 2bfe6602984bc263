''' <summary>
''' Drives the configuration dialog: moving among folders under the data folder, making a folder,
''' setting the stream buffer and registration key, and changing the save folder, which may copy
''' list.txt and rewrites the ini's PATH line. The menu click that opens the dialog is not waited on
''' at once, since the dialog is modal. Waiting on that click later marks the point where the dialog
''' and its boxes have closed and the ini has been written.
''' </summary>
Public Class ConfTests
    ''' <summary>
    ''' Sorting the folder names makes the result independent of the listing's order; an empty list
    ''' gives just the path and a trailing bar, as in data\a\deep|.
    ''' </summary>
    Private Shared Function Shown(app As App, conf As frmConf) As String
        Return app.Ui(Function() conf.lblFilePath.Text & "|" & String.Join(",", conf.listFolderName.Items.Cast(Of String)().OrderBy(Function(n) n)))
    End Function

    Private Shared Sub Down(app As App, conf As frmConf, name As String)
        ' Selection and click run in one call on the program's thread, so the down handler sees
        ' the name already selected.
        app.Ui(Sub()
                   conf.listFolderName.SelectedItem = name
                   conf.btnDown.PerformClick()
               End Sub)
    End Sub

    <Fact>
    Public Sub ConfBrowsesFoldersAndAsksBufferAndKey()
        Using app As New App()
            Directory.CreateDirectory(Path.Combine(app.Data, "a", "deep"))
            app.Start()
            app.Answer()
            Dim menu As IAsyncResult = app.Click(app.Main.MenuConfig)
            Dim conf As frmConf = App.WaitFor(Of frmConf)()
            Dim data As String = App.Device(app.Data)
            ' Only a is listed, not a\deep, so the list holds just the current folder's direct
            ' subfolders.
            Assert.Equal(data & "|a", Shown(app, conf))
            Down(app, conf, "a")
            Down(app, conf, "deep")
            Assert.Equal(data & "\a\deep|", Shown(app, conf))
            app.Wait(app.Click(conf.btnUp))
            Assert.Equal(data & "\a|deep", Shown(app, conf))
            app.Click(conf.btnNew)
            Assert.Equal("新しいフォルダの名前を入力してください。", app.Input("new"))
            Assert.True(Directory.Exists(Path.Combine(app.Data, "a", "new")))
            Assert.Equal(data & "\a|deep,new", Shown(app, conf))
            app.Click(conf.btnNew)
            app.Input("", "Cancel")
            Assert.Equal(data & "\a|deep,new", Shown(app, conf))
            ' Back at the data folder, closing later finds the save folder unchanged and shows no
            ' box, so the final Wait needs no Answer.
            app.Wait(app.Click(conf.btnUp))

            app.Click(conf.btnSBUF)
            app.Input("abc")
            ' A non-numeric entry ends with the buffer at 1024, and 3000 below gives 2048, so the
            ' typed number is not stored as it stands.
            Assert.Equal(1024, StreamBuffer)
            app.Click(conf.btnSBUF)
            app.Input("3000")
            Assert.Equal(2048, StreamBuffer)
            app.Click(conf.btnFree)
            app.Input("wrong")
            Assert.Equal("登録キーが違います。", app.Answer())
            Assert.False(FreeKbn)
            Assert.True(app.Ui(Function() conf.btnFree.Enabled))

            app.Post(AddressOf conf.Close)
            app.Wait(menu)
            ' DKBN True is written though the starting ini held only PATH, and SBUF holds the 2048
            ' set above.
            Assert.Equal(New String() {"PATH " & data, "DKBN True", "SBUF 2048"}, File.ReadAllLines(App.IniFile))
        End Using
    End Sub

    <Fact>
    Public Sub ClosingOnAnotherFolderTakesTheListThere()
        Using host As New Host(), app As New App()
            app.Subscribe(host, "ch1.xml A")
            Dim other As String = Path.Combine(app.Data, "other")
            Directory.CreateDirectory(other)
            app.Start()
            app.Answer()

            ' No list there: it is copied, the folder saved and the lists reloaded from it.
            Dim menu As IAsyncResult = Configure(app, "other")
            ' other has no list.txt, so no overwrite question comes first; the copy notice and
            ' then the folder notice follow.
            Assert.Equal("list.txtをコピーしました。", app.Answer())
            Assert.Equal("保存フォルダを変更しました。", app.Answer())
            app.Wait(menu)
            Assert.Equal(File.ReadAllText(Path.Combine(app.Data, "list.txt")), File.ReadAllText(Path.Combine(other, "list.txt")))
            Assert.Equal("PATH " & App.Device(other), File.ReadAllLines(App.IniFile)(0))
            Assert.Equal(New String() {"01:RSS Read Error"}, app.Items(app.Main.listFeedName))

            ' A list there already: Cancel saves nothing, No keeps it, Yes overwrites it.
            Const Ask As String = "変更先のフォルダにlist.txtがあります。上書きしますか？"
            app.Put("list.txt", "kept" & vbCrLf)
            Dim ini As String = File.ReadAllText(App.IniFile)
            menu = Configure(app, "..")
            Assert.Equal(Ask, app.Answer("Cancel"))
            app.Wait(menu)
            Assert.Equal(ini, File.ReadAllText(App.IniFile))

            menu = Configure(app, "..")
            Assert.Equal(Ask, app.Answer("No"))
            Assert.Equal("保存フォルダを変更しました。", app.Answer())
            app.Wait(menu)
            Assert.Equal("kept" & vbCrLf, File.ReadAllText(Path.Combine(app.Data, "list.txt")))
            Assert.Equal("PATH " & App.Device(app.Data), File.ReadAllLines(App.IniFile)(0))

            ' other still holds the list copied earlier, so the question comes again; Yes copies
            ' the data folder's kept list over it.
            menu = Configure(app, "other")
            Assert.Equal(Ask, app.Answer("Yes"))
            Assert.Equal("list.txtをコピーしました。", app.Answer())
            Assert.Equal("保存フォルダを変更しました。", app.Answer())
            app.Wait(menu)
            Assert.Equal("kept" & vbCrLf, File.ReadAllText(Path.Combine(other, "list.txt")))
        End Using
    End Sub

    ' Opens Config, goes down into a folder (or up for ".."), and closes the dialog.
    Private Shared Function Configure(app As App, folder As String) As IAsyncResult
        Dim menu As IAsyncResult = app.Click(app.Main.MenuConfig)
        Dim conf As frmConf = App.WaitFor(Of frmConf)()
        If folder = ".." Then app.Ui(Sub() conf.btnUp.PerformClick()) Else Down(app, conf, folder)
        ' Posted, since closing raises the boxes the caller answers next; an Invoke would block
        ' until those boxes were answered.
        app.Post(AddressOf conf.Close)
        Return menu
    End Function
End Class
