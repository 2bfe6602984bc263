<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConf
    Inherits System.Windows.Forms.Form

    'Form は dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'メモ: 以降のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.listFolderName = New System.Windows.Forms.ListBox
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnDown = New System.Windows.Forms.Button
        Me.listFolder = New System.Windows.Forms.ListBox
        Me.lblFilePath = New System.Windows.Forms.Label
        Me.btnNew = New System.Windows.Forms.Button
        Me.lblSaveData = New System.Windows.Forms.Label
        Me.btnFree = New System.Windows.Forms.Button
        Me.btnSBUF = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'listFolderName
        '
        Me.listFolderName.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listFolderName.Location = New System.Drawing.Point(3, 40)
        Me.listFolderName.Name = "listFolderName"
        Me.listFolderName.Size = New System.Drawing.Size(234, 170)
        Me.listFolderName.TabIndex = 0
        '
        'btnUp
        '
        Me.btnUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnUp.Location = New System.Drawing.Point(3, 218)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(76, 20)
        Me.btnUp.TabIndex = 1
        Me.btnUp.Text = "Up"
        '
        'btnDown
        '
        Me.btnDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDown.Location = New System.Drawing.Point(82, 218)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(76, 20)
        Me.btnDown.TabIndex = 2
        Me.btnDown.Text = "Down"
        '
        'listFolder
        '
        Me.listFolder.Location = New System.Drawing.Point(116, 59)
        Me.listFolder.Name = "listFolder"
        Me.listFolder.Size = New System.Drawing.Size(100, 44)
        Me.listFolder.TabIndex = 3
        Me.listFolder.Visible = False
        '
        'lblFilePath
        '
        Me.lblFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFilePath.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.lblFilePath.Location = New System.Drawing.Point(3, 20)
        Me.lblFilePath.Name = "lblFilePath"
        Me.lblFilePath.Size = New System.Drawing.Size(213, 20)
        Me.lblFilePath.Text = "lblFilePath"
        '
        'btnNew
        '
        Me.btnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNew.Location = New System.Drawing.Point(161, 218)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(76, 20)
        Me.btnNew.TabIndex = 5
        Me.btnNew.Text = "New"
        '
        'lblSaveData
        '
        Me.lblSaveData.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.lblSaveData.Location = New System.Drawing.Point(3, 4)
        Me.lblSaveData.Name = "lblSaveData"
        Me.lblSaveData.Size = New System.Drawing.Size(213, 20)
        Me.lblSaveData.Text = "lblSaveData"
        '
        'btnFree
        '
        Me.btnFree.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnFree.Location = New System.Drawing.Point(3, 245)
        Me.btnFree.Name = "btnFree"
        Me.btnFree.Size = New System.Drawing.Size(76, 20)
        Me.btnFree.TabIndex = 9
        Me.btnFree.Text = "beFree"
        '
        'btnSBUF
        '
        Me.btnSBUF.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSBUF.Location = New System.Drawing.Point(82, 245)
        Me.btnSBUF.Name = "btnSBUF"
        Me.btnSBUF.Size = New System.Drawing.Size(76, 20)
        Me.btnSBUF.TabIndex = 13
        Me.btnSBUF.Text = "SBUF"
        '
        'frmConf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.btnSBUF)
        Me.Controls.Add(Me.btnFree)
        Me.Controls.Add(Me.lblSaveData)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.lblFilePath)
        Me.Controls.Add(Me.listFolder)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.listFolderName)
        Me.Menu = Me.mainMenu1
        Me.Name = "frmConf"
        Me.Text = "frmConf"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents listFolderName As System.Windows.Forms.ListBox
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents listFolder As System.Windows.Forms.ListBox
    Friend WithEvents lblFilePath As System.Windows.Forms.Label
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents lblSaveData As System.Windows.Forms.Label
    Friend WithEvents btnFree As System.Windows.Forms.Button
    Friend WithEvents btnSBUF As System.Windows.Forms.Button
End Class
