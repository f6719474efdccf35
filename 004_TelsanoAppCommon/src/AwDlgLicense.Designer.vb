Partial Class AwDlgLicense
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.buttonExit = New System.Windows.Forms.Button()
        Me.buttonTry = New System.Windows.Forms.Button()
        Me.buttonRegister = New System.Windows.Forms.Button()
        Me.textLicenseKey = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.labelTrialKey = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'buttonExit
        '
        Me.buttonExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonExit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonExit.Location = New System.Drawing.Point(375, 83)
        Me.buttonExit.Name = "buttonExit"
        Me.buttonExit.Size = New System.Drawing.Size(80, 23)
        Me.buttonExit.TabIndex = 6
        Me.buttonExit.Text = "終了"
        '
        'buttonTry
        '
        Me.buttonTry.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.buttonTry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonTry.Location = New System.Drawing.Point(290, 83)
        Me.buttonTry.Name = "buttonTry"
        Me.buttonTry.Size = New System.Drawing.Size(80, 23)
        Me.buttonTry.TabIndex = 5
        Me.buttonTry.Text = "試用"
        '
        'buttonRegister
        '
        Me.buttonRegister.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.buttonRegister.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonRegister.Location = New System.Drawing.Point(205, 83)
        Me.buttonRegister.Name = "buttonRegister"
        Me.buttonRegister.Size = New System.Drawing.Size(80, 23)
        Me.buttonRegister.TabIndex = 4
        Me.buttonRegister.Text = "登録"
        '
        'textLicenseKey
        '
        Me.textLicenseKey.Location = New System.Drawing.Point(155, 46)
        Me.textLicenseKey.Name = "textLicenseKey"
        Me.textLicenseKey.Size = New System.Drawing.Size(300, 19)
        Me.textLicenseKey.TabIndex = 3
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(10, 45)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(140, 20)
        Me.label2.TabIndex = 2
        Me.label2.Text = "ライセンスキー (試用キー) :"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(10, 15)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(140, 20)
        Me.label1.TabIndex = 0
        Me.label1.Text = "今回の試用キー :"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelTrialKey
        '
        Me.labelTrialKey.Location = New System.Drawing.Point(155, 15)
        Me.labelTrialKey.Name = "labelTrialKey"
        Me.labelTrialKey.Size = New System.Drawing.Size(250, 20)
        Me.labelTrialKey.TabIndex = 1
        Me.labelTrialKey.Text = "XXXXX"
        Me.labelTrialKey.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AwDlgLicense
        '
        Me.AcceptButton = Me.buttonRegister
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.buttonExit
        Me.ClientSize = New System.Drawing.Size(474, 122)
        Me.ControlBox = False
        Me.Controls.Add(Me.labelTrialKey)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.buttonExit)
        Me.Controls.Add(Me.buttonTry)
        Me.Controls.Add(Me.buttonRegister)
        Me.Controls.Add(Me.textLicenseKey)
        Me.Controls.Add(Me.label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AwDlgLicense"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ライセンス登録"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private buttonExit As System.Windows.Forms.Button
    Private WithEvents buttonTry As System.Windows.Forms.Button
    Private WithEvents buttonRegister As System.Windows.Forms.Button
    Private textLicenseKey As System.Windows.Forms.TextBox
    Private label2 As System.Windows.Forms.Label
    Private label1 As System.Windows.Forms.Label
    Private labelTrialKey As System.Windows.Forms.Label
End Class
