Imports System.IO
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

'Starts the program through its own entry point on one UI thread that every test shares, runs test code on
'that thread, and starts the game stand-in (stubs/game) on a state that a test writes.
Friend Module Harness
    Private ReadOnly started As New ManualResetEvent(False)
    Private mainForm As Form

    Public ReadOnly Property Settings As maruguri2.My.MySettings
        Get
            Return maruguri2.My.MySettings.Default
        End Get
    End Property

    Public ReadOnly Property F1 As Form1
        Get
            Return maruguri2.My.MyProject.Forms.Form1
        End Get
    End Property

    Private Sub StartProgram()
        SyncLock started
            If mainForm IsNot Nothing Then Return
            'Every setting starts at its default, whatever an earlier run saved.
            For Each setting As Configuration.SettingsProperty In Settings.Properties
                Settings(setting.Name) = ComponentModel.TypeDescriptor.GetConverter(setting.PropertyType).ConvertFromInvariantString(CStr(setting.DefaultValue))
            Next
            Settings.メッセージ通常表示 = False
            Settings.メッセージエラー表示 = False
            Settings.読込間隔 = 100
            Dim ui As New Thread(Sub()
                                     AddHandler Application.Idle, AddressOf FirstIdle
                                     GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
                                 End Sub)
            ui.IsBackground = True
            ui.SetApartmentState(ApartmentState.STA)
            ui.Start()
            If Not started.WaitOne(60000) Then Throw New TimeoutException("the program showed no form")
        End SyncLock
    End Sub

    Private Sub FirstIdle(sender As Object, e As EventArgs)
        If Application.OpenForms.Count = 0 OrElse Not Application.OpenForms(0).Visible Then Return
        RemoveHandler Application.Idle, AddressOf FirstIdle
        mainForm = Application.OpenForms(0)
        started.Set()
    End Sub

    'Runs action on the program's UI thread and passes on what it throws.
    Public Sub OnUI(action As Action)
        StartProgram()
        Dim failure As Exception = Nothing
        Dim result = mainForm.BeginInvoke(New MethodInvoker(Sub()
                                                                 Try
                                                                     action()
                                                                 Catch ex As Exception
                                                                     failure = ex
                                                                 End Try
                                                             End Sub))
        If Not result.AsyncWaitHandle.WaitOne(120000) Then Throw New TimeoutException("the UI thread did not answer")
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    'On the UI thread: lets it run (timer ticks, Shown events) until condition holds, for 15 seconds at most.
    Public Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 15) As Boolean
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        Do Until condition()
            If DateTime.Now > deadline Then Return False
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return True
    End Function

    'The text in Form1's map cell of room r (1 to 16).
    Public Function RoomText(r As Integer, Optional grid As DataGridView = Nothing) As String
        grid = If(grid, F1.DataGridView1)
        Return CStr(grid.Item(((r - 1) Mod 4) * 2 + 1, ((r - 1) \ 4) * 2 + 1).Value)
    End Function

    'The frame's place over room r, as rooms of 30 and passages of 9 put it.
    Public Function FramePlace(r As Integer) As Point
        Return New Point(30 * ((r - 1) Mod 4) + 9 * ((r - 1) Mod 4 + 1), 30 * ((r - 1) \ 4) + 9 * ((r - 1) \ 4 + 1))
    End Function
End Module

'The game stand-in, running on a state file; stubs/game/sample.txt with lines replaced or added.
Public Class Game
    Implements IDisposable
    Private Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(Game).Assembly.Location), "..", "..", "..", ".."))
    Private Shared ReadOnly Exe As String = Directory.GetFiles(Path.Combine(Root, "stubs", "game", "bin"), "*.exe", SearchOption.AllDirectories)(0)
    Private ReadOnly stateFile As String = Path.GetTempFileName()
    Private ReadOnly layouts As New SemaphoreSlim(0)
    Private ReadOnly process As Process
    Public State As String = File.ReadAllText(Path.Combine(Root, "stubs", "game", "sample.txt"))

    Sub New(ParamArray lines As String())
        For Each old In Process.GetProcessesByName(Path.GetFileNameWithoutExtension(Exe))
            old.Kill()
            old.WaitForExit()
        Next
        Change(False, lines)
        process = New Process With {.StartInfo = New ProcessStartInfo(Path.ChangeExtension(Exe, Nothing), """" & Exe & """ """ & stateFile & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}}
        AddHandler process.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing Then layouts.Release()
        process.Start()
        process.BeginOutputReadLine()
        If Not layouts.Wait(30000) Then Throw New TimeoutException("the game stand-in laid out nothing")
    End Sub

    'Replaces the lines with the same first word (a line "-word" removes them, "+line" adds one more) and waits
    'until the stand-in has laid the new state out.
    Public Sub Change(ParamArray lines As String())
        Change(True, lines)
    End Sub

    Private Sub Change(wait As Boolean, lines As String())
        Dim rows = State.Split({vbLf}, StringSplitOptions.None).ToList()
        For Each line In lines
            If line.StartsWith("+") Then
                rows.Add(line.Substring(1))
                Continue For
            End If
            Dim key = line.TrimStart("-"c).Split(" "c)(0)
            Dim at = rows.FindIndex(Function(r) r.Split(" "c)(0) = key)
            rows.RemoveAll(Function(r) r.Split(" "c)(0) = key)
            If Not line.StartsWith("-") Then rows.Insert(If(at < 0, rows.Count, at), line)
        Next
        State = String.Join(vbLf, rows)
        File.WriteAllText(stateFile & ".new", State)
        File.Delete(stateFile)
        File.Move(stateFile & ".new", stateFile)
        If wait AndAlso Not layouts.Wait(30000) Then Throw New TimeoutException("the game stand-in did not lay the change out")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not process.HasExited Then process.Kill()
        process.WaitForExit()
        File.Delete(stateFile)
        File.Delete(stateFile & ".new")
    End Sub
End Class
