<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExtCodec
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TARGET_FILE = New System.Windows.Forms.ListBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ファイルToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ファイルを開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.一括変更BAT作成ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.終了ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.編集ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.クリアToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.最新情報に更新ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ファイル名変更の設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ヘルプToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DLLダウンロードToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.使い方ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.EXT_INFO = New System.Windows.Forms.ListBox()
        Me.MOVIE_INFO = New System.Windows.Forms.ListBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.renamefile = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ログを表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.常に手前に表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TARGET_FILE
        '
        Me.TARGET_FILE.AllowDrop = True
        Me.TARGET_FILE.FormattingEnabled = True
        Me.TARGET_FILE.ItemHeight = 12
        Me.TARGET_FILE.Location = New System.Drawing.Point(338, 35)
        Me.TARGET_FILE.Name = "TARGET_FILE"
        Me.TARGET_FILE.Size = New System.Drawing.Size(285, 364)
        Me.TARGET_FILE.TabIndex = 0
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイルToolStripMenuItem, Me.編集ToolStripMenuItem, Me.ToolStripMenuItem2, Me.ToolStripMenuItem1, Me.ヘルプToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(663, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ファイルToolStripMenuItem
        '
        Me.ファイルToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイルを開くToolStripMenuItem, Me.一括変更BAT作成ToolStripMenuItem, Me.終了ToolStripMenuItem})
        Me.ファイルToolStripMenuItem.Name = "ファイルToolStripMenuItem"
        Me.ファイルToolStripMenuItem.ShortcutKeyDisplayString = ""
        Me.ファイルToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.ファイルToolStripMenuItem.Size = New System.Drawing.Size(66, 20)
        Me.ファイルToolStripMenuItem.Text = "ファイル(&F)"
        '
        'ファイルを開くToolStripMenuItem
        '
        Me.ファイルを開くToolStripMenuItem.Image = My.Resources.Resources.folder
        Me.ファイルを開くToolStripMenuItem.Name = "ファイルを開くToolStripMenuItem"
        Me.ファイルを開くToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.ファイルを開くToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.ファイルを開くToolStripMenuItem.Text = "開く(&O)"
        '
        '一括変更BAT作成ToolStripMenuItem
        '
        Me.一括変更BAT作成ToolStripMenuItem.Image = My.Resources.Resources.file
        Me.一括変更BAT作成ToolStripMenuItem.Name = "一括変更BAT作成ToolStripMenuItem"
        Me.一括変更BAT作成ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.一括変更BAT作成ToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.一括変更BAT作成ToolStripMenuItem.Text = "一括変更BAT作成(&B)"
        '
        '終了ToolStripMenuItem
        '
        Me.終了ToolStripMenuItem.Image = My.Resources.Resources.delete
        Me.終了ToolStripMenuItem.Name = "終了ToolStripMenuItem"
        Me.終了ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.終了ToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.終了ToolStripMenuItem.Text = "終了(&X)"
        '
        '編集ToolStripMenuItem
        '
        Me.編集ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.クリアToolStripMenuItem1, Me.最新情報に更新ToolStripMenuItem})
        Me.編集ToolStripMenuItem.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.編集ToolStripMenuItem.Name = "編集ToolStripMenuItem"
        Me.編集ToolStripMenuItem.ShortcutKeyDisplayString = ""
        Me.編集ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.編集ToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.編集ToolStripMenuItem.Text = "編集(&E)"
        '
        'クリアToolStripMenuItem1
        '
        Me.クリアToolStripMenuItem1.Image = My.Resources.Resources.eraser2
        Me.クリアToolStripMenuItem1.Name = "クリアToolStripMenuItem1"
        Me.クリアToolStripMenuItem1.ShortcutKeyDisplayString = ""
        Me.クリアToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.クリアToolStripMenuItem1.Size = New System.Drawing.Size(185, 22)
        Me.クリアToolStripMenuItem1.Text = "全てクリア(&L)"
        '
        '最新情報に更新ToolStripMenuItem
        '
        Me.最新情報に更新ToolStripMenuItem.Name = "最新情報に更新ToolStripMenuItem"
        Me.最新情報に更新ToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.最新情報に更新ToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.最新情報に更新ToolStripMenuItem.Text = "最新情報に更新(&R)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Checked = True
        Me.ToolStripMenuItem1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイル名変更の設定ToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(76, 20)
        Me.ToolStripMenuItem1.Text = "オプション(&O)"
        '
        'ファイル名変更の設定ToolStripMenuItem
        '
        Me.ファイル名変更の設定ToolStripMenuItem.Image = My.Resources.Resources.options
        Me.ファイル名変更の設定ToolStripMenuItem.Name = "ファイル名変更の設定ToolStripMenuItem"
        Me.ファイル名変更の設定ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.ファイル名変更の設定ToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ファイル名変更の設定ToolStripMenuItem.Text = "ファイル名変更の設定(&H)"
        '
        'ヘルプToolStripMenuItem
        '
        Me.ヘルプToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DLLダウンロードToolStripMenuItem, Me.使い方ToolStripMenuItem})
        Me.ヘルプToolStripMenuItem.Name = "ヘルプToolStripMenuItem"
        Me.ヘルプToolStripMenuItem.Size = New System.Drawing.Size(62, 20)
        Me.ヘルプToolStripMenuItem.Text = "ヘルプ(&H)"
        '
        'DLLダウンロードToolStripMenuItem
        '
        Me.DLLダウンロードToolStripMenuItem.Image = My.Resources.Resources.url
        Me.DLLダウンロードToolStripMenuItem.Name = "DLLダウンロードToolStripMenuItem"
        Me.DLLダウンロードToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.DLLダウンロードToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.DLLダウンロードToolStripMenuItem.Text = "DLLダウンロード(&D)"
        '
        '使い方ToolStripMenuItem
        '
        Me.使い方ToolStripMenuItem.Image = My.Resources.Resources.help
        Me.使い方ToolStripMenuItem.Name = "使い方ToolStripMenuItem"
        Me.使い方ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.使い方ToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.使い方ToolStripMenuItem.Text = "使い方(&U)"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(348, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(282, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "選択ファイル"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(28, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(279, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "拡張子情報"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(28, 142)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(279, 20)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "動画情報"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'EXT_INFO
        '
        Me.EXT_INFO.CausesValidation = False
        Me.EXT_INFO.Cursor = System.Windows.Forms.Cursors.No
        Me.EXT_INFO.FormattingEnabled = True
        Me.EXT_INFO.HorizontalExtent = 300
        Me.EXT_INFO.ItemHeight = 12
        Me.EXT_INFO.Location = New System.Drawing.Point(26, 35)
        Me.EXT_INFO.Name = "EXT_INFO"
        Me.EXT_INFO.Size = New System.Drawing.Size(280, 100)
        Me.EXT_INFO.TabIndex = 3
        '
        'MOVIE_INFO
        '
        Me.MOVIE_INFO.CausesValidation = False
        Me.MOVIE_INFO.Cursor = System.Windows.Forms.Cursors.No
        Me.MOVIE_INFO.FormattingEnabled = True
        Me.MOVIE_INFO.ItemHeight = 12
        Me.MOVIE_INFO.Location = New System.Drawing.Point(27, 167)
        Me.MOVIE_INFO.Name = "MOVIE_INFO"
        Me.MOVIE_INFO.Size = New System.Drawing.Size(280, 124)
        Me.MOVIE_INFO.TabIndex = 4
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.renamefile)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.MOVIE_INFO)
        Me.GroupBox1.Controls.Add(Me.EXT_INFO)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TARGET_FILE)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(644, 416)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(27, 359)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(110, 40)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "一括ファイル名変更"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(24, 294)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 46)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "変更後："
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'renamefile
        '
        Me.renamefile.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.renamefile.ForeColor = System.Drawing.Color.Blue
        Me.renamefile.Location = New System.Drawing.Point(80, 294)
        Me.renamefile.Name = "renamefile"
        Me.renamefile.Size = New System.Drawing.Size(226, 46)
        Me.renamefile.TabIndex = 6
        Me.renamefile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(196, 359)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(110, 40)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "選択ファイル名変更"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ログを表示ToolStripMenuItem, Me.常に手前に表示ToolStripMenuItem})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(57, 20)
        Me.ToolStripMenuItem2.Text = "表示(&V)"
        '
        'ログを表示ToolStripMenuItem
        '
        Me.ログを表示ToolStripMenuItem.Name = "ログを表示ToolStripMenuItem"
        Me.ログを表示ToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.ログを表示ToolStripMenuItem.Text = "ログを表示(&L)"
        '
        '常に手前に表示ToolStripMenuItem
        '
        Me.常に手前に表示ToolStripMenuItem.CheckOnClick = True
        Me.常に手前に表示ToolStripMenuItem.Name = "常に手前に表示ToolStripMenuItem"
        Me.常に手前に表示ToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.常に手前に表示ToolStripMenuItem.Text = "常に手前に表示(&T)"
        '
        'ExtCodec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(663, 455)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExtCodec"
        Me.Text = "Extdicision"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TARGET_FILE As System.Windows.Forms.ListBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents EXT_INFO As System.Windows.Forms.ListBox
    Friend WithEvents MOVIE_INFO As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ファイルToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents renamefile As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents 一括変更BAT作成ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 終了ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ファイルを開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents 編集ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents クリアToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ファイル名変更の設定ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 最新情報に更新ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ヘルプToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DLLダウンロードToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 使い方ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ログを表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 常に手前に表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
