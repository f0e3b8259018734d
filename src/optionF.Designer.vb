<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionF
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
        Me.Cancel = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.OptionGroup1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBoxhead = New System.Windows.Forms.GroupBox()
        Me.Head5Radio = New System.Windows.Forms.RadioButton()
        Me.Head4Radio = New System.Windows.Forms.RadioButton()
        Me.add_head = New System.Windows.Forms.Label()
        Me.Head1Radio = New System.Windows.Forms.RadioButton()
        Me.HeadNoRadio = New System.Windows.Forms.RadioButton()
        Me.Head3Radio = New System.Windows.Forms.RadioButton()
        Me.Head5 = New System.Windows.Forms.TextBox()
        Me.Head4 = New System.Windows.Forms.TextBox()
        Me.Head3 = New System.Windows.Forms.TextBox()
        Me.Head2Radio = New System.Windows.Forms.RadioButton()
        Me.Head2 = New System.Windows.Forms.TextBox()
        Me.Head1 = New System.Windows.Forms.TextBox()
        Me.OptionGroup2 = New System.Windows.Forms.GroupBox()
        Me.DelGroup3 = New System.Windows.Forms.GroupBox()
        Me.Del_InfoCheck3 = New System.Windows.Forms.CheckBox()
        Me.DelGroup1 = New System.Windows.Forms.GroupBox()
        Me.DelInfo1RadioMax = New System.Windows.Forms.RadioButton()
        Me.Del_InfoCheck1 = New System.Windows.Forms.CheckBox()
        Me.DelInfo1RadioMin = New System.Windows.Forms.RadioButton()
        Me.DelGroup2 = New System.Windows.Forms.GroupBox()
        Me.DelInfo2RadioMax = New System.Windows.Forms.RadioButton()
        Me.DelInfo2RadioMin = New System.Windows.Forms.RadioButton()
        Me.Del_InfoCheck2 = New System.Windows.Forms.CheckBox()
        Me.OptionGroup1.SuspendLayout
        Me.GroupBoxhead.SuspendLayout
        Me.OptionGroup2.SuspendLayout
        Me.DelGroup3.SuspendLayout
        Me.DelGroup1.SuspendLayout
        Me.DelGroup2.SuspendLayout
        Me.SuspendLayout
        '
        'Cancel
        '
        Me.Cancel.Location = New System.Drawing.Point(395, 295)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(88, 30)
        Me.Cancel.TabIndex = 1
        Me.Cancel.Text = "キャンセル"
        Me.Cancel.UseVisualStyleBackColor = true
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(285, 295)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(88, 30)
        Me.OK.TabIndex = 2
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = true
        '
        'OptionGroup1
        '
        Me.OptionGroup1.Controls.Add(Me.Label1)
        Me.OptionGroup1.Controls.Add(Me.GroupBoxhead)
        Me.OptionGroup1.Location = New System.Drawing.Point(18, 22)
        Me.OptionGroup1.Name = "OptionGroup1"
        Me.OptionGroup1.Size = New System.Drawing.Size(242, 249)
        Me.OptionGroup1.TabIndex = 4
        Me.OptionGroup1.TabStop = false
        Me.OptionGroup1.Text = "情報追加"
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(111, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 11)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "無効文字 \/:*?""<>|"
        '
        'GroupBoxhead
        '
        Me.GroupBoxhead.Controls.Add(Me.Head5Radio)
        Me.GroupBoxhead.Controls.Add(Me.Head4Radio)
        Me.GroupBoxhead.Controls.Add(Me.add_head)
        Me.GroupBoxhead.Controls.Add(Me.Head1Radio)
        Me.GroupBoxhead.Controls.Add(Me.HeadNoRadio)
        Me.GroupBoxhead.Controls.Add(Me.Head3Radio)
        Me.GroupBoxhead.Controls.Add(Me.Head5)
        Me.GroupBoxhead.Controls.Add(Me.Head4)
        Me.GroupBoxhead.Controls.Add(Me.Head3)
        Me.GroupBoxhead.Controls.Add(Me.Head2Radio)
        Me.GroupBoxhead.Controls.Add(Me.Head2)
        Me.GroupBoxhead.Controls.Add(Me.Head1)
        Me.GroupBoxhead.Location = New System.Drawing.Point(18, 28)
        Me.GroupBoxhead.Name = "GroupBoxhead"
        Me.GroupBoxhead.Size = New System.Drawing.Size(207, 204)
        Me.GroupBoxhead.TabIndex = 3
        Me.GroupBoxhead.TabStop = false
        Me.GroupBoxhead.Text = "先頭"
        '
        'Head5Radio
        '
        Me.Head5Radio.AutoSize = true
        Me.Head5Radio.Location = New System.Drawing.Point(14, 143)
        Me.Head5Radio.Name = "Head5Radio"
        Me.Head5Radio.Size = New System.Drawing.Size(14, 13)
        Me.Head5Radio.TabIndex = 5
        Me.Head5Radio.TabStop = true
        Me.Head5Radio.UseVisualStyleBackColor = true
        '
        'Head4Radio
        '
        Me.Head4Radio.AutoSize = true
        Me.Head4Radio.Location = New System.Drawing.Point(14, 113)
        Me.Head4Radio.Name = "Head4Radio"
        Me.Head4Radio.Size = New System.Drawing.Size(14, 13)
        Me.Head4Radio.TabIndex = 5
        Me.Head4Radio.TabStop = true
        Me.Head4Radio.UseVisualStyleBackColor = true
        '
        'add_head
        '
        Me.add_head.Location = New System.Drawing.Point(39, 175)
        Me.add_head.Name = "add_head"
        Me.add_head.Size = New System.Drawing.Size(149, 15)
        Me.add_head.TabIndex = 2
        Me.add_head.Text = "追加しない"
        '
        'Head1Radio
        '
        Me.Head1Radio.AutoSize = true
        Me.Head1Radio.Location = New System.Drawing.Point(14, 23)
        Me.Head1Radio.Name = "Head1Radio"
        Me.Head1Radio.Size = New System.Drawing.Size(14, 13)
        Me.Head1Radio.TabIndex = 0
        Me.Head1Radio.TabStop = true
        Me.Head1Radio.UseVisualStyleBackColor = true
        '
        'HeadNoRadio
        '
        Me.HeadNoRadio.AutoSize = true
        Me.HeadNoRadio.Location = New System.Drawing.Point(14, 175)
        Me.HeadNoRadio.Name = "HeadNoRadio"
        Me.HeadNoRadio.Size = New System.Drawing.Size(14, 13)
        Me.HeadNoRadio.TabIndex = 0
        Me.HeadNoRadio.TabStop = true
        Me.HeadNoRadio.UseVisualStyleBackColor = true
        '
        'Head3Radio
        '
        Me.Head3Radio.AutoSize = true
        Me.Head3Radio.Location = New System.Drawing.Point(14, 83)
        Me.Head3Radio.Name = "Head3Radio"
        Me.Head3Radio.Size = New System.Drawing.Size(14, 13)
        Me.Head3Radio.TabIndex = 0
        Me.Head3Radio.TabStop = true
        Me.Head3Radio.UseVisualStyleBackColor = true
        '
        'Head5
        '
        Me.Head5.Location = New System.Drawing.Point(39, 141)
        Me.Head5.Name = "Head5"
        Me.Head5.Size = New System.Drawing.Size(149, 19)
        Me.Head5.TabIndex = 1
        '
        'Head4
        '
        Me.Head4.Location = New System.Drawing.Point(39, 111)
        Me.Head4.Name = "Head4"
        Me.Head4.Size = New System.Drawing.Size(149, 19)
        Me.Head4.TabIndex = 1
        '
        'Head3
        '
        Me.Head3.Location = New System.Drawing.Point(39, 81)
        Me.Head3.Name = "Head3"
        Me.Head3.Size = New System.Drawing.Size(149, 19)
        Me.Head3.TabIndex = 1
        '
        'Head2Radio
        '
        Me.Head2Radio.AutoSize = true
        Me.Head2Radio.Location = New System.Drawing.Point(14, 53)
        Me.Head2Radio.Name = "Head2Radio"
        Me.Head2Radio.Size = New System.Drawing.Size(14, 13)
        Me.Head2Radio.TabIndex = 0
        Me.Head2Radio.TabStop = true
        Me.Head2Radio.UseVisualStyleBackColor = true
        '
        'Head2
        '
        Me.Head2.Location = New System.Drawing.Point(39, 51)
        Me.Head2.Name = "Head2"
        Me.Head2.Size = New System.Drawing.Size(149, 19)
        Me.Head2.TabIndex = 1
        '
        'Head1
        '
        Me.Head1.Location = New System.Drawing.Point(39, 21)
        Me.Head1.Name = "Head1"
        Me.Head1.Size = New System.Drawing.Size(149, 19)
        Me.Head1.TabIndex = 1
        '
        'OptionGroup2
        '
        Me.OptionGroup2.Controls.Add(Me.DelGroup3)
        Me.OptionGroup2.Controls.Add(Me.DelGroup1)
        Me.OptionGroup2.Controls.Add(Me.DelGroup2)
        Me.OptionGroup2.Location = New System.Drawing.Point(274, 22)
        Me.OptionGroup2.Name = "OptionGroup2"
        Me.OptionGroup2.Size = New System.Drawing.Size(217, 250)
        Me.OptionGroup2.TabIndex = 3
        Me.OptionGroup2.TabStop = false
        Me.OptionGroup2.Text = "情報削除"
        '
        'DelGroup3
        '
        Me.DelGroup3.Controls.Add(Me.Del_InfoCheck3)
        Me.DelGroup3.Location = New System.Drawing.Point(19, 185)
        Me.DelGroup3.Name = "DelGroup3"
        Me.DelGroup3.Size = New System.Drawing.Size(179, 47)
        Me.DelGroup3.TabIndex = 3
        Me.DelGroup3.TabStop = false
        Me.DelGroup3.Text = "Info3"
        '
        'Del_InfoCheck3
        '
        Me.Del_InfoCheck3.AutoSize = true
        Me.Del_InfoCheck3.Location = New System.Drawing.Point(16, 18)
        Me.Del_InfoCheck3.Name = "Del_InfoCheck3"
        Me.Del_InfoCheck3.Size = New System.Drawing.Size(156, 16)
        Me.Del_InfoCheck3.TabIndex = 0
        Me.Del_InfoCheck3.Text = "複数の半角ｽﾍﾟｰｽを纏める"
        Me.Del_InfoCheck3.UseVisualStyleBackColor = true
        '
        'DelGroup1
        '
        Me.DelGroup1.Controls.Add(Me.DelInfo1RadioMax)
        Me.DelGroup1.Controls.Add(Me.Del_InfoCheck1)
        Me.DelGroup1.Controls.Add(Me.DelInfo1RadioMin)
        Me.DelGroup1.Location = New System.Drawing.Point(19, 19)
        Me.DelGroup1.Name = "DelGroup1"
        Me.DelGroup1.Size = New System.Drawing.Size(179, 72)
        Me.DelGroup1.TabIndex = 2
        Me.DelGroup1.TabStop = false
        Me.DelGroup1.Text = "Info1"
        '
        'DelInfo1RadioMax
        '
        Me.DelInfo1RadioMax.AutoSize = true
        Me.DelInfo1RadioMax.Location = New System.Drawing.Point(94, 42)
        Me.DelInfo1RadioMax.Name = "DelInfo1RadioMax"
        Me.DelInfo1RadioMax.Size = New System.Drawing.Size(71, 16)
        Me.DelInfo1RadioMax.TabIndex = 1
        Me.DelInfo1RadioMax.TabStop = true
        Me.DelInfo1RadioMax.Text = "最大範囲"
        Me.DelInfo1RadioMax.UseVisualStyleBackColor = true
        '
        'Del_InfoCheck1
        '
        Me.Del_InfoCheck1.AutoSize = true
        Me.Del_InfoCheck1.Location = New System.Drawing.Point(17, 21)
        Me.Del_InfoCheck1.Name = "Del_InfoCheck1"
        Me.Del_InfoCheck1.Size = New System.Drawing.Size(140, 16)
        Me.Del_InfoCheck1.TabIndex = 0
        Me.Del_InfoCheck1.Text = "[***] の情報を削除する"
        Me.Del_InfoCheck1.UseVisualStyleBackColor = true
        '
        'DelInfo1RadioMin
        '
        Me.DelInfo1RadioMin.AutoSize = true
        Me.DelInfo1RadioMin.Location = New System.Drawing.Point(17, 42)
        Me.DelInfo1RadioMin.Name = "DelInfo1RadioMin"
        Me.DelInfo1RadioMin.Size = New System.Drawing.Size(71, 16)
        Me.DelInfo1RadioMin.TabIndex = 1
        Me.DelInfo1RadioMin.TabStop = true
        Me.DelInfo1RadioMin.Text = "最小範囲"
        Me.DelInfo1RadioMin.UseVisualStyleBackColor = true
        '
        'DelGroup2
        '
        Me.DelGroup2.Controls.Add(Me.DelInfo2RadioMax)
        Me.DelGroup2.Controls.Add(Me.DelInfo2RadioMin)
        Me.DelGroup2.Controls.Add(Me.Del_InfoCheck2)
        Me.DelGroup2.Location = New System.Drawing.Point(19, 102)
        Me.DelGroup2.Name = "DelGroup2"
        Me.DelGroup2.Size = New System.Drawing.Size(179, 72)
        Me.DelGroup2.TabIndex = 2
        Me.DelGroup2.TabStop = false
        Me.DelGroup2.Text = "Info2"
        '
        'DelInfo2RadioMax
        '
        Me.DelInfo2RadioMax.AutoSize = true
        Me.DelInfo2RadioMax.Location = New System.Drawing.Point(94, 42)
        Me.DelInfo2RadioMax.Name = "DelInfo2RadioMax"
        Me.DelInfo2RadioMax.Size = New System.Drawing.Size(71, 16)
        Me.DelInfo2RadioMax.TabIndex = 1
        Me.DelInfo2RadioMax.TabStop = true
        Me.DelInfo2RadioMax.Text = "最大範囲"
        Me.DelInfo2RadioMax.UseVisualStyleBackColor = true
        '
        'DelInfo2RadioMin
        '
        Me.DelInfo2RadioMin.AutoSize = true
        Me.DelInfo2RadioMin.Location = New System.Drawing.Point(17, 42)
        Me.DelInfo2RadioMin.Name = "DelInfo2RadioMin"
        Me.DelInfo2RadioMin.Size = New System.Drawing.Size(71, 16)
        Me.DelInfo2RadioMin.TabIndex = 1
        Me.DelInfo2RadioMin.TabStop = true
        Me.DelInfo2RadioMin.Text = "最小範囲"
        Me.DelInfo2RadioMin.UseVisualStyleBackColor = true
        '
        'Del_InfoCheck2
        '
        Me.Del_InfoCheck2.AutoSize = true
        Me.Del_InfoCheck2.Location = New System.Drawing.Point(17, 20)
        Me.Del_InfoCheck2.Name = "Del_InfoCheck2"
        Me.Del_InfoCheck2.Size = New System.Drawing.Size(140, 16)
        Me.Del_InfoCheck2.TabIndex = 0
        Me.Del_InfoCheck2.Text = "(***) の情報を削除する"
        Me.Del_InfoCheck2.UseVisualStyleBackColor = true
        '
        'OptionF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 12!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(515, 341)
        Me.Controls.Add(Me.OptionGroup2)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.OptionGroup1)
        Me.Controls.Add(Me.OK)
        Me.MaximizeBox = false
        Me.MaximumSize = New System.Drawing.Size(523, 368)
        Me.MinimizeBox = false
        Me.MinimumSize = New System.Drawing.Size(523, 368)
        Me.Name = "OptionF"
        Me.Text = "オプション"
        Me.OptionGroup1.ResumeLayout(false)
        Me.OptionGroup1.PerformLayout
        Me.GroupBoxhead.ResumeLayout(false)
        Me.GroupBoxhead.PerformLayout
        Me.OptionGroup2.ResumeLayout(false)
        Me.DelGroup3.ResumeLayout(false)
        Me.DelGroup3.PerformLayout
        Me.DelGroup1.ResumeLayout(false)
        Me.DelGroup1.PerformLayout
        Me.DelGroup2.ResumeLayout(false)
        Me.DelGroup2.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents OptionGroup1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxhead As System.Windows.Forms.GroupBox
    Friend WithEvents add_head As System.Windows.Forms.Label
    Friend WithEvents Head1Radio As System.Windows.Forms.RadioButton
    Friend WithEvents HeadNoRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Head3Radio As System.Windows.Forms.RadioButton
    Friend WithEvents Head3 As System.Windows.Forms.TextBox
    Friend WithEvents Head2Radio As System.Windows.Forms.RadioButton
    Friend WithEvents Head2 As System.Windows.Forms.TextBox
    Friend WithEvents Head1 As System.Windows.Forms.TextBox
    Friend WithEvents OptionGroup2 As System.Windows.Forms.GroupBox
    Friend WithEvents DelGroup3 As System.Windows.Forms.GroupBox
    Friend WithEvents Del_InfoCheck3 As System.Windows.Forms.CheckBox
    Friend WithEvents DelGroup1 As System.Windows.Forms.GroupBox
    Friend WithEvents DelInfo1RadioMax As System.Windows.Forms.RadioButton
    Friend WithEvents Del_InfoCheck1 As System.Windows.Forms.CheckBox
    Friend WithEvents DelInfo1RadioMin As System.Windows.Forms.RadioButton
    Friend WithEvents DelGroup2 As System.Windows.Forms.GroupBox
    Friend WithEvents DelInfo2RadioMax As System.Windows.Forms.RadioButton
    Friend WithEvents DelInfo2RadioMin As System.Windows.Forms.RadioButton
    Friend WithEvents Del_InfoCheck2 As System.Windows.Forms.CheckBox
    Friend WithEvents Head5 As System.Windows.Forms.TextBox
    Friend WithEvents Head4 As System.Windows.Forms.TextBox
    Friend WithEvents Head4Radio As System.Windows.Forms.RadioButton
    Friend WithEvents Head5Radio As System.Windows.Forms.RadioButton
End Class
