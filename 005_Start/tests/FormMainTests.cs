/*
 * Tests drive FormMain as a shown window and check the texts, menus and choice states it builds
 * from the settings file in the startup folder. The constructor and Dispose delete that file so
 * each test starts from the defaults the form writes, or from a file written with Save. Start
 * creates and shows the form and pumps messages, and M reads one of its controls by name. Both
 * tests share files in that folder, so the assembly turns off parallel test runs.
 */
using System;
using System.CodeDom.Compiler;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using System.Xml.Serialization;
using Microsoft.CSharp;
using Start;
using TestSupport;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>The Start launcher, through FormMain as Program creates it.</summary>
public class FormMainTests : IDisposable
{
    static readonly string Dir = Application.StartupPath;
    static readonly string SettingsPath = Path.Combine(Dir, "StartSettings.config");
    FormMain _form;

    public FormMainTests()
    {
        // File.Delete does not throw when the file is absent, so a first run works too; the marker
        // is removed so an earlier run cannot pass the launch check.
        File.Delete(SettingsPath);
        File.Delete(Path.Combine(Dir, "started.txt"));
    }

    public void Dispose()
    {
        if (_form != null) _form.Dispose();
        File.Delete(SettingsPath);
    }

    void Start()
    {
        _form = new FormMain();
        _form.Show();
        // Pumping pending messages lets work queued during Show run before the tests read any
        // control.
        Application.DoEvents();
    }

    T M<T>(string name) { return Member.Get<T>(_form, name); }

    static void Save(AppSettings settings)
    {
        using (FileStream stream = File.Create(SettingsPath))
            new XmlSerializer(typeof(AppSettings)).Serialize(stream, settings);
    }

    [Fact]
    public void Start_WritesDefaultSettingsAndShowsJapaneseTexts()
    {
        Start();

        AppSettings written;
        using (FileStream stream = File.OpenRead(SettingsPath))
            written = (AppSettings)new XmlSerializer(typeof(AppSettings)).Deserialize(stream);
        Assert.Equal("ja", written.Language);
        // The default first A1 file is the placeholder name, which does not exist here, so radioA1
        // is expected to stay disabled.
        Assert.Equal("XXXXX.exe", written.FileNameA1[0]);
        Assert.Equal("XXXXX 起動フォーム", _form.Text);
        Assert.Equal("ソフトウェアを起動", M<Button>("buttonStart").Text);
        Assert.Equal("グレード", M<GroupBox>("groupA").Text);
        // Only menu items left Available are counted, so this checks which of the ten download
        // entries the defaults show.
        Assert.Equal(new[] { "Microsoft .NET Framework 2.0", "Microsoft SQL Server Compact 3.5" },
            Enumerable.Range(1, 10).Select(i => M<ToolStripMenuItem>("menuDownload" + i)).Where(m => m.Available).Select(m => m.Text));
        Assert.False(M<RadioButton>("radioA1").Enabled);
        Assert.False(M<Button>("buttonStart").Enabled);
        Assert.StartsWith("* Microsoft Windows 2000", M<RichTextBox>("richRequirements").Text);
    }

    [Fact]
    public void Start_ReadsSettingsEnablesWhatExistsAndLaunchesTheChosenFile()
    {
        // The marker program is built into the startup folder and referenced by bare name in
        // FileNameA2[1].
        CompilerParameters parameters = new CompilerParameters { GenerateExecutable = true, OutputAssembly = Path.Combine(Dir, "Marker.exe") };
        CompilerResults built = new CSharpCodeProvider().CompileAssemblyFromSource(parameters,
            "class Marker { static void Main() { System.IO.File.WriteAllText(@\"" + Path.Combine(Dir, "started.txt") + "\", \"ok\"); } }");
        Assert.Empty(built.Errors);

        AppSettings settings = new AppSettings();
        settings.Language = "en";
        settings.ProductName = "Sitemap Link Manager";
        // Emptying the second download entry is expected to hide its menu item, leaving one
        // visible.
        settings.Download[1] = "";
        settings.FileNameA1[0] = "Missing.exe";
        settings.FileNameA2[0] = "Missing.exe";
        settings.FileNameA2[1] = "Marker.exe";
        Save(settings);
        Start();

        Assert.Equal("Sitemap Link Manager Start Form", _form.Text);
        Assert.Equal(new[] { "Microsoft .NET Framework 2.0" },
            Enumerable.Range(1, 10).Select(i => M<ToolStripMenuItem>("menuDownload" + i)).Where(m => m.Available).Select(m => m.Text));
        Assert.False(M<RadioButton>("radioA1").Enabled);
        // A2 lists Marker.exe at index 1, which exists, so A2 is expected enabled and checked
        // while A1, listing only Missing.exe, is not.
        Assert.True(M<RadioButton>("radioA2").Enabled && M<RadioButton>("radioA2").Checked);
        Assert.False(M<RadioButton>("radioB1").Enabled);
        Assert.True(M<RadioButton>("radioB2").Enabled);
        // Start is expected to stay disabled until a B choice is made.
        Assert.False(M<Button>("buttonStart").Enabled);

        M<RadioButton>("radioB2").Checked = true;
        Assert.True(M<Button>("buttonStart").Enabled);
        Assert.True(M<ToolStripMenuItem>("menuFileStart").Enabled);
        M<Button>("buttonStart").PerformClick();
        string mark = Path.Combine(Dir, "started.txt");
        // The launched program runs separately, so this polls up to 100 times at 100 ms, about ten
        // seconds, for its marker.
        for (int i = 0; i < 100 && !File.Exists(mark); i++) Thread.Sleep(100);
        Assert.True(File.Exists(mark));
    }
}
