<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HelpF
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DLL_PREVIEW = New System.Windows.Forms.GroupBox()
        Me.DL_URL = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.DLLCheckedList = New System.Windows.Forms.CheckedListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Wclose = New System.Windows.Forms.Button()
        Me.DLL_PREVIEW.SuspendLayout()
        Me.SuspendLayout()
        '
        'DLL_PREVIEW
        '
        Me.DLL_PREVIEW.Controls.Add(Me.DL_URL)
        Me.DLL_PREVIEW.Controls.Add(Me.Label4)
        Me.DLL_PREVIEW.Controls.Add(Me.DLLCheckedList)
        Me.DLL_PREVIEW.Controls.Add(Me.Button1)
        Me.DLL_PREVIEW.Location = New System.Drawing.Point(12, 16)
        Me.DLL_PREVIEW.Name = "DLL_PREVIEW"
        Me.DLL_PREVIEW.Size = New System.Drawing.Size(354, 129)
        Me.DLL_PREVIEW.TabIndex = 0
        Me.DLL_PREVIEW.TabStop = False
        Me.DLL_PREVIEW.Text = "DLLダウンロード"
        '
        'DL_URL
        '
        Me.DL_URL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DL_URL.Location = New System.Drawing.Point(11, 84)
        Me.DL_URL.Name = "DL_URL"
        Me.DL_URL.Size = New System.Drawing.Size(330, 27)
        Me.DL_URL.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "ダウンロード接続先"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DLLCheckedList
        '
        Me.DLLCheckedList.BackColor = System.Drawing.SystemColors.Window
        Me.DLLCheckedList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DLLCheckedList.FormattingEnabled = True
        Me.DLLCheckedList.Location = New System.Drawing.Point(11, 26)
        Me.DLLCheckedList.Name = "DLLCheckedList"
        Me.DLLCheckedList.Size = New System.Drawing.Size(226, 28)
        Me.DLLCheckedList.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(243, 27)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(97, 27)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "ダウンロード開始"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 157)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(254, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Extdicision Ver.1.20 拡張子/動画codec判断"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(100, 177)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(165, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Created by dorririx 2010.01.12"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(100, 196)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(176, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "EXT_MOVIE_CODEC DECISION"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Wclose
        '
        Me.Wclose.Location = New System.Drawing.Point(292, 163)
        Me.Wclose.Name = "Wclose"
        Me.Wclose.Size = New System.Drawing.Size(74, 33)
        Me.Wclose.TabIndex = 2
        Me.Wclose.Text = "閉じる"
        Me.Wclose.UseVisualStyleBackColor = True
        '
        'HelpF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(379, 223)
        Me.Controls.Add(Me.Wclose)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DLL_PREVIEW)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(387, 250)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(387, 250)
        Me.Name = "HelpF"
        Me.Text = "ヘルプ"
        Me.DLL_PREVIEW.ResumeLayout(False)
        Me.DLL_PREVIEW.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DLL_PREVIEW As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents DLLCheckedList As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Wclose As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DL_URL As System.Windows.Forms.Label
End Class
