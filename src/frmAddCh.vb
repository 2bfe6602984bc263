' Adds a new feed entry to frmMain.listFeed or edits an existing one, chosen by the shared
' EditChNo, where -1 means adding. Load fills the fields from the selected entry, the check button
' fetches the feed to show its title, and the add button writes the URL back with a sort marker
' appended.
Option Explicit On 
Imports System
Imports System.Windows.Forms

Public Class frmAddCh

    Private Sub frmAddCh_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If EditChNo > -1 Then
            Me.Text = AppTitle & MSG(35)
            btnAddClose.Text = MSG(51)
            txtFeedUrl.Text = GetURL(CStr(frmMain.listFeed.Items(EditChNo)))
            Dim feedName As String = CStr(frmMain.listFeedName.Items(EditChNo))
            ' Drops the first three characters of the stored name, so "abcNews" shows as "News".
            lblChTitle.Text = Microsoft.VisualBasic.Right(feedName, feedName.Length - 3)
            ' The sort flag comes from the same stored entry that btnAddClose_Click writes with
            ' its A or D suffix.
            If GetItemSortType(CStr(frmMain.listFeed.Items(EditChNo))) Then
                rdoAscending.Checked = True
            Else
                rdoDescending.Checked = True
            End If
        Else
            Me.Text = AppTitle & MSG(34)
            lblChTitle.Text = ""
            txtFeedUrl.Text = ""
            btnAddClose.Text = MSG(60)
        End If
    End Sub

    Private Sub menuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuPaste.Click
        Dim clipdata As IDataObject = Clipboard.GetDataObject
        Dim fmt As String = DataFormats.Text
        ' Paste only when the clipboard holds text; an empty clipboard gives no data object. It
        ' replaces the whole URL rather than inserting at the cursor.
        If Not clipdata Is Nothing AndAlso clipdata.GetDataPresent(fmt) Then
            txtFeedUrl.Text = CType(clipdata.GetData(fmt), String)
        End If
    End Sub

    Private Sub menuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuCopy.Click
        Clipboard.SetDataObject(txtFeedUrl.Text)
    End Sub

    Private Sub btnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck.Click
        ' The network check runs first, so no fetch is attempted when it fails.
        If CheckTCP() = False Then
            MessageBox.Show(MSG(15), AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        If Microsoft.VisualBasic.Trim(txtFeedUrl.Text) = "" Then
            MessageBox.Show("URLを入力してください。", AppTitle)
            Exit Sub
        End If

        Dim chNo As Integer
        ' Channel numbers are one-based: a new feed takes chSu + 1, and an edited one takes its
        ' zero-based list index plus one.
        If EditChNo = -1 Then
            chNo = chSu + 1
        Else
            chNo = EditChNo + 1
        End If

        ' Fetches the feed into that channel number before GetChannelTitle reads it back.
        GetXML(chNo, txtFeedUrl.Text)

        Dim chTitle As String = GetChannelTitle(chNo)
        chTitle = Microsoft.VisualBasic.Right(chTitle, chTitle.Length - 3)
        lblChTitle.Text = chTitle

        MessageBox.Show(MSG(16), AppTitle)
    End Sub

    Private Sub btnAddClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddClose.Click
        Dim feedUrl As String = txtFeedUrl.Text
        ' A space plus A or D encodes the chosen sort order in the stored entry.
        If rdoAscending.Checked = True Then
            feedUrl = feedUrl & " A"
        Else
            feedUrl = feedUrl & " D"
        End If

        Dim i As Integer
        If EditChNo = -1 Then
            frmMain.listFeed.Items.Add(feedUrl)
        Else
            ' Rebuilds the whole list through listTemp so only the EditChNo entry changes and
            ' every other entry keeps its position.
            listTemp.Items.Clear()
            For i = 0 To frmMain.listFeed.Items.Count - 1
                If i = EditChNo Then
                    listTemp.Items.Add(feedUrl)
                Else
                    listTemp.Items.Add(frmMain.listFeed.Items(i))
                End If
            Next
            frmMain.listFeed.Items.Clear()

            For i = 0 To listTemp.Items.Count - 1
                frmMain.listFeed.Items.Add(listTemp.Items(i))
            Next
        End If
        ' The form closes after both adding and editing.
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
