Imports System.Reflection

' Tests share the registry, the message boxes and the install folder: run them one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Closes every message box shown while it is alive and records its text. Each box is closed
' with its default button, or with the next of Replies when a test queued one.
' Under Mono a MsgBox is a modal MessageBoxForm: a background timer finds it among the open
' forms and answers it on the form's own thread.
Public Class MsgBoxCloser
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Public ReadOnly Replies As New Queue(Of DialogResult)
    Public Echo As Boolean   ' also write "MsgBox: <text>" to standard output (TestHost)

    Private Shared ReadOnly box_type As Type = GetType(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic)
    Private ReadOnly answered As New HashSet(Of Form)
    Private ReadOnly tick As Threading.Timer

    Public Sub New()
        tick = New Threading.Timer(AddressOf Poll, Nothing, 100, 100)
    End Sub

    Private Sub Poll(ByVal state As Object)
        If Not Threading.Monitor.TryEnter(answered) Then Exit Sub
        Try
            Dim boxes As New List(Of Form)
            Try
                For Each f As Form In Application.OpenForms
                    If f.GetType Is box_type AndAlso f.Visible AndAlso f.IsHandleCreated AndAlso Not answered.Contains(f) Then boxes.Add(f)
                Next
            Catch ex As InvalidOperationException
                Exit Sub   ' the list changed while read; try again at the next tick
            End Try
            For Each f In boxes
                answered.Add(f)
                Dim box As Form = f
                f.BeginInvoke(New MethodInvoker(Sub() Answer(box)))
            Next
        Finally
            Threading.Monitor.Exit(answered)
        End Try
    End Sub

    Private Sub Answer(ByVal box As Form)
        Dim text As String = CStr(box_type.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
        SyncLock Texts
            Texts.Add(text)
        End SyncLock
        If Echo Then Console.WriteLine("MsgBox: " & text.Replace(vbCr, "").Replace(vbLf, "\n"))
        If Replies.Count > 0 Then
            box.DialogResult = Replies.Dequeue()
        Else
            Dim buttons = CType(box_type.GetField("buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box), Button())
            Dim def = CInt(box_type.GetField("msgbox_default", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)) \ 256
            buttons(def).PerformClick()   ' Mono's box buttons close it in their Click handlers
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tick.Dispose()
    End Sub
End Class

' A temporary install folder laid out as an install is (Database\DB_BLANK, Logs, Working, Updates,
' Old, CSV), named by the registry value "path" (with a trailing separator) under the suite's key.
' The registry is Mono's file registry in MONO_REGISTRY_PATH, which tests/run.sh sets per run.
Public Class InstallFolder
    Implements IDisposable

    Public Const KeyName As String = "SOFTWARE\CaldeRa Applications\DalvoRia"
    Public ReadOnly Dir As String   ' without the trailing separator

    Public Sub New()
        If String.IsNullOrEmpty(Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH")) Then Throw New InvalidOperationException("MONO_REGISTRY_PATH is not set; run the tests with tests/run.sh")
        Dir = Path.Combine(Path.GetTempPath, "install-" & Guid.NewGuid.ToString("N"))
        For Each d In {"Database/DB_BLANK", "Logs", "Working", "Updates", "Old", "CSV"}
            Directory.CreateDirectory(Path.Combine(Dir, d))
        Next
        Using key = Registry.LocalMachine.CreateSubKey(KeyName)
            key.SetValue("path", Dir & Path.DirectorySeparatorChar)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.LocalMachine.DeleteSubKeyTree(KeyName, False)
        Directory.Delete(Dir, True)
    End Sub
End Class

' mono Tests.exe <program.exe> [args]: starts the program as its own start does, with a
' MsgBoxCloser that echoes each box's text. A start that ends the process with End runs this
' way in a child process (Hosted), so that End ends the child and not the test run.
Public Module TestHost

    <STAThread>
    Sub Main(ByVal args As String())
        Dim closer As New MsgBoxCloser With {.Echo = True}
        Dim entry = Assembly.LoadFrom(Path.GetFullPath(args(0))).EntryPoint
        entry.Invoke(Nothing, If(entry.GetParameters.Length = 0, Nothing, New Object() {args.Skip(1).ToArray}))
    End Sub

    ' Runs the program <exe> (beside Tests.exe) under TestHost and returns the texts of the
    ' message boxes it showed. The child is killed if it runs longer than timeout_s.
    Public Function Hosted(ByVal exe As String, Optional ByVal timeout_s As Integer = 60) As List(Of String)
        Dim dir = AppDomain.CurrentDomain.BaseDirectory
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(dir, "Tests.exe") & """ """ & Path.Combine(dir, exe) & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Process.Start(psi)
            Dim output = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(timeout_s * 1000) Then p.Kill()
            Return output.Result.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.StartsWith("MsgBox: ")).Select(Function(l) l.Substring(8).Replace("\n", vbLf)).ToList
        End Using
    End Function
End Module

' The programs' dialogs, worked from a test inside their own modal loops. Whether a window takes
' input is Mono's view of it (XplatUI), apart from Control.Enabled.
Public Module ModalDialogs

    Private ReadOnly xplat As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI")
    Private ReadOnly shown As FieldInfo = GetType(Form).GetField("shown_raised", BindingFlags.NonPublic Or BindingFlags.Instance)   ' Load has run

    Public Function TakesInput(ByVal form As Form) As Boolean
        Return CBool(xplat.GetMethod("IsEnabled", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {form.Handle}))
    End Function

    ' Runs show, which opens a dialog of type T with ShowDialog as the program does, and works the
    ' dialog with act from inside its modal loop once it is shown and takes input. Returns whether the loop then ended by itself and
    ' left owner taking input again. A loop still running 5 s after act is ended with a quit message.
    Public Function EndsAndFreesOwner(Of T As Form)(ByVal owner As Form, ByVal show As Action, ByVal act As Action(Of T)) As Boolean
        Dim state As Integer   ' 0 waiting for the dialog, 1 acting, 2 acted
        Dim since As Stopwatch = Nothing
        Dim hung As Boolean
        Dim failure As Exception = Nothing
        Dim tick As New Timer With {.Interval = 100}
        AddHandler tick.Tick, Sub()
                                  If state <> 0 Then Exit Sub
                                  Dim f = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible AndAlso x.Enabled AndAlso CBool(shown.GetValue(x)))
                                  If f Is Nothing Then Exit Sub
                                  state = 1
                                  tick.Stop()   ' a busy queue would hold back the quit message
                                  Try
                                      act(f)
                                  Catch ex As Exception
                                      failure = ex   ' thrown here it would end in Mono's exception dialog
                                  End Try
                                  since = Stopwatch.StartNew
                                  state = 2
                              End Sub
        Dim started = Stopwatch.StartNew
        Dim quit As MethodInvoker = Sub() xplat.GetMethod("PostQuitMessage", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {0})
        Using watch As New Threading.Timer(Sub(x)
                                               If Not hung AndAlso (state = 2 AndAlso since.Elapsed.TotalSeconds > 5 OrElse state = 0 AndAlso started.Elapsed.TotalSeconds > 60) Then
                                                   hung = True
                                                   owner.BeginInvoke(quit)
                                               End If
                                           End Sub, Nothing, 500, 500)
            tick.Start()
            Try
                show()
            Catch ex As Exception When hung
            End Try
            tick.Dispose()
        End Using
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        Return Not hung AndAlso TakesInput(owner)
    End Function

    ' Answers the print dialog with OK (Mono's asks for a page range first).
    Public Function PrintDialogOK() As EventHandler
        Return AnsweringOnce(Of Form)(Sub(f)
                                      If f.Text <> "Print" OrElse f.AcceptButton Is Nothing Then Exit Sub
                                      For Each t In f.Controls.OfType(Of TextBox)()
                                          t.Text = "1"
                                      Next
                                      CType(f.AcceptButton, Button).PerformClick()
                                  End Sub)
    End Function


    ' Answers a modal dialog of type T from inside its loop; remove the handler afterwards.
    Public Function Answering(Of T As Form)(ByVal answer As Action(Of T)) As EventHandler
        Dim h As EventHandler = Sub(s, e)
                                    For Each f In Application.OpenForms.OfType(Of T).Where(Function(x) x.Visible).ToList
                                        answer(f)
                                    Next
                                End Sub
        AddHandler Application.Idle, h
        Return h
    End Function

    ' As Answering, but each form once: a box the answer shows runs its own loop, where the
    ' handler would otherwise answer the same form again.
    Public Function AnsweringOnce(Of T As Form)(ByVal answer As Action(Of T)) As EventHandler
        Dim seen As New HashSet(Of Form)
        Return Answering(Of T)(Sub(f)
                                   If seen.Add(f) Then answer(f)
                               End Sub)
    End Function

    ' The pages the till's preview form shows for a document: show opens it, the pages are read
    ' once it is shown, then it is closed with Close Preview (or with its Print button when print).
    ' Fails unless owner, the screen that opened it, takes input again.
    Public Function PreviewPages(ByVal owner As Form, ByVal show As Action, Optional ByVal print As Boolean = False) As List(Of Drawing.Printing.PreviewPageInfo)
        Dim pages As New List(Of Drawing.Printing.PreviewPageInfo)
        Assert.True(EndsAndFreesOwner(Of DalvoRia.preview)(owner, show, Sub(f)
                                                                           f.print_preview.Refresh()
                                                                           Dim infos = GetType(PrintPreviewControl).GetField("page_infos", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f.print_preview)
                                                                           If infos IsNot Nothing Then pages.AddRange(CType(infos, Drawing.Printing.PreviewPageInfo()).Select(Function(p) New Drawing.Printing.PreviewPageInfo(New Drawing.Bitmap(p.Image), p.PhysicalSize)))   ' copies: the next preview disposes these images
                                                                           If print Then f.btn_print.PerformClick() Else f.btn_close.PerformClick()
                                                                       End Sub), owner.Text & " takes no input after the preview")
        Return pages
    End Function

    ' The newest PDF that CUPS-PDF (stubs/cups) wrote after since, waited for up to 30 s.
    Public Function NewPdf(ByVal since As Date) As String
        Dim home = File.ReadAllLines("/etc/passwd").First(Function(l) l.StartsWith(Environment.UserName & ":")).Split(":"c)(5)
        Dim pdf As String = Path.Combine(home, "PDF")
        Dim found As String = Nothing
        Dim until = Now.AddSeconds(30)
        While found Is Nothing And Now < until
            Threading.Thread.Sleep(500)
            If Directory.Exists(pdf) Then found = Directory.GetFiles(pdf, "*.pdf").FirstOrDefault(Function(f) File.GetLastWriteTime(f) > since)
        End While
        Assert.NotNull(found)
        Threading.Thread.Sleep(500)
        Return found
    End Function
End Module
