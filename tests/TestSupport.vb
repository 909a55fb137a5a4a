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

' A temporary install folder laid out as PLAN.md says (Database\DB_BLANK, Logs, Working, Updates,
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
