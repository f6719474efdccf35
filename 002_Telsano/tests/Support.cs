/*
 * Test helpers for driving a WinForms application from xUnit. Dialogs answers modal dialogs from a
 * WinForms timer that keeps firing while a modal loop runs. Member reads private fields by
 * reflection. WebSite serves fixed pages from a background thread through HttpListener on a free
 * loopback port, and Files makes a unique temporary folder. A Dialogs must exist before the call
 * that opens dialogs and be disposed after that call returns, which Run and MessagesOf do with
 * using.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Windows.Forms;

namespace TestSupport
{
    /// <summary>
    /// Answers the modal dialogs a call opens, in order, from a WinForms timer, and records the
    /// text of each message box.
    /// </summary>
    public class Dialogs : IDisposable
    {
        /// <summary>
        /// Consumed in the order dialogs appear; once it is empty, any further dialog is just
        /// closed.
        /// </summary>
        private readonly Queue<Action<Form>> _answers;
        /// <summary>
        /// A dialog stays open for several ticks; this set makes sure each one is answered only
        /// once.
        /// </summary>
        private readonly HashSet<Form> _seen = new HashSet<Form>();
        private readonly System.Windows.Forms.Timer _timer = new System.Windows.Forms.Timer();
        public readonly List<string> Messages = new List<string>();

        public Dialogs(params Action<Form>[] answers)
        {
            _answers = new Queue<Action<Form>>(answers);
            _timer.Interval = 100;
            _timer.Tick += (s, e) => Tick();
            _timer.Start();
        }

        public static void Run(Action call, params Action<Form>[] answers)
        {
            using (Dialogs d = new Dialogs(answers)) call();
        }

        public static List<string> MessagesOf(Action call, params Action<Form>[] answers)
        {
            using (Dialogs d = new Dialogs(answers)) { call(); return d.Messages; }
        }

        private void Tick()
        {
            // The last unanswered modal form is taken, so when an answer opens a dialog of its
            // own, the newest one is answered next.
            Form form = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Modal && f.Visible && !_seen.Contains(f));
            if (form == null) return;
            _seen.Add(form);
            // Message box forms of the runtime's WinForms hold their text in this private field.
            // For other dialogs GetField returns null and nothing is recorded.
            FieldInfo text = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
            if (text != null) Messages.Add(((string)text.GetValue(form)).Trim());
            // Answered from the dialog's own message loop, so that this timer can answer a
            // dialog that the answer opens in turn.
            Action<Form> answer = _answers.Count == 0 ? Close : _answers.Dequeue();
            form.BeginInvoke(new Action(() => answer(form)));
        }

        public void Dispose()
        {
            // Stopped once the call returns, so a late tick cannot answer a dialog meant for a
            // later call.
            _timer.Stop();
            _timer.Dispose();
        }

        /// <summary>Closes the dialog (Cancel for a message box).</summary>
        public static void Close(Form form) { form.Close(); }

        /// <summary>
        /// Button texts are compared with &amp; mnemonic markers removed, so "&amp;Yes" matches
        /// "Yes". When no button matches, the form is closed, the same as Close.
        /// </summary>
        public static Action<Form> Click(string buttonText)
        {
            return form =>
            {
                Button button = Find<Button>(form).FirstOrDefault(b => b.Text.Replace("&", "") == buttonText);
                if (button != null) button.PerformClick();
                else form.Close();
            };
        }

        /// <summary>Types a file name into a file dialog and confirms it.</summary>
        public static Action<Form> File(string path, string button)
        {
            return form =>
            {
                // The first drop-down style combo box is taken as the file name field; First
                // throws if the dialog has none.
                Find<ComboBox>(form).First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = path;
                Click(button)(form);
            };
        }

        /// <summary>
        /// Walks the control tree depth first, yielding each parent before its children.
        /// </summary>
        public static IEnumerable<T> Find<T>(Control parent) where T : Control
        {
            foreach (Control c in parent.Controls)
            {
                if (c is T) yield return (T)c;
                foreach (T inner in Find<T>(c)) yield return inner;
            }
        }
    }

    /// <summary>Reads the private members of a form the way its own handlers see them.</summary>
    public static class Member
    {
        public static T Get<T>(object target, string name)
        {
            // GetField with these flags finds private fields declared on the object's own runtime
            // type. A wrong name makes GetField return null and throws NullReferenceException.
            return (T)target.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(target);
        }

    }

    /// <summary>A small web site on 127.0.0.1: path -> (status, body, Last-Modified, redirect, delay, encoding).</summary>
    public class WebSite : IDisposable
    {
        private readonly HttpListener _listener = new HttpListener();
        public readonly string Root;
        public readonly int Port;
        public readonly Dictionary<string, Page> Pages = new Dictionary<string, Page>();

        public class Page
        {
            /// <summary>
            /// Defaults: a 200 response with an empty UTF-8 body, no delay and no redirect.
            /// </summary>
            public int Status = 200;
            public string Body = "";
            public string LastModified;
            public string RedirectTo;
            public int Delay;
            public Encoding Encoding = Encoding.UTF8;
        }

        public WebSite()
        {
            // Port 0 lets the system choose a free port, which is read back and then handed to the
            // HttpListener.
            TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            Port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            Root = "http://127.0.0.1:" + Port + "/";
            _listener.Prefixes.Add(Root);
            _listener.Prefixes.Add("http://localhost:" + Port + "/");
            _listener.Start();
            // A background thread does not keep the test process alive.
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public WebSite Add(string path, string body, int status = 200, string lastModified = null)
        {
            // Replaces any page already at that path; the result is returned so calls can be
            // chained.
            Pages[path] = new Page { Body = body, Status = status, LastModified = lastModified };
            return this;
        }

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext context;
                // GetContext throws once Dispose closes the listener, which ends this thread.
                try { context = _listener.GetContext(); } catch { return; }
                Page page;
                HttpListenerResponse response = context.Response;
                if (!Pages.TryGetValue(context.Request.Url.AbsolutePath, out page))
                    page = new Page { Status = 404, Body = "not found" };
                // The delay applies before redirects too.
                Thread.Sleep(page.Delay);
                if (page.RedirectTo != null)
                {
                    // Redirect sets status 302 and the Location header.
                    response.Redirect(page.RedirectTo);
                    response.Close();
                    continue;
                }
                response.StatusCode = page.Status;
                response.ContentType = "text/html";
                if (page.LastModified != null) response.AddHeader("Last-Modified", page.LastModified);
                // The body is encoded with the page's Encoding, but Content-Type names no charset.
                byte[] data = page.Encoding.GetBytes(page.Body);
                response.ContentLength64 = data.Length;
                response.OutputStream.Write(data, 0, data.Length);
                response.Close();
            }
        }

        public void Dispose()
        {
            _listener.Close();
        }
    }

    public static class Files
    {
        public static string TempDir()
        {
            // The "N" format gives 32 hex digits without hyphens, so each call makes a new folder.
            string dir = Path.Combine(Path.GetTempPath(), "slmgr-test-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            return dir;
        }
    }
}
