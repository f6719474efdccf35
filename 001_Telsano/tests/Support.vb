Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Threading

Namespace TestSupport

    ''' <summary>
    ''' Answers the modal dialogs a call opens, in order, from a WinForms timer, and records the
    ''' text of each message box.
    ''' </summary>
    Public Class Dialogs
        Implements IDisposable

        ''' <summary>
        ''' Consumed in the order the dialogs appear; each modal form takes one answer.
        ''' </summary>
        Private ReadOnly _answers As Queue(Of Action(Of Form))
        ''' <summary>
        ''' A dialog still open on the next tick is remembered so it is not answered twice.
        ''' </summary>
        Private ReadOnly _seen As New HashSet(Of Form)
        Private ReadOnly _timer As New System.Windows.Forms.Timer()
        Public ReadOnly Messages As New List(Of String)

        Public Sub New(ParamArray answers() As Action(Of Form))
            _answers = New Queue(Of Action(Of Form))(answers)
            ' A WinForms timer ticks on the UI thread whenever any message loop pumps, including a
            ' modal dialog's, so it keeps running while the action is blocked.
            _timer.Interval = 100
            AddHandler _timer.Tick, AddressOf Tick
            _timer.Start()
        End Sub

        Public Shared Function MessagesOf(action As Action, ParamArray answers() As Action(Of Form)) As List(Of String)
            Using d As New Dialogs(answers)
                ' Runs synchronously; each modal dialog it opens blocks here until the timer
                ' answers it.
                action()
                ' The list is returned after Using has stopped the timer, so no later dialog is
                ' answered by this instance.
                Return d.Messages
            End Using
        End Function

        Private Sub Tick(sender As Object, e As EventArgs)
            ' LastOrDefault takes the most recently opened unanswered modal form, which is the
            ' innermost dialog when one opens another.
            Dim form As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not _seen.Contains(f))
            If form Is Nothing Then Return
            _seen.Add(form)
            Dim text As FieldInfo = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' Forms without this private field add no text, so Messages holds message-box texts
            ' only, trimmed.
            If text IsNot Nothing Then Messages.Add(CStr(text.GetValue(form)).Trim())
            ' Answered from the dialog's own message loop, so that this timer can answer a dialog
            ' that the answer opens in turn.
            Dim answer As Action(Of Form) = If(_answers.Count = 0, New Action(Of Form)(Sub(f) f.Close()), _answers.Dequeue())
            ' The answer is picked now, in tick order, even though it runs later.
            form.BeginInvoke(New Action(Sub() answer(form)))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _timer.Stop()
            _timer.Dispose()
        End Sub

        Public Shared Function Click(buttonText As String) As Action(Of Form)
            Return Sub(form)
                       ' Mnemonic ampersands are removed before comparing, so "&OK" matches "OK";
                       ' when no button matches, the form is closed instead.
                       Dim button As Button = Find(Of Button)(form).FirstOrDefault(Function(b) b.Text.Replace("&", "") = buttonText)
                       If button IsNot Nothing Then button.PerformClick() Else form.Close()
                   End Sub
        End Function

        ''' <summary>Types a file name into a file dialog and confirms it.</summary>
        Public Shared Function File(path As String, button As String) As Action(Of Form)
            Return Sub(form)
                       ' The first drop-down combo box is taken as the file-name box; First throws
                       ' if the dialog has none.
                       Find(Of ComboBox)(form).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                       Click(button)(form)
                   End Sub
        End Function

        ''' <summary>
        ''' Depth first, with each control yielded before its children.
        ''' </summary>
        Public Shared Iterator Function Find(Of T As Control)(parent As Control) As IEnumerable(Of T)
            For Each c As Control In parent.Controls
                If TypeOf c Is T Then Yield CType(c, T)
                For Each inner As T In Find(Of T)(c)
                    Yield inner
                Next
            Next
        End Function

    End Class

    ''' <summary>Reads the private members of a form the way its own handlers see them.</summary>
    Public Module Member
        ''' <remarks>A WithEvents control keeps its value in a field named with a leading underscore.</remarks>
        Public Function [Get](Of T)(target As Object, name As String) As T
            Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
            ' Tries the underscore field first and falls back to the plain name; if neither
            ' exists, field is Nothing and GetValue throws.
            Dim field As FieldInfo = If(target.GetType().GetField("_" & name, flags), target.GetType().GetField(name, flags))
            Return CType(field.GetValue(target), T)
        End Function
    End Module

    ''' <summary>A small web site on 127.0.0.1: path -> (body, Last-Modified, redirect, charset).</summary>
    Public Class WebSite
        Implements IDisposable

        Private ReadOnly _listener As New HttpListener()
        Public ReadOnly Root As String
        Public ReadOnly Port As Integer
        Public ReadOnly Pages As New Dictionary(Of String, String())
        ''' <summary>Milliseconds every answer waits.</summary>
        Public Delay As Integer

        Public Sub New()
            ' Binding to port 0 makes the system pick a free port, which is read and released for
            ' HttpListener to take.
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Port = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            Root = "http://127.0.0.1:" & Port & "/"
            _listener.Prefixes.Add(Root)
            ' Listening under localhost too lets pages link to "another host" that this same
            ' server still answers.
            _listener.Prefixes.Add("http://localhost:" & Port & "/")
            _listener.Start()
            Dim serving As New Thread(AddressOf Serve)
            ' A background thread does not keep the test process alive.
            serving.IsBackground = True
            serving.Start()
        End Sub

        Public Sub Add(path As String, body As String, Optional lastModified As String = Nothing, Optional redirectTo As String = Nothing, Optional charset As String = "utf-8")
            ' Slots: 0 body, 1 Last-Modified, 2 redirect target, 3 charset. A later Add for the
            ' same path replaces the page.
            Pages(path) = New String() {body, lastModified, redirectTo, charset}
        End Sub

        Private Sub Serve()
            While _listener.IsListening
                Dim context As HttpListenerContext
                Try
                    context = _listener.GetContext()
                Catch
                    Return
                End Try
                ' Applied before every answer, including 404s and redirects.
                Thread.Sleep(Delay)
                Dim response As HttpListenerResponse = context.Response
                Dim page As String() = Nothing
                ' Matched on the path alone, so a query string does not change which page is
                ' served.
                If Not Pages.TryGetValue(context.Request.Url.AbsolutePath, page) Then
                    response.StatusCode = 404
                    page = New String() {"not found", Nothing, Nothing, "utf-8"}
                End If
                If page(2) IsNot Nothing Then
                    ' Sends the redirect with no body.
                    response.Redirect(page(2))
                    response.Close()
                    Continue While
                End If
                response.ContentType = "text/html"
                ' Sent as given, so a test can serve a value that is not a date.
                If page(1) IsNot Nothing Then response.AddHeader("Last-Modified", page(1))
                ' Encoded in the page's own charset, while Content-Type names none, so the client
                ' has to find the encoding in the page.
                Dim data As Byte() = Encoding.GetEncoding(page(3)).GetBytes(page(0))
                response.ContentLength64 = data.Length
                response.OutputStream.Write(data, 0, data.Length)
                response.Close()
            End While
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _listener.Close()
        End Sub

    End Class

End Namespace
