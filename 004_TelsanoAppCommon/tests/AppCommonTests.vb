Imports System.IO
Imports System.Text
Imports Telsano.AppCommon
Imports TestSupport
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The library's AwDlgLicense and AwUpdateCheck. The key handed in is one nobody can type, so
''' only the trial opens the dialog; no test registers.
''' </summary>
Public Class AppCommonTests
    Implements IDisposable

    Private Shared ReadOnly UntypeableKey As String = ChrW(1) & ChrW(2) & "-no-key"
    ''' <summary>
    ''' A fresh folder per test, so the dialog always starts from missing or test-written files.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "appcommon-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _iniPath As String = Path.Combine(_dir, "license.ini")
    Private ReadOnly _binPath As String = Path.Combine(_dir, "license.bin")

    Public Sub New()
        Directory.CreateDirectory(_dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(_dir, True)
    End Sub

    Private Function Dialog() As AwDlgLicense
        ' The third argument is the trial length: a fresh trial reports 14 days left.
        Return New AwDlgLicense(_iniPath, _binPath, 14, 8, UntypeableKey, 0)
    End Function

    ''' <summary>The start date in the ini, under the section the dialog names after the product.</summary>
    Private Property IniDate As DateTime
        Get
            Dim line As String = File.ReadAllLines(_iniPath).First(Function(l) l.StartsWith("SD="))
            ' The value after SD= is a DateTime in ticks, written in decimal; First throws if the
            ' line is missing.
            Return New DateTime(Long.Parse(line.Substring(3)))
        End Get
        Set(value As DateTime)
            Dim product = CType(Attribute.GetCustomAttribute(GetType(AwDlgLicense).Assembly, GetType(Reflection.AssemblyProductAttribute)), Reflection.AssemblyProductAttribute)
            ' Replaces the whole file, so any other key the dialog wrote is dropped.
            File.WriteAllText(_iniPath, "[" & product.Product & "]" & vbLf & "SD=" & value.Ticks & vbLf)
        End Set
    End Property

    Private Property BinDate As DateTime
        Get
            ' The date is the eight bytes at offset 256, read as Int64 ticks.
            Return New DateTime(BitConverter.ToInt64(File.ReadAllBytes(_binPath), 256))
        End Get
        Set(value As DateTime)
            ' OpenOrCreate keeps the rest of an existing file and overwrites only these eight
            ' bytes.
            Using stream As New FileStream(_binPath, FileMode.OpenOrCreate)
                stream.Position = 256
                stream.Write(BitConverter.GetBytes(value.Ticks), 0, 8)
            End Using
        End Set
    End Property

    ''' <summary>Shows the dialog, types a key, presses a button and reports the messages and whether it stayed open.</summary>
    Private Shared Function Press(dlg As AwDlgLicense, key As Func(Of Form, String), button As String, ByRef stayed As Boolean) As String()
        Dim open As Boolean = False
        Dim messages = Dialogs.MessagesOf(Sub() dlg.ShowDialog(),
                                          Sub(form)
                                              Member.Get(Of TextBox)(form, "textLicenseKey").Text = key(form)
                                              Dialogs.Click(button)(form)
                                              ' Evaluated after the click has returned, by which
                                              ' point any message box has already had its OK;
                                              ' DialogResult still None means the dialog refused
                                              ' to close.
                                              open = form.DialogResult = DialogResult.None
                                              ' Closes a dialog left open so that ShowDialog
                                              ' returns.
                                              If open Then Dialogs.Click("終了")(form)
                                          End Sub,
                                          Dialogs.Click("OK"))
        ' VB lambdas cannot capture a ByRef parameter, hence the local open copied out here.
        stayed = open
        Return messages.ToArray()
    End Function

    Private Shared Function ShownKey(form As Form) As String
        ' The trial key the dialog displays, which the trial button accepts.
        Return Member.Get(Of Label)(form, "labelTrialKey").Text
    End Function

    <Fact>
    Public Sub Trial_ShownKeyIsAcceptedWithTheDaysLeftAndTheDateIsKeptInBothFiles()
        Dim before As DateTime = DateTime.Now
        Dim dlg As AwDlgLicense = Dialog()
        ' Creating the dialog alone writes the start date to the INI, stamped between before and
        ' now.
        Assert.InRange(IniDate, before, DateTime.Now)
        Assert.Equal(IniDate, BinDate)
        Assert.False(dlg.Registered)
        Assert.Matches("^[0-9]{4}-[0-9]{4}$", ShownKey(dlg))
        Dim stayed As Boolean
        ' A fresh trial shows all 14 days, and a correct key closes the dialog.
        Assert.Equal(New String() {"試用期間は残り 14 日です。"}, Press(dlg, AddressOf ShownKey, "試用", stayed))
        Assert.False(stayed)
    End Sub

    <Fact>
    Public Sub Trial_TheEarlierDateWinsAndAFutureDateIsPulledBack()
        Dim fiveDaysAgo As DateTime = DateTime.Now.AddDays(-5)
        IniDate = fiveDaysAgo
        Dialog().Dispose()
        ' With no bin file yet, the INI date is copied into it.
        Assert.Equal(fiveDaysAgo, BinDate)

        Dim nineDaysAgo As DateTime = DateTime.Now.AddDays(-9)
        BinDate = nineDaysAgo
        Dim dlg As AwDlgLicense = Dialog()
        ' The bin's date is earlier, so it overwrites the INI's.
        Assert.Equal(nineDaysAgo, IniDate)
        Dim stayed As Boolean
        ' Nine days used out of 14 leaves 5.
        Assert.Equal(New String() {"試用期間は残り 5 日です。"}, Press(dlg, AddressOf ShownKey, "試用", stayed))

        File.Delete(_iniPath)
        ' A start date in the future is pulled back to now in both files.
        BinDate = DateTime.Now.AddDays(3)
        Dim beforeNew As DateTime = DateTime.Now
        Dialog().Dispose()
        Assert.InRange(BinDate, beforeNew, DateTime.Now)
        Assert.Equal(BinDate, IniDate)
    End Sub

    <Fact>
    Public Sub Trial_WrongKeyAndExpiredTrialAreRefused()
        Dim stayed As Boolean
        ' A malformed key keeps the dialog open.
        Assert.Equal(New String() {"入力された試用キーが正しくありません。"}, Press(Dialog(), Function(f) "1111-111", "試用", stayed))
        Assert.True(stayed)
        ' 15 days back is past the 14-day trial, so even the shown key is refused.
        IniDate = DateTime.Now.AddDays(-15)
        Assert.Equal(New String() {"試用期間は終わりました。ライセンスキーを入力してください。"}, Press(Dialog(), AddressOf ShownKey, "試用", stayed))
        Assert.True(stayed)
    End Sub

    <Fact>
    Public Sub Register_WrongKeyIsRefused()
        Dim stayed As Boolean
        Assert.Equal(New String() {"入力されたライセンスキーが正しくありません。"}, Press(Dialog(), Function(f) "AB-CD-EF", "登録", stayed))
        Assert.True(stayed)
        ' A new dialog reading the same files is still unregistered.
        Assert.False(Dialog().Registered)
    End Sub

    <Fact>
    Public Sub UpdateCheck_ReadsTheEntryAndSaysLatestNewerOrUnreachable()
        Using web As New WebSite()
            ' The 017 entry comes first, so the lookup has to match by id rather than take the
            ' first item.
            Dim xml As String = "<?xml version=""1.0""?><updateinfo xmlns=""http://www.vendor.example/updateinfo""><item><id>017</id><version>9.9</version></item>" &
                                "<item><id>018</id><name>SLM</name><version>{0}</version><url>http://www.vendor.example/ja/soft/018.html</url>" &
                                "<date>2026-12-01</date><message>Fixes.</message></item></updateinfo>"
            web.Add("/u.xml", String.Format(xml, "1.0.0.0"))
            Dim check As New AwUpdateCheck(web.Root & "u.xml", Encoding.UTF8)
            Dim info As AwUpdateInfo = check.GetUpdateInfo("018")
            Assert.Equal(New String() {"018", "SLM", "1.0.0.0", "http://www.vendor.example/ja/soft/018.html", "2026-12-01", "Fixes."},
                         New String() {info.Id, info.Name, info.Version, info.Url, info.Date, info.Message})
            ' An id not in the file yields empty fields.
            Assert.Equal("", check.GetUpdateInfo("019").Version)
            Assert.Equal(New String() {"このソフトウェアは最新版です。"}, Dialogs.MessagesOf(Sub() check.ExecuteUpdateCheck("018"), Dialogs.Click("OK")))

            web.Add("/u.xml", String.Format(xml, "1.1"))
            ' An upper-case scheme is accepted.
            check = New AwUpdateCheck("HTTP://127.0.0.1:" & web.Port & "/u.xml", Encoding.UTF8)
            Dim newer As String = Dialogs.MessagesOf(Sub() check.ExecuteUpdateCheck("018"), Dialogs.Click("No")).Single()
            Assert.StartsWith("このソフトウェアはアップデートされました。", newer)
            Assert.Contains("最新版のバージョン： 1.1", newer)
            ' The entry's message text is included in the prompt.
            Assert.Contains("Fixes.", newer)
            Assert.EndsWith("ダウンロードしますか?", newer)
        End Using
        ' Nothing listens on this loopback port, so the fetch fails and the unreachable message is
        ' shown.
        Dim gone As New AwUpdateCheck("http://127.0.0.1:9/u.xml", Encoding.UTF8)
        Assert.Equal(New String() {"アップデート情報を取得できませんでした。"}, Dialogs.MessagesOf(Sub() gone.ExecuteUpdateCheck("018"), Dialogs.Click("OK")))
    End Sub

End Class
