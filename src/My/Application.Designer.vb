Namespace My

    ' The Visual Basic application framework starts the program: frmMain's default instance is
    ' the main form, so frmAddCh's frmMain.listFeed reaches the window the user sees.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.CybeTor.frmMain
        End Sub

    End Class

End Namespace
