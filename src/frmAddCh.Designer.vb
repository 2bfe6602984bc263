<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddCh
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.txtFeedUrl = New System.Windows.Forms.TextBox
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.menuCopy = New System.Windows.Forms.MenuItem
        Me.menuPaste = New System.Windows.Forms.MenuItem
        Me.btnCheck = New System.Windows.Forms.Button
        Me.btnAddClose = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblChTitle = New System.Windows.Forms.Label
        Me.lblRSS = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.rdoAscending = New System.Windows.Forms.RadioButton
        Me.rdoDescending = New System.Windows.Forms.RadioButton
        Me.lblSort = New System.Windows.Forms.Label
        Me.listTemp = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'txtFeedUrl
        '
        Me.txtFeedUrl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFeedUrl.ContextMenu = Me.ContextMenu1
        Me.txtFeedUrl.Location = New System.Drawing.Point(3, 65)
        Me.txtFeedUrl.Multiline = True
        Me.txtFeedUrl.Name = "txtFeedUrl"
        Me.txtFeedUrl.Size = New System.Drawing.Size(234, 44)
        Me.txtFeedUrl.TabIndex = 0
        Me.txtFeedUrl.Text = "http://podcast.1242.com/ps/index.xml"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.Add(Me.menuCopy)
        Me.ContextMenu1.MenuItems.Add(Me.menuPaste)
        '
        'menuCopy
        '
        Me.menuCopy.Text = "コピー"
        '
        'menuPaste
        '
        Me.menuPaste.Text = "貼り付け"
        '
        'btnCheck
        '
        Me.btnCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCheck.Location = New System.Drawing.Point(165, 130)
        Me.btnCheck.Name = "btnCheck"
        Me.btnCheck.Size = New System.Drawing.Size(72, 20)
        Me.btnCheck.TabIndex = 2
        Me.btnCheck.Text = "確認"
        '
        'btnAddClose
        '
        Me.btnAddClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddClose.Location = New System.Drawing.Point(3, 245)
        Me.btnAddClose.Name = "btnAddClose"
        Me.btnAddClose.Size = New System.Drawing.Size(72, 20)
        Me.btnAddClose.TabIndex = 3
        Me.btnAddClose.Text = "追加"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(165, 245)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 20)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル"
        '
        'lblChTitle
        '
        Me.lblChTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblChTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblChTitle.Location = New System.Drawing.Point(3, 22)
        Me.lblChTitle.Name = "lblChTitle"
        Me.lblChTitle.Size = New System.Drawing.Size(234, 20)
        Me.lblChTitle.Text = "Label1"
        '
        'lblRSS
        '
        Me.lblRSS.Location = New System.Drawing.Point(3, 46)
        Me.lblRSS.Name = "lblRSS"
        Me.lblRSS.Size = New System.Drawing.Size(100, 17)
        Me.lblRSS.Text = "RSS URL"
        '
        'lblTitle
        '
        Me.lblTitle.Location = New System.Drawing.Point(3, 2)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(100, 17)
        Me.lblTitle.Text = "チャネルタイトル"
        '
        'rdoAscending
        '
        Me.rdoAscending.Checked = True
        Me.rdoAscending.Location = New System.Drawing.Point(3, 130)
        Me.rdoAscending.Name = "rdoAscending"
        Me.rdoAscending.Size = New System.Drawing.Size(72, 20)
        Me.rdoAscending.TabIndex = 5
        Me.rdoAscending.Text = "新着順"
        '
        'rdoDescending
        '
        Me.rdoDescending.Location = New System.Drawing.Point(79, 130)
        Me.rdoDescending.Name = "rdoDescending"
        Me.rdoDescending.Size = New System.Drawing.Size(80, 20)
        Me.rdoDescending.TabIndex = 6
        Me.rdoDescending.TabStop = False
        Me.rdoDescending.Text = "旧着順"
        '
        'lblSort
        '
        Me.lblSort.Location = New System.Drawing.Point(3, 112)
        Me.lblSort.Name = "lblSort"
        Me.lblSort.Size = New System.Drawing.Size(100, 17)
        Me.lblSort.Text = "アイテムの並び順"
        '
        'listTemp
        '
        Me.listTemp.Location = New System.Drawing.Point(3, 156)
        Me.listTemp.Name = "listTemp"
        Me.listTemp.Size = New System.Drawing.Size(100, 58)
        Me.listTemp.TabIndex = 10
        Me.listTemp.Visible = False
        '
        'frmAddCh
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.listTemp)
        Me.Controls.Add(Me.lblSort)
        Me.Controls.Add(Me.rdoDescending)
        Me.Controls.Add(Me.rdoAscending)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lblRSS)
        Me.Controls.Add(Me.lblChTitle)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnAddClose)
        Me.Controls.Add(Me.btnCheck)
        Me.Controls.Add(Me.txtFeedUrl)
        Me.Menu = Me.mainMenu1
        Me.Name = "frmAddCh"
        Me.Text = "frmAddCh"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtFeedUrl As System.Windows.Forms.TextBox
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents menuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents btnCheck As System.Windows.Forms.Button
    Friend WithEvents btnAddClose As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblChTitle As System.Windows.Forms.Label
    Friend WithEvents lblRSS As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents menuPaste As System.Windows.Forms.MenuItem
    Friend WithEvents rdoAscending As System.Windows.Forms.RadioButton
    Friend WithEvents rdoDescending As System.Windows.Forms.RadioButton
    Friend WithEvents lblSort As System.Windows.Forms.Label
    Friend WithEvents listTemp As System.Windows.Forms.ListBox
End Class
