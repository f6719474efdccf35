Namespace SLMgr
Partial Class FormDlgSetup
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    Private Sub InitializeComponent()
        Me.label001 = New System.Windows.Forms.Label()
        Me.checkUseSitemapValue = New System.Windows.Forms.CheckBox()
        Me.group2 = New System.Windows.Forms.GroupBox()
        Me.checkOutputLoc = New System.Windows.Forms.CheckBox()
        Me.label202 = New System.Windows.Forms.Label()
        Me.checkIncludeTime = New System.Windows.Forms.CheckBox()
        Me.label208 = New System.Windows.Forms.Label()
        Me.textXmlns = New System.Windows.Forms.TextBox()
        Me.label201 = New System.Windows.Forms.Label()
        Me.buttonSitemapLocalDirectory = New System.Windows.Forms.Button()
        Me.buttonSitemapUrl = New System.Windows.Forms.Button()
        Me.label206 = New System.Windows.Forms.Label()
        Me.textSitemapLocalDirectory = New System.Windows.Forms.TextBox()
        Me.label207 = New System.Windows.Forms.Label()
        Me.label205 = New System.Windows.Forms.Label()
        Me.checkOutputLastmod = New System.Windows.Forms.CheckBox()
        Me.comboDefaultPriority = New System.Windows.Forms.ComboBox()
        Me.comboDefaultChangefreq = New System.Windows.Forms.ComboBox()
        Me.checkOutputPriority = New System.Windows.Forms.CheckBox()
        Me.textSitemapUrl = New System.Windows.Forms.TextBox()
        Me.label204 = New System.Windows.Forms.Label()
        Me.checkOutputChangefreq = New System.Windows.Forms.CheckBox()
        Me.label203 = New System.Windows.Forms.Label()
        Me.buttonOk = New System.Windows.Forms.Button()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.textSiteName = New System.Windows.Forms.TextBox()
        Me.group1 = New System.Windows.Forms.GroupBox()
        Me.label104 = New System.Windows.Forms.Label()
        Me.checkIncludeEndsWithSlash = New System.Windows.Forms.CheckBox()
        Me.label103 = New System.Windows.Forms.Label()
        Me.checkWithoutExternalStatus = New System.Windows.Forms.CheckBox()
        Me.label105 = New System.Windows.Forms.Label()
        Me.buttonTopPageUrl = New System.Windows.Forms.Button()
        Me.textTopPageUrl = New System.Windows.Forms.TextBox()
        Me.label101 = New System.Windows.Forms.Label()
        Me.label102 = New System.Windows.Forms.Label()
        Me.textTargetExtensions = New System.Windows.Forms.TextBox()
        Me.buttonInitialize = New System.Windows.Forms.Button()
        Me.group2.SuspendLayout()
        Me.group1.SuspendLayout()
        Me.SuspendLayout()
        '
        'label001
        '
        Me.label001.Location = New System.Drawing.Point(15, 15)
        Me.label001.Name = "label001"
        Me.label001.Size = New System.Drawing.Size(50, 19)
        Me.label001.TabIndex = 0
        Me.label001.Text = "サイト名 :"
        Me.label001.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'checkUseSitemapValue
        '
        Me.checkUseSitemapValue.AutoSize = True
        Me.checkUseSitemapValue.Checked = True
        Me.checkUseSitemapValue.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkUseSitemapValue.Location = New System.Drawing.Point(156, 151)
        Me.checkUseSitemapValue.Name = "checkUseSitemapValue"
        Me.checkUseSitemapValue.Size = New System.Drawing.Size(155, 16)
        Me.checkUseSitemapValue.TabIndex = 12
        Me.checkUseSitemapValue.Text = "既設サイトマップの値を優先"
        Me.checkUseSitemapValue.UseVisualStyleBackColor = True
        '
        'group2
        '
        Me.group2.Controls.Add(Me.checkOutputLoc)
        Me.group2.Controls.Add(Me.label202)
        Me.group2.Controls.Add(Me.checkIncludeTime)
        Me.group2.Controls.Add(Me.label208)
        Me.group2.Controls.Add(Me.textXmlns)
        Me.group2.Controls.Add(Me.label201)
        Me.group2.Controls.Add(Me.buttonSitemapLocalDirectory)
        Me.group2.Controls.Add(Me.buttonSitemapUrl)
        Me.group2.Controls.Add(Me.label206)
        Me.group2.Controls.Add(Me.textSitemapLocalDirectory)
        Me.group2.Controls.Add(Me.label207)
        Me.group2.Controls.Add(Me.checkUseSitemapValue)
        Me.group2.Controls.Add(Me.label205)
        Me.group2.Controls.Add(Me.checkOutputLastmod)
        Me.group2.Controls.Add(Me.comboDefaultPriority)
        Me.group2.Controls.Add(Me.comboDefaultChangefreq)
        Me.group2.Controls.Add(Me.checkOutputPriority)
        Me.group2.Controls.Add(Me.textSitemapUrl)
        Me.group2.Controls.Add(Me.label204)
        Me.group2.Controls.Add(Me.checkOutputChangefreq)
        Me.group2.Controls.Add(Me.label203)
        Me.group2.Location = New System.Drawing.Point(15, 195)
        Me.group2.Name = "group2"
        Me.group2.Size = New System.Drawing.Size(665, 235)
        Me.group2.TabIndex = 3
        Me.group2.TabStop = False
        Me.group2.Text = "サイトマップ"
        '
        'checkOutputLoc
        '
        Me.checkOutputLoc.AutoSize = True
        Me.checkOutputLoc.Checked = True
        Me.checkOutputLoc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkOutputLoc.Enabled = False
        Me.checkOutputLoc.Location = New System.Drawing.Point(156, 201)
        Me.checkOutputLoc.Name = "checkOutputLoc"
        Me.checkOutputLoc.Size = New System.Drawing.Size(46, 16)
        Me.checkOutputLoc.TabIndex = 17
        Me.checkOutputLoc.Text = "URL"
        Me.checkOutputLoc.UseVisualStyleBackColor = True
        '
        'label202
        '
        Me.label202.Location = New System.Drawing.Point(10, 50)
        Me.label202.Name = "label202"
        Me.label202.Size = New System.Drawing.Size(140, 19)
        Me.label202.TabIndex = 2
        Me.label202.Text = "更新日付 :"
        Me.label202.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'checkIncludeTime
        '
        Me.checkIncludeTime.AutoSize = True
        Me.checkIncludeTime.Location = New System.Drawing.Point(156, 51)
        Me.checkIncludeTime.Name = "checkIncludeTime"
        Me.checkIncludeTime.Size = New System.Drawing.Size(88, 16)
        Me.checkIncludeTime.TabIndex = 3
        Me.checkIncludeTime.Text = "時間を含める"
        Me.checkIncludeTime.UseVisualStyleBackColor = True
        '
        'label208
        '
        Me.label208.Location = New System.Drawing.Point(10, 200)
        Me.label208.Name = "label208"
        Me.label208.Size = New System.Drawing.Size(140, 19)
        Me.label208.TabIndex = 16
        Me.label208.Text = "出力項目 :"
        Me.label208.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'textXmlns
        '
        Me.textXmlns.Location = New System.Drawing.Point(155, 25)
        Me.textXmlns.Name = "textXmlns"
        Me.textXmlns.Size = New System.Drawing.Size(400, 19)
        Me.textXmlns.TabIndex = 1
        '
        'label201
        '
        Me.label201.Location = New System.Drawing.Point(10, 25)
        Me.label201.Name = "label201"
        Me.label201.Size = New System.Drawing.Size(140, 19)
        Me.label201.TabIndex = 0
        Me.label201.Text = "xmlns :"
        Me.label201.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'buttonSitemapLocalDirectory
        '
        Me.buttonSitemapLocalDirectory.Location = New System.Drawing.Point(565, 173)
        Me.buttonSitemapLocalDirectory.Name = "buttonSitemapLocalDirectory"
        Me.buttonSitemapLocalDirectory.Size = New System.Drawing.Size(90, 23)
        Me.buttonSitemapLocalDirectory.TabIndex = 15
        Me.buttonSitemapLocalDirectory.Text = "選択"
        Me.buttonSitemapLocalDirectory.UseVisualStyleBackColor = True
        '
        'buttonSitemapUrl
        '
        Me.buttonSitemapUrl.Location = New System.Drawing.Point(565, 123)
        Me.buttonSitemapUrl.Name = "buttonSitemapUrl"
        Me.buttonSitemapUrl.Size = New System.Drawing.Size(90, 23)
        Me.buttonSitemapUrl.TabIndex = 10
        Me.buttonSitemapUrl.Text = "表示"
        Me.buttonSitemapUrl.UseVisualStyleBackColor = True
        '
        'label206
        '
        Me.label206.Location = New System.Drawing.Point(10, 150)
        Me.label206.Name = "label206"
        Me.label206.Size = New System.Drawing.Size(140, 19)
        Me.label206.TabIndex = 11
        Me.label206.Text = "設定方法 :"
        Me.label206.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'textSitemapLocalDirectory
        '
        Me.textSitemapLocalDirectory.Location = New System.Drawing.Point(155, 175)
        Me.textSitemapLocalDirectory.Name = "textSitemapLocalDirectory"
        Me.textSitemapLocalDirectory.Size = New System.Drawing.Size(400, 19)
        Me.textSitemapLocalDirectory.TabIndex = 14
        '
        'label207
        '
        Me.label207.Location = New System.Drawing.Point(10, 175)
        Me.label207.Name = "label207"
        Me.label207.Size = New System.Drawing.Size(140, 19)
        Me.label207.TabIndex = 13
        Me.label207.Text = "ローカル保存フォルダ :"
        Me.label207.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label205
        '
        Me.label205.Location = New System.Drawing.Point(10, 125)
        Me.label205.Name = "label205"
        Me.label205.Size = New System.Drawing.Size(140, 19)
        Me.label205.TabIndex = 8
        Me.label205.Text = "既設サイトマップURL :"
        Me.label205.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'checkOutputLastmod
        '
        Me.checkOutputLastmod.AutoSize = True
        Me.checkOutputLastmod.Checked = True
        Me.checkOutputLastmod.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkOutputLastmod.Location = New System.Drawing.Point(210, 201)
        Me.checkOutputLastmod.Name = "checkOutputLastmod"
        Me.checkOutputLastmod.Size = New System.Drawing.Size(72, 16)
        Me.checkOutputLastmod.TabIndex = 18
        Me.checkOutputLastmod.Text = "更新日付"
        Me.checkOutputLastmod.UseVisualStyleBackColor = True
        '
        'comboDefaultPriority
        '
        Me.comboDefaultPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDefaultPriority.FormattingEnabled = True
        Me.comboDefaultPriority.Location = New System.Drawing.Point(155, 99)
        Me.comboDefaultPriority.Name = "comboDefaultPriority"
        Me.comboDefaultPriority.Size = New System.Drawing.Size(120, 20)
        Me.comboDefaultPriority.TabIndex = 7
        '
        'comboDefaultChangefreq
        '
        Me.comboDefaultChangefreq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDefaultChangefreq.FormattingEnabled = True
        Me.comboDefaultChangefreq.Location = New System.Drawing.Point(155, 74)
        Me.comboDefaultChangefreq.Name = "comboDefaultChangefreq"
        Me.comboDefaultChangefreq.Size = New System.Drawing.Size(120, 20)
        Me.comboDefaultChangefreq.TabIndex = 5
        '
        'checkOutputPriority
        '
        Me.checkOutputPriority.AutoSize = True
        Me.checkOutputPriority.Checked = True
        Me.checkOutputPriority.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkOutputPriority.Location = New System.Drawing.Point(345, 201)
        Me.checkOutputPriority.Name = "checkOutputPriority"
        Me.checkOutputPriority.Size = New System.Drawing.Size(60, 16)
        Me.checkOutputPriority.TabIndex = 20
        Me.checkOutputPriority.Text = "優先度"
        Me.checkOutputPriority.UseVisualStyleBackColor = True
        '
        'textSitemapUrl
        '
        Me.textSitemapUrl.Location = New System.Drawing.Point(155, 125)
        Me.textSitemapUrl.Name = "textSitemapUrl"
        Me.textSitemapUrl.Size = New System.Drawing.Size(400, 19)
        Me.textSitemapUrl.TabIndex = 9
        '
        'label204
        '
        Me.label204.Location = New System.Drawing.Point(10, 100)
        Me.label204.Name = "label204"
        Me.label204.Size = New System.Drawing.Size(140, 19)
        Me.label204.TabIndex = 6
        Me.label204.Text = "優先度 :"
        Me.label204.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'checkOutputChangefreq
        '
        Me.checkOutputChangefreq.AutoSize = True
        Me.checkOutputChangefreq.Checked = True
        Me.checkOutputChangefreq.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkOutputChangefreq.Location = New System.Drawing.Point(290, 201)
        Me.checkOutputChangefreq.Name = "checkOutputChangefreq"
        Me.checkOutputChangefreq.Size = New System.Drawing.Size(48, 16)
        Me.checkOutputChangefreq.TabIndex = 19
        Me.checkOutputChangefreq.Text = "頻度"
        Me.checkOutputChangefreq.UseVisualStyleBackColor = True
        '
        'label203
        '
        Me.label203.Location = New System.Drawing.Point(10, 75)
        Me.label203.Name = "label203"
        Me.label203.Size = New System.Drawing.Size(140, 19)
        Me.label203.TabIndex = 4
        Me.label203.Text = "頻度 :"
        Me.label203.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'buttonOk
        '
        Me.buttonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.buttonOk.Location = New System.Drawing.Point(474, 445)
        Me.buttonOk.Name = "buttonOk"
        Me.buttonOk.Size = New System.Drawing.Size(100, 23)
        Me.buttonOk.TabIndex = 5
        Me.buttonOk.Text = "OK"
        Me.buttonOk.UseVisualStyleBackColor = True
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(580, 445)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(100, 23)
        Me.buttonCancel.TabIndex = 6
        Me.buttonCancel.Text = "キャンセル"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'textSiteName
        '
        Me.textSiteName.Location = New System.Drawing.Point(70, 15)
        Me.textSiteName.Name = "textSiteName"
        Me.textSiteName.Size = New System.Drawing.Size(500, 19)
        Me.textSiteName.TabIndex = 1
        '
        'group1
        '
        Me.group1.Controls.Add(Me.label104)
        Me.group1.Controls.Add(Me.checkIncludeEndsWithSlash)
        Me.group1.Controls.Add(Me.label103)
        Me.group1.Controls.Add(Me.checkWithoutExternalStatus)
        Me.group1.Controls.Add(Me.label105)
        Me.group1.Controls.Add(Me.buttonTopPageUrl)
        Me.group1.Controls.Add(Me.textTopPageUrl)
        Me.group1.Controls.Add(Me.label101)
        Me.group1.Controls.Add(Me.label102)
        Me.group1.Controls.Add(Me.textTargetExtensions)
        Me.group1.Location = New System.Drawing.Point(15, 45)
        Me.group1.Name = "group1"
        Me.group1.Size = New System.Drawing.Size(665, 135)
        Me.group1.TabIndex = 2
        Me.group1.TabStop = False
        Me.group1.Text = "基本設定"
        '
        'label104
        '
        Me.label104.Location = New System.Drawing.Point(10, 75)
        Me.label104.Name = "label104"
        Me.label104.Size = New System.Drawing.Size(140, 19)
        Me.label104.TabIndex = 6
        Me.label104.Text = "他の取得対象 :"
        Me.label104.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'checkIncludeEndsWithSlash
        '
        Me.checkIncludeEndsWithSlash.AutoSize = True
        Me.checkIncludeEndsWithSlash.Checked = True
        Me.checkIncludeEndsWithSlash.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkIncludeEndsWithSlash.Location = New System.Drawing.Point(156, 76)
        Me.checkIncludeEndsWithSlash.Name = "checkIncludeEndsWithSlash"
        Me.checkIncludeEndsWithSlash.Size = New System.Drawing.Size(97, 16)
        Me.checkIncludeEndsWithSlash.TabIndex = 7
        Me.checkIncludeEndsWithSlash.Text = "/ で終わるURL"
        Me.checkIncludeEndsWithSlash.UseVisualStyleBackColor = True
        '
        'label103
        '
        Me.label103.Location = New System.Drawing.Point(560, 50)
        Me.label103.Name = "label103"
        Me.label103.Size = New System.Drawing.Size(100, 19)
        Me.label103.TabIndex = 5
        Me.label103.Text = "( スペース区切り )"
        Me.label103.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'checkWithoutExternalStatus
        '
        Me.checkWithoutExternalStatus.AutoSize = True
        Me.checkWithoutExternalStatus.Location = New System.Drawing.Point(156, 101)
        Me.checkWithoutExternalStatus.Name = "checkWithoutExternalStatus"
        Me.checkWithoutExternalStatus.Size = New System.Drawing.Size(195, 16)
        Me.checkWithoutExternalStatus.TabIndex = 9
        Me.checkWithoutExternalStatus.Text = "外部ページのステータスを取得しない"
        Me.checkWithoutExternalStatus.UseVisualStyleBackColor = True
        '
        'label105
        '
        Me.label105.Location = New System.Drawing.Point(10, 100)
        Me.label105.Name = "label105"
        Me.label105.Size = New System.Drawing.Size(140, 19)
        Me.label105.TabIndex = 8
        Me.label105.Text = "高速化 :"
        Me.label105.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'buttonTopPageUrl
        '
        Me.buttonTopPageUrl.Location = New System.Drawing.Point(565, 23)
        Me.buttonTopPageUrl.Name = "buttonTopPageUrl"
        Me.buttonTopPageUrl.Size = New System.Drawing.Size(90, 23)
        Me.buttonTopPageUrl.TabIndex = 2
        Me.buttonTopPageUrl.Text = "表示"
        Me.buttonTopPageUrl.UseVisualStyleBackColor = True
        '
        'textTopPageUrl
        '
        Me.textTopPageUrl.Location = New System.Drawing.Point(155, 25)
        Me.textTopPageUrl.Name = "textTopPageUrl"
        Me.textTopPageUrl.Size = New System.Drawing.Size(400, 19)
        Me.textTopPageUrl.TabIndex = 1
        '
        'label101
        '
        Me.label101.Location = New System.Drawing.Point(10, 25)
        Me.label101.Name = "label101"
        Me.label101.Size = New System.Drawing.Size(140, 19)
        Me.label101.TabIndex = 0
        Me.label101.Text = "トップページURL :"
        Me.label101.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label102
        '
        Me.label102.Location = New System.Drawing.Point(10, 50)
        Me.label102.Name = "label102"
        Me.label102.Size = New System.Drawing.Size(140, 19)
        Me.label102.TabIndex = 3
        Me.label102.Text = "取得対象ページの拡張子 :"
        Me.label102.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'textTargetExtensions
        '
        Me.textTargetExtensions.Location = New System.Drawing.Point(155, 50)
        Me.textTargetExtensions.Name = "textTargetExtensions"
        Me.textTargetExtensions.Size = New System.Drawing.Size(400, 19)
        Me.textTargetExtensions.TabIndex = 4
        Me.textTargetExtensions.Text = "html htm shtml shtm text txt asp aspx"
        '
        'buttonInitialize
        '
        Me.buttonInitialize.Location = New System.Drawing.Point(15, 445)
        Me.buttonInitialize.Name = "buttonInitialize"
        Me.buttonInitialize.Size = New System.Drawing.Size(100, 23)
        Me.buttonInitialize.TabIndex = 4
        Me.buttonInitialize.Text = "設定を初期化"
        Me.buttonInitialize.UseVisualStyleBackColor = True
        '
        'FormDlgSetup
        '
        Me.AcceptButton = Me.buttonOk
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(694, 482)
        Me.ControlBox = False
        Me.Controls.Add(Me.buttonInitialize)
        Me.Controls.Add(Me.group1)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOk)
        Me.Controls.Add(Me.group2)
        Me.Controls.Add(Me.textSiteName)
        Me.Controls.Add(Me.label001)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FormDlgSetup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "設定"
        Me.group2.ResumeLayout(False)
        Me.group2.PerformLayout()
        Me.group1.ResumeLayout(False)
        Me.group1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private label001 As System.Windows.Forms.Label
    Private checkUseSitemapValue As System.Windows.Forms.CheckBox
    Private group2 As System.Windows.Forms.GroupBox
    Private buttonOk As System.Windows.Forms.Button
    Private buttonCancel As System.Windows.Forms.Button
    Private textSiteName As System.Windows.Forms.TextBox
    Private group1 As System.Windows.Forms.GroupBox
    Private comboDefaultPriority As System.Windows.Forms.ComboBox
    Private comboDefaultChangefreq As System.Windows.Forms.ComboBox
    Private label204 As System.Windows.Forms.Label
    Private label203 As System.Windows.Forms.Label
    Private WithEvents buttonTopPageUrl As System.Windows.Forms.Button
    Private textTopPageUrl As System.Windows.Forms.TextBox
    Private label101 As System.Windows.Forms.Label
    Private label102 As System.Windows.Forms.Label
    Private textTargetExtensions As System.Windows.Forms.TextBox
    Private label206 As System.Windows.Forms.Label
    Private label208 As System.Windows.Forms.Label
    Private WithEvents buttonSitemapLocalDirectory As System.Windows.Forms.Button
    Private textSitemapUrl As System.Windows.Forms.TextBox
    Private label207 As System.Windows.Forms.Label
    Private checkOutputLastmod As System.Windows.Forms.CheckBox
    Private checkOutputPriority As System.Windows.Forms.CheckBox
    Private checkOutputChangefreq As System.Windows.Forms.CheckBox
    Private checkOutputLoc As System.Windows.Forms.CheckBox
    Private checkWithoutExternalStatus As System.Windows.Forms.CheckBox
    Private label105 As System.Windows.Forms.Label
    Private WithEvents buttonSitemapUrl As System.Windows.Forms.Button
    Private label205 As System.Windows.Forms.Label
    Private textSitemapLocalDirectory As System.Windows.Forms.TextBox
    Private WithEvents buttonInitialize As System.Windows.Forms.Button
    Private label201 As System.Windows.Forms.Label
    Private label103 As System.Windows.Forms.Label
    Private checkIncludeEndsWithSlash As System.Windows.Forms.CheckBox
    Private label104 As System.Windows.Forms.Label
    Private textXmlns As System.Windows.Forms.TextBox
    Private checkIncludeTime As System.Windows.Forms.CheckBox
    Private label202 As System.Windows.Forms.Label
End Class
End Namespace
