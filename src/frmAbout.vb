''' <summary>
''' Shows AppTitle and the running assembly's version, both filled in on load, and closes on its one
''' button.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = AppTitle & "(" & MSG(70) & ")"
        lblTitle.Text = AppTitle
        lblVersion.Text = "Version " & Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
