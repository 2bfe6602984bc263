' Lets the user browse folders to pick where list.txt is kept, make a subfolder, set a stream
' buffer size and enter a key that sets FreeKbn. SetFolder fills the path label and two parallel
' lists, names shown in listFolderName and full paths in listFolder; Up and Down move by calling
' it again. On close, the label's folder becomes FilePath, list.txt may be copied there from the
' old folder, the buffer is rounded to a multiple of 1024 and SaveIni stores the settings.
Imports System.IO

Public Class frmConf

    Private Sub frmConf_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Dim ConfirmMsg As String
        Dim Tmp As String
        ConfirmMsg = MSG(27)
        Tmp = lblFilePath.Text
        ' A trailing "\" lets the comparison with FilePath and the joins with "list.txt" work, so
        ' "C:\data" becomes "C:\data\".
        If Strings.Right(Tmp, 1) <> "\" Then
            Tmp = Tmp + "\"
        End If
        '以前のフォルダの list.txt を指定されたフォルダ内にコピーする
        If Tmp <> FilePath Then
            ' With no list.txt in the old folder there is nothing to copy, but the new folder is
            ' still taken.
            If File.Exists(FilePath & "list.txt") = True Then
                If File.Exists(Tmp & "list.txt") Then
                    ' Yes overwrites the target's list.txt, No keeps it and still switches
                    ' folders.
                    Select Case MessageBox.Show(ConfirmMsg, AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                        Case DialogResult.Yes
                            Try
                                ' The target is deleted first because File.Copy without an
                                ' overwrite flag fails when the file already exists.
                                File.Delete(Tmp & "list.txt")
                                File.Copy(FilePath & "list.txt", Tmp & "list.txt")
                                MessageBox.Show(MSG(28), AppTitle)
                            Catch ex As Exception
                                MessageBox.Show(ex.Message, AppTitle)
                            End Try
                            Exit Select
                        Case DialogResult.No
                            Exit Select
                        Case DialogResult.Cancel
                            ' Cancel leaves before FilePath, StreamBuffer and SaveIni are touched,
                            ' so the old folder stays in force.
                            Exit Sub
                    End Select
                Else
                    Try
                        File.Copy(FilePath & "list.txt", Tmp & "list.txt")
                        MessageBox.Show(MSG(28), AppTitle)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, AppTitle)
                    End Try
                End If
            End If
        End If
        FilePath = Tmp
        If StreamBuffer <= 0 Then
            StreamBuffer = 1024
        Else
            ' Rounds down to a multiple of 1024, so 2500 gives Int(2.44) * 1024 = 2048.
            StreamBuffer = Int(StreamBuffer / 1024) * 1024
        End If
        SaveIni()

    End Sub

    Private Sub frmConf_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = AppTitle & "(" & MSG(63) & ")"
        lblSaveData.Text = MSG(36)
        btnSBUF.Text = MSG(40)
        btnUp.Text = MSG(64)
        btnDown.Text = MSG(65)
        btnNew.Text = MSG(66)
        btnFree.Text = MSG(67)
        ' Once the key has been accepted, the button stays disabled.
        If FreeKbn = True Then
            btnFree.Enabled = False
        End If
        ' Opens the browser on the current FilePath, and a blank label after that brings up a
        ' warning.
        SetFolder(FilePath)
        If Trim(lblFilePath.Text) = "" Then
            MessageBox.Show(MSG(37))
        End If
    End Sub

    Private Sub listFolderName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles listFolderName.KeyPress

    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Dim idx As Integer
        Dim Tmp As String
        idx = listFolderName.SelectedIndex
        ' A negative index means no folder is selected.
        If idx < 0 Then
            Exit Sub
        End If
        ' listFolder is hidden and holds the full path at the same index as the name shown in
        ' listFolderName.
        Tmp = CType(listFolder.Items.Item(idx), String)
        SetFolder(Tmp)
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        Dim idx As Integer
        Dim Tmp As String
        Dim PathID() As String
        Tmp = ""
        PathID = Split(lblFilePath.Text, "\")
        If UBound(PathID) > 1 Then
            For idx = 1 To UBound(PathID) - 1
                Tmp = Tmp & "\" & PathID(idx)
            Next
        Else
            ' Two or fewer parts, such as "\home", lead to the root.
            Tmp = "\"
        End If
        SetFolder(Tmp)
    End Sub
    Private Sub SetFolder(ByVal FolderPath As String)
        ' The label drops a trailing separator, except for the root "\" itself, whose length is 1.
        If FolderPath.Length > 1 And Strings.Right(FolderPath, 1) = "\" Then
            lblFilePath.Text = FolderPath.Substring(0, FolderPath.Length - 1)
        Else
            lblFilePath.Text = FolderPath
        End If
        ' An empty path is listed as the root.
        If FolderPath = "" Then
            FolderPath = "\"
        End If
        Dim Tmp() As String
        Dim idx As Integer
        Try
            Tmp = Directory.GetDirectories(FolderPath)
            listFolderName.Items.Clear()
            listFolder.Items.Clear()
            For idx = 0 To UBound(Tmp)
                ' Mono joins each entry to the folder with "/", after the folder's own trailing "\"
                ' if it has one; the "\" form alone keeps the names and Up right.
                Tmp(idx) = Replace(Replace(Tmp(idx), "\/", "\"), "/", "\")
                Dim s As String() = Split(Tmp(idx), "\")
                ' The shown name is the last segment of the full path, at the same index as the
                ' full path in listFolder.
                listFolderName.Items.Add(s(UBound(s)))
                listFolder.Items.Add(Tmp(idx))
            Next
        Catch ex As Exception
            ' When the folder can't be read, the error is shown and the root is listed instead.
            MessageBox.Show(ex.Message, AppTitle)
            FolderPath = "\"
            Try
                Tmp = Directory.GetDirectories(FolderPath)
                listFolderName.Items.Clear()
                listFolder.Items.Clear()
                For idx = 0 To UBound(Tmp)
                    Tmp(idx) = Replace(Replace(Tmp(idx), "\/", "\"), "/", "\")
                    Dim s As String() = Split(Tmp(idx), "\")
                    listFolderName.Items.Add(s(UBound(s)))
                    listFolder.Items.Add(Tmp(idx))
                Next
            Catch ex2 As Exception
                MessageBox.Show(ex2.Message, AppTitle)
            End Try
        End Try
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim Tmp As String
        ' InputBox returns an empty string when cancelled.
        Tmp = InputBox(MSG(29))
        ' Cancel gives an empty name, and nothing is made.
        If Tmp = "" Then Exit Sub
        Try
            ' The root "\" already ends with the separator.
            System.IO.Directory.CreateDirectory(lblFilePath.Text.TrimEnd("\"c) & "\" & Tmp)
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppTitle)
            Exit Sub
        End Try
        ' Adding to both lists at once keeps their indexes matched for btnDown.
        listFolderName.Items.Add(Tmp)
        listFolder.Items.Add(lblFilePath.Text.TrimEnd("\"c) & "\" & Tmp)
    End Sub

    Private Sub btnFree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFree.Click
        Dim Key As String
        Key = InputBox(MSG(38), AppTitle)
        ' The key is compared without regard to case.
        If UCase(Key) = UCase(FreeKey) Then
            FreeKbn = True
            btnFree.Enabled = False
            ' The unlocked state is saved right away.
            SaveIni()
            MessageBox.Show(MSG(30), AppTitle)
        Else
            MessageBox.Show(MSG(33), AppTitle)
        End If
    End Sub

    Private Sub btnSBUF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSBUF.Click
        Dim SBuf As String
        Dim Tmp As Integer
        SBuf = InputBox(MSG(39), AppTitle, StreamBuffer)
        Try
            ' Non-numeric text throws on this implicit conversion and gives 0, which becomes 1024.
            Tmp = SBuf
        Catch ex As Exception
            Tmp = 0
        End Try
        ' Values up to 1024 become 1024, and larger ones are rounded down, so 5000 gives Int(4.88)
        ' * 1024 = 4096.
        If Tmp <= 1024 Then
            StreamBuffer = 1024
        Else
            StreamBuffer = Int(Tmp / 1024) * 1024
        End If
    End Sub

    Private Sub lblFilePath_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblFilePath.ParentChanged

    End Sub
End Class
