<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームはコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Private mainMenu1 As System.Windows.Forms.MainMenu
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuMain = New System.Windows.Forms.MenuItem()
        Me.MenuConfig = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuCh = New System.Windows.Forms.MenuItem()
        Me.MenuChAdd = New System.Windows.Forms.MenuItem()
        Me.MenuChEdit = New System.Windows.Forms.MenuItem()
        Me.MenuChDelete = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuListUpdate = New System.Windows.Forms.MenuItem()
        Me.MenuUpdateDownload = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuCkDl = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItemAllDownload = New System.Windows.Forms.MenuItem()
        Me.MenuItemDownload = New System.Windows.Forms.MenuItem()
        Me.MenuItemDelete = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuQuit = New System.Windows.Forms.MenuItem()
        Me.MenuAbout = New System.Windows.Forms.MenuItem()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.btnPlay = New System.Windows.Forms.Button()
        Me.listFeedName = New System.Windows.Forms.ListBox()
        Me.listFeed = New System.Windows.Forms.ListBox()
        Me.listItemName = New System.Windows.Forms.ListBox()
        Me.listItem = New System.Windows.Forms.ListBox()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuMain)
        Me.mainMenu1.MenuItems.Add(Me.MenuAbout)
        '
        'MenuMain
        '
        Me.MenuMain.MenuItems.Add(Me.MenuConfig)
        Me.MenuMain.MenuItems.Add(Me.MenuItem3)
        Me.MenuMain.MenuItems.Add(Me.MenuCh)
        Me.MenuMain.MenuItems.Add(Me.MenuItem6)
        Me.MenuMain.MenuItems.Add(Me.MenuListUpdate)
        Me.MenuMain.MenuItems.Add(Me.MenuUpdateDownload)
        Me.MenuMain.MenuItems.Add(Me.MenuItem5)
        Me.MenuMain.MenuItems.Add(Me.MenuCkDl)
        Me.MenuMain.MenuItems.Add(Me.MenuItem1)
        Me.MenuMain.MenuItems.Add(Me.MenuItemAllDownload)
        Me.MenuMain.MenuItems.Add(Me.MenuItemDownload)
        Me.MenuMain.MenuItems.Add(Me.MenuItemDelete)
        Me.MenuMain.MenuItems.Add(Me.MenuItem2)
        Me.MenuMain.MenuItems.Add(Me.MenuQuit)
        Me.MenuMain.Text = "MenuMain"
        '
        'MenuConfig
        '
        Me.MenuConfig.Text = "Config"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "-"
        '
        'MenuCh
        '
        Me.MenuCh.MenuItems.Add(Me.MenuChAdd)
        Me.MenuCh.MenuItems.Add(Me.MenuChEdit)
        Me.MenuCh.MenuItems.Add(Me.MenuChDelete)
        Me.MenuCh.Text = "Ch"
        '
        'MenuChAdd
        '
        Me.MenuChAdd.Text = "ChAdd"
        '
        'MenuChEdit
        '
        Me.MenuChEdit.Text = "ChEdit"
        '
        'MenuChDelete
        '
        Me.MenuChDelete.Text = "ChDelete"
        '
        'MenuItem6
        '
        Me.MenuItem6.Text = "-"
        '
        'MenuListUpdate
        '
        Me.MenuListUpdate.Text = "ListUpdate"
        '
        'MenuUpdateDownload
        '
        Me.MenuUpdateDownload.Text = "ListUpdateSyncro"
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "-"
        '
        'MenuCkDl
        '
        Me.MenuCkDl.Checked = True
        Me.MenuCkDl.Text = "MenuCkDl"
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "-"
        '
        'MenuItemAllDownload
        '
        Me.MenuItemAllDownload.Text = "ItemAllDownload"
        '
        'MenuItemDownload
        '
        Me.MenuItemDownload.Enabled = False
        Me.MenuItemDownload.Text = "MenuItemDownload"
        '
        'MenuItemDelete
        '
        Me.MenuItemDelete.Enabled = False
        Me.MenuItemDelete.Text = "MenuItemDelete"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "-"
        '
        'MenuQuit
        '
        Me.MenuQuit.Text = "MenuQuit"
        '
        'MenuAbout
        '
        Me.MenuAbout.Text = "MenuAbout"
        '
        'btnUpdate
        '
        Me.btnUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnUpdate.Location = New System.Drawing.Point(3, 245)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(72, 20)
        Me.btnUpdate.TabIndex = 0
        Me.btnUpdate.Text = "Button1"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(3, 245)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(234, 20)
        '
        'btnPlay
        '
        Me.btnPlay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPlay.Location = New System.Drawing.Point(165, 245)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(72, 20)
        Me.btnPlay.TabIndex = 2
        Me.btnPlay.Text = "Button2"
        '
        'listFeedName
        '
        Me.listFeedName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listFeedName.Location = New System.Drawing.Point(3, 2)
        Me.listFeedName.Name = "listFeedName"
        Me.listFeedName.Size = New System.Drawing.Size(234, 58)
        Me.listFeedName.TabIndex = 4
        '
        'listFeed
        '
        Me.listFeed.Location = New System.Drawing.Point(114, 14)
        Me.listFeed.Name = "listFeed"
        Me.listFeed.Size = New System.Drawing.Size(100, 30)
        Me.listFeed.TabIndex = 5
        Me.listFeed.Visible = False
        '
        'listItemName
        '
        Me.listItemName.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listItemName.Location = New System.Drawing.Point(3, 62)
        Me.listItemName.Name = "listItemName"
        Me.listItemName.Size = New System.Drawing.Size(234, 156)
        Me.listItemName.TabIndex = 6
        '
        'listItem
        '
        Me.listItem.Location = New System.Drawing.Point(114, 68)
        Me.listItem.Name = "listItem"
        Me.listItem.Size = New System.Drawing.Size(100, 44)
        Me.listItem.TabIndex = 7
        Me.listItem.Visible = False
        '
        'lblComment
        '
        Me.lblComment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblComment.Location = New System.Drawing.Point(3, 224)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(234, 16)
        Me.lblComment.Text = "Label1"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.lblComment)
        Me.Controls.Add(Me.listItem)
        Me.Controls.Add(Me.listItemName)
        Me.Controls.Add(Me.listFeed)
        Me.Controls.Add(Me.listFeedName)
        Me.Controls.Add(Me.btnPlay)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.ProgressBar1)
        Me.KeyPreview = True
        Me.Menu = Me.mainMenu1
        Me.Name = "frmMain"
        Me.Text = "CybeTor"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnPlay As System.Windows.Forms.Button
    Friend WithEvents listFeedName As System.Windows.Forms.ListBox
    Friend WithEvents listFeed As System.Windows.Forms.ListBox
    Friend WithEvents listItemName As System.Windows.Forms.ListBox
    Friend WithEvents listItem As System.Windows.Forms.ListBox
    Friend WithEvents MenuMain As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCkDl As System.Windows.Forms.MenuItem
    Friend WithEvents MenuQuit As System.Windows.Forms.MenuItem
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents MenuItemDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuConfig As System.Windows.Forms.MenuItem
    Friend WithEvents MenuChAdd As System.Windows.Forms.MenuItem
    Friend WithEvents MenuChDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuListUpdate As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemAllDownload As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemDownload As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuUpdateDownload As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCh As System.Windows.Forms.MenuItem
    Friend WithEvents MenuChEdit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuAbout As System.Windows.Forms.MenuItem
End Class
