/*
 * Drives the license dialog against a temporary ini file and binary file, which both hold the
 * trial start as DateTime ticks. The tests check that building the dialog records or reconciles
 * that date, and that the trial and register buttons accept or refuse keys. Press fills the key
 * box, clicks a button, closes the dialog if it stayed open, and collects every message shown. The
 * assembly attribute makes the tests run one after another.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Telsano.AppCommon;
using Telsano.Utility;
using TestSupport;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>
/// 003's AwDlgLicense. The key handed in is one nobody can type, so only the trial opens
/// the dialog; no test registers.
/// </summary>
public class LicenseTests : IDisposable
{
    const string Product = "Sitemap Link Manager";
    const string UntypeableKey = "\u0001\u0002-no-key";
    /// <summary>
    /// Each test gets its own directory, which Dispose removes together with both files.
    /// </summary>
    readonly string _dir = Files.TempDir();
    readonly string _iniPath, _binPath;

    public LicenseTests()
    {
        _iniPath = Path.Combine(_dir, "license.ini");
        _binPath = Path.Combine(_dir, "license.bin");
    }

    public void Dispose()
    {
        Directory.Delete(_dir, true);
    }

    AwDlgLicense Dialog()
    {
        return new AwDlgLicense(_iniPath, _binPath, 30, 12, UntypeableKey, 4);
    }

    /// <summary>
    /// Parses the SD value of the product's section as ticks; a missing value falls back to "0",
    /// which gives DateTime.MinValue.
    /// </summary>
    DateTime IniDate { get { return new DateTime(long.Parse(new AwIni(_iniPath).GetValue(Product, "SD", "0"))); } }

    /// <summary>
    /// The bin file keeps the start date as an 8-byte tick count at byte offset 256, and the setter
    /// overwrites just those bytes, creating the file if needed.
    /// </summary>
    DateTime BinDate
    {
        get
        {
            byte[] data = File.ReadAllBytes(_binPath);
            return new DateTime(BitConverter.ToInt64(data, 256));
        }
        set
        {
            using (FileStream stream = new FileStream(_binPath, FileMode.OpenOrCreate))
            {
                stream.Position = 256;
                stream.Write(BitConverter.GetBytes(value.Ticks), 0, 8);
            }
        }
    }

    /// <summary>Shows the dialog, types into the key box, presses a button and reports the messages.</summary>
    static string[] Press(AwDlgLicense dialog, Func<Form, string> key, string button, out bool stayed)
    {
        bool open = false;
        var messages = Dialogs.MessagesOf(() => dialog.ShowDialog(), form =>
        {
            Member.Get<TextBox>(form, "textLicenseKey").Text = key(form);
            Dialogs.Click(button)(form);
            // A DialogResult still at None means the button refused and left the dialog up, so 終了
            // closes it and ShowDialog can return.
            open = form.DialogResult == DialogResult.None;
            if (open) Dialogs.Click("終了")(form);
        }, Dialogs.Click("OK"));
        stayed = open;
        return messages.ToArray();
    }

    static string ShownKey(Form form)
    {
        return Member.Get<Label>(form, "labelTrialKey").Text;
    }

    [Fact]
    public void Trial_ShownKeyIsAcceptedWithTheDaysLeftAndTheStartDateIsRecorded()
    {
        DateTime before = DateTime.Now;
        AwDlgLicense dialog = Dialog();
        Assert.InRange(IniDate, before, DateTime.Now);
        // Building the dialog alone writes the same start ticks to both files.
        Assert.Equal(IniDate, BinDate);
        Assert.False(dialog.Registered);

        bool stayed;
        Assert.Equal(new[] { "試用期間は残り 30 日です。" }, Press(dialog, ShownKey, "試用", out stayed));
        Assert.False(stayed);
        Assert.Equal(DialogResult.OK, dialog.DialogResult);
        Assert.Matches("^[0-9]{4}-[0-9]{4}-[0-9]{4}$", ShownKey(dialog));
    }

    [Fact]
    public void Trial_TheEarlierDateWinsAndAFutureDateIsPulledBack()
    {
        DateTime tenDaysAgo = DateTime.Now.AddDays(-10);
        new AwIni(_iniPath).WriteValue(Product, "SD", tenDaysAgo.Ticks.ToString());
        Dialog().Dispose();
        Assert.Equal(tenDaysAgo, BinDate);

        DateTime twentyDaysAgo = DateTime.Now.AddDays(-20);
        BinDate = twentyDaysAgo;
        AwDlgLicense dialog = Dialog();
        // The earlier bin date wins and is copied to the ini. Thirty days left on the first day,
        // minus 20 days elapsed, leaves the 10 shown below.
        Assert.Equal(twentyDaysAgo, IniDate);
        bool stayed;
        Assert.Equal(new[] { "試用期間は残り 10 日です。" }, Press(dialog, ShownKey, "試用", out stayed));

        File.Delete(_iniPath);
        // Clears any file attributes before the setter writes to the bin file.
        File.SetAttributes(_binPath, FileAttributes.Normal);
        // A future start date is not kept: both files are reset to the moment the dialog is built.
        BinDate = DateTime.Now.AddDays(5);
        DateTime before = DateTime.Now;
        Dialog().Dispose();
        Assert.InRange(BinDate, before, DateTime.Now);
        Assert.Equal(BinDate, IniDate);
    }

    [Fact]
    public void Trial_WrongKeyAndExpiredTrialAreRefusedAndTheDialogStays()
    {
        bool stayed;
        Assert.Equal(new[] { "入力された試用キーが正しくありません。" }, Press(Dialog(), form => "0000-0000-000", "試用", out stayed));
        Assert.True(stayed);

        // Thirty-one days back passes the end of the 30-day trial, so even the shown key is
        // refused.
        new AwIni(_iniPath).WriteValue(Product, "SD", DateTime.Now.AddDays(-31).Ticks.ToString());
        Assert.Equal(new[] { "試用期間は終わりました。ライセンスキーを入力してください。" }, Press(Dialog(), ShownKey, "試用", out stayed));
        Assert.True(stayed);
    }

    [Fact]
    public void Register_WrongKeyIsRefused()
    {
        AwDlgLicense dialog = Dialog();
        bool stayed;
        Assert.Equal(new[] { "入力されたライセンスキーが正しくありません。" }, Press(dialog, form => "ABCD-EFGH", "登録", out stayed));
        Assert.True(stayed);
        // A new dialog over the same files is still unregistered.
        Assert.False(Dialog().Registered);
    }
}
