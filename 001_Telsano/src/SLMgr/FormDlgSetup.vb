' Shows and edits one site's sitemap-generation settings, reading each value from the AwIni store
' under the site's ID when the form loads. Each value is written back on an OK close. Loading
' fills every control from the store, falling back to the built-in defaults. Closing with OK
' copies each control into the shared CurrentSiteValue object and persists the same value under
' the same section and key, so the in-memory settings and the store stay in step. The initialize
' button only resets the controls; nothing is saved until the dialog closes with OK.
Imports Telsano.Utility
Imports System.Text.RegularExpressions

Namespace SLMgr
Partial Public Class FormDlgSetup

#Region "■変数"
    Private _siteId As String
    ''' <summary>
    ''' Every GetValue and WriteValue call in this form passes _siteId as the section, so each
    ''' site's settings are kept apart.
    ''' </summary>
    Private _ini As New AwIni()
#End Region

#Region "■構築"

    ''' <summary>
    ''' siteId selects the settings section for loading and saving; siteName only seeds the name box
    ''' and is persisted under SiteName on an OK close.
    ''' </summary>
    Public Sub New(ByVal siteId As String, ByVal siteName As String)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        Me.InitializeComponent()

        _siteId = siteId
        Me.textSiteName.Text = siteName

    End Sub

#End Region

#Region "■イベント"
    ''' <summary>
    ''' Each read passes its fallback as the third argument, and Load supplies the same defaults
    ''' that the initialize button restores.
    ''' </summary>
    Private Sub FormDlgSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.textTopPageUrl.Text = _ini.GetValue(_siteId, IniKeyValue.TopPageUrl, "")
        Me.textTargetExtensions.Text = _ini.GetValue(_siteId, IniKeyValue.TargetExtensions, CurrentSiteValue.TargetExtensionsDefaultValue)
        ' Boolean.Parse throws on text other than True or False, in any letter case. A bad stored
        ' value therefore leaves that checkbox, and any later one in the same Try, at its designer
        ' state.
        Try
            Me.checkIncludeEndsWithSlash.Checked = Boolean.Parse(_ini.GetValue(_siteId, IniKeyValue.IncludeEndsWithSlash, Boolean.TrueString))
            ' The checkbox is the inverse of the stored flag: a stored True leaves it unchecked.
            Me.checkWithoutExternalStatus.Checked = Not Boolean.Parse(_ini.GetValue(_siteId, IniKeyValue.IncludeExternalDetailed, Boolean.TrueString))
        Catch
        End Try
        Me.textXmlns.Text = _ini.GetValue(_siteId, IniKeyValue.Xmlns, CurrentSiteValue.XmlnsDefaultValue)
        Try
            Me.checkIncludeTime.Checked = Boolean.Parse(_ini.GetValue(_siteId, IniKeyValue.IncludeTime, Boolean.FalseString))
        Catch
        End Try
        ' The combo lists the changefreq constants in order from most to least frequent.
        Me.comboDefaultChangefreq.Items.Add(ChangefreqValue.Always)
        Me.comboDefaultChangefreq.Items.Add(ChangefreqValue.Hourly)
        Me.comboDefaultChangefreq.Items.Add(ChangefreqValue.Daily)
        Me.comboDefaultChangefreq.Items.Add(ChangefreqValue.Weekly)
        Me.comboDefaultChangefreq.Items.Add(ChangefreqValue.Monthly)
        Me.comboDefaultChangefreq.Items.Add(ChangefreqValue.Yearly)
        Me.comboDefaultChangefreq.Items.Add(ChangefreqValue.Never)
        ' An empty stored value is replaced by Monthly, so the combo never starts blank.
        Me.comboDefaultChangefreq.Text = _ini.GetValue(_siteId, IniKeyValue.DefaultChangefreq, ChangefreqValue.Monthly)
        If Me.comboDefaultChangefreq.Text = "" Then Me.comboDefaultChangefreq.Text = ChangefreqValue.Monthly

        Me.comboDefaultPriority.Items.Add("1.0")
        Me.comboDefaultPriority.Items.Add("0.9")
        Me.comboDefaultPriority.Items.Add("0.8")
        Me.comboDefaultPriority.Items.Add("0.7")
        Me.comboDefaultPriority.Items.Add("0.6")
        Me.comboDefaultPriority.Items.Add("0.5")
        Me.comboDefaultPriority.Items.Add("0.4")
        Me.comboDefaultPriority.Items.Add("0.3")
        Me.comboDefaultPriority.Items.Add("0.2")
        Me.comboDefaultPriority.Items.Add("0.1")
        Me.comboDefaultPriority.Items.Add("0.0")
        ' Priorities are kept as text from "1.0" down to "0.0". An empty stored value falls back
        ' to "0.5".
        Me.comboDefaultPriority.Text = _ini.GetValue(_siteId, IniKeyValue.DefaultPriority, "0.5")
        If Me.comboDefaultPriority.Text = "" Then Me.comboDefaultPriority.Text = "0.5"
        Me.textSitemapUrl.Text = _ini.GetValue(_siteId, IniKeyValue.SitemapUrl, "")
        Try
            Me.checkUseSitemapValue.Checked = Boolean.Parse(_ini.GetValue(_siteId, IniKeyValue.UseSitemapValue, Boolean.TrueString))
        Catch
        End Try

        Me.textSitemapLocalDirectory.Text = _ini.GetValue(_siteId, IniKeyValue.SitemapLocalDirectory, "")
        Try
            Me.checkOutputLastmod.Checked = Boolean.Parse(_ini.GetValue(_siteId, IniKeyValue.OutputLastmod, Boolean.TrueString))
            Me.checkOutputChangefreq.Checked = Boolean.Parse(_ini.GetValue(_siteId, IniKeyValue.OutputChangefreq, Boolean.TrueString))
            Me.checkOutputPriority.Checked = Boolean.Parse(_ini.GetValue(_siteId, IniKeyValue.OutputPriority, Boolean.TrueString))
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Any DialogResult other than OK, such as Cancel or closing with the title bar button, skips
    ''' this block and discards the edits.
    ''' </summary>
    Private Sub FormDlgSetup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            ' Each setting is set on CurrentSiteValue first and then written from that property,
            ' so memory and the store hold the same text.
            CurrentSiteValue.SiteName = Me.textSiteName.Text
            _ini.WriteValue(_siteId, IniKeyValue.SiteName, CurrentSiteValue.SiteName)

            CurrentSiteValue.TopPageUrl = Me.textTopPageUrl.Text
            _ini.WriteValue(_siteId, IniKeyValue.TopPageUrl, CurrentSiteValue.TopPageUrl)

            ' The extension text is normalized to alphanumeric runs joined by single spaces. For
            ' example, "html, .HTM;php" matches "html", "HTM" and "php" and is stored as "html HTM
            ' php".
            Dim pattern As String = "(?i)[0-9a-z]+"
            Dim mc As MatchCollection = Regex.Matches(Me.textTargetExtensions.Text, pattern)
            ' If there are no matches, for example empty or punctuation-only input, an empty
            ' string is stored rather than the default.
            If 0 < mc.Count Then
                Dim extensions As String = ""
                Dim m As System.Text.RegularExpressions.Match
                For Each m In mc
                    extensions += m.Value & " "
                Next
                extensions = extensions.Trim()

                CurrentSiteValue.TargetExtensions = extensions
            Else
                CurrentSiteValue.TargetExtensions = ""
            End If
            _ini.WriteValue(_siteId, IniKeyValue.TargetExtensions, CurrentSiteValue.TargetExtensions)

            CurrentSiteValue.IncludeEndsWithSlash = Me.checkIncludeEndsWithSlash.Checked
            _ini.WriteValue(_siteId, IniKeyValue.IncludeEndsWithSlash, CurrentSiteValue.IncludeEndsWithSlash.ToString())

            ' Inverted back so that the stored flag means "include external details", matching the
            ' inversion in Load.
            CurrentSiteValue.IncludeExternalDetailed = Not Me.checkWithoutExternalStatus.Checked
            _ini.WriteValue(_siteId, IniKeyValue.IncludeExternalDetailed, CurrentSiteValue.IncludeExternalDetailed.ToString())

            CurrentSiteValue.Xmlns = Me.textXmlns.Text
            _ini.WriteValue(_siteId, IniKeyValue.Xmlns, CurrentSiteValue.Xmlns)

            ' Only the boolean is persisted; the lastmod format is rebuilt from it here, giving a
            ' date with time and offset when checked and a date alone otherwise.
            If Me.checkIncludeTime.Checked Then
                CurrentSiteValue.LastmodFormat = LastmodFormatValue.yyyyMMddTHHmmsszzz
            Else
                CurrentSiteValue.LastmodFormat = LastmodFormatValue.yyyyMMdd
            End If
            ' The checkbox state is written directly, because CurrentSiteValue keeps the format
            ' rather than the flag.
            _ini.WriteValue(_siteId, IniKeyValue.IncludeTime, Me.checkIncludeTime.Checked.ToString())

            CurrentSiteValue.DefaultChangefreq = Me.comboDefaultChangefreq.Text
            _ini.WriteValue(_siteId, IniKeyValue.DefaultChangefreq, CurrentSiteValue.DefaultChangefreq)

            CurrentSiteValue.DefaultPriority = Me.comboDefaultPriority.Text
            _ini.WriteValue(_siteId, IniKeyValue.DefaultPriority, CurrentSiteValue.DefaultPriority)

            CurrentSiteValue.SitemapUrl = Me.textSitemapUrl.Text
            _ini.WriteValue(_siteId, IniKeyValue.SitemapUrl, CurrentSiteValue.SitemapUrl)

            CurrentSiteValue.UseSitemapValue = Me.checkUseSitemapValue.Checked
            _ini.WriteValue(_siteId, IniKeyValue.UseSitemapValue, CurrentSiteValue.UseSitemapValue.ToString())

            CurrentSiteValue.SitemapLocalDirectory = Me.textSitemapLocalDirectory.Text
            _ini.WriteValue(_siteId, IniKeyValue.SitemapLocalDirectory, CurrentSiteValue.SitemapLocalDirectory)

            CurrentSiteValue.OutputLastmod = Me.checkOutputLastmod.Checked
            _ini.WriteValue(_siteId, IniKeyValue.OutputLastmod, CurrentSiteValue.OutputLastmod.ToString())

            CurrentSiteValue.OutputChangefreq = Me.checkOutputChangefreq.Checked
            _ini.WriteValue(_siteId, IniKeyValue.OutputChangefreq, CurrentSiteValue.OutputChangefreq.ToString())

            CurrentSiteValue.OutputPriority = Me.checkOutputPriority.Checked
            _ini.WriteValue(_siteId, IniKeyValue.OutputPriority, CurrentSiteValue.OutputPriority.ToString())
        End If
    End Sub

    ''' <summary>
    ''' The settings are reset only after the user confirms with Yes. The store is not changed until
    ''' the dialog later closes with OK.
    ''' </summary>
    Private Sub buttonInitialize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonInitialize.Click

        Dim message As String = "現在のサイトの設定を初期化してもいいですか。    "
        Dim result As DialogResult = MessageBox.Show(message, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If result = Windows.Forms.DialogResult.Yes Then
            Me.textTopPageUrl.Text = ""
            ' The same defaults as in Load, so a reset matches a site with no stored values.
            Me.textTargetExtensions.Text = CurrentSiteValue.TargetExtensionsDefaultValue
            Me.checkIncludeEndsWithSlash.Checked = True
            Me.checkWithoutExternalStatus.Checked = False
            Me.textXmlns.Text = CurrentSiteValue.XmlnsDefaultValue
            Me.checkIncludeTime.Checked = False
            Me.comboDefaultChangefreq.Text = ChangefreqValue.Monthly
            Me.comboDefaultPriority.Text = "0.5"
            Me.textSitemapUrl.Text = ""
            Me.checkUseSitemapValue.Checked = True
            Me.textSitemapLocalDirectory.Text = ""
            Me.checkOutputLoc.Checked = True
            Me.checkOutputLastmod.Checked = True
            Me.checkOutputChangefreq.Checked = True
            Me.checkOutputPriority.Checked = True
        End If
    End Sub

    Private Sub buttonTopPageUrl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonTopPageUrl.Click
        If Me.textTopPageUrl.Text.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse Me.textTopPageUrl.Text.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
            Try
                System.Diagnostics.Process.Start(Me.textTopPageUrl.Text)
            Catch
            End Try
        End If
    End Sub
    Private Sub buttonSitemapUrl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonSitemapUrl.Click
        If Me.textSitemapUrl.Text.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse Me.textSitemapUrl.Text.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
            Try
                System.Diagnostics.Process.Start(Me.textSitemapUrl.Text)
            Catch
            End Try
        End If
    End Sub
    Private Sub buttonSitemapLocalDirectory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonSitemapLocalDirectory.Click
        ' The picker opens on the current text, and Cancel leaves the text box unchanged.
        Dim dlg As New FolderBrowserDialog()
        dlg.Description = "ローカル保存フォルダ"
        dlg.SelectedPath = Me.textSitemapLocalDirectory.Text
        Dim result As DialogResult = dlg.ShowDialog()
        If result = Windows.Forms.DialogResult.OK Then
            Me.textSitemapLocalDirectory.Text = dlg.SelectedPath
        End If
        ' The dialog is disposed explicitly because it was created with New and not placed on the
        ' form.
        dlg.Dispose()
    End Sub
#End Region

End Class
End Namespace
