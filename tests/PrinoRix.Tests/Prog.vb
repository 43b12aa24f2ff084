Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports PrinoRix.PrinoRix

''' <summary>
''' Runs the program in the test process as its start does: formMain shown on one UI thread
''' (with the log and debug windows it opens), the working folder bin/. Message boxes are closed
''' and their texts kept. The host stand-in runs as a process.
''' </summary>
Public Class Prog
    Public Shared ReadOnly BinDir As String = Path.GetDirectoryName(GetType(Prog).Assembly.Location)
    Public Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(BinDir, ".."))
    Public Shared ReadOnly Boxes As New List(Of String)
    ''' <summary>The button the user presses in a confirm dialog (formDlgOkcancel), or in an id dialog (formDLG) once DlgText, the id typed, is set.</summary>
    Public Shared DlgAnswer As String = "btnOK"
    Public Shared DlgText As String = Nothing
    Private Shared ui_ctl As Control
    Private Shared ReadOnly ALL As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    Public fm As formMain
    Private mutex As IntPtr
    Private sys_err As Integer

    ''' <summary>Starts the UI thread once (not from a Shared Sub New: the thread reads these fields).</summary>
    Private Shared Sub init()
        If ui_ctl IsNot Nothing Then Return
        Environment.CurrentDirectory = BinDir
        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)
                                ui_ctl = New Control()
                                ui_ctl.CreateControl()
                                Dim h = ui_ctl.Handle
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.WaitOne()
        Dim closer As New Thread(AddressOf close_boxes)
        closer.IsBackground = True
        closer.Start()
    End Sub

    ''' <summary>Runs a on the UI thread and waits for it.</summary>
    Public Shared Sub UI(ByVal a As Action)
        init()
        ui_ctl.Invoke(a)
    End Sub

    Public Shared Function UI(Of T)(ByVal fn As Func(Of T)) As T
        init()
        Return CType(ui_ctl.Invoke(fn), T)
    End Function

    Private Shared Sub close_boxes()
        Do
            Thread.Sleep(200)
            ui_ctl.BeginInvoke(New Action(Sub()
                                          For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                              If TypeOf f Is formDlgOkcancel OrElse (TypeOf f Is formDLG AndAlso DlgText IsNot Nothing) Then
                                                  If TypeOf f Is formDLG Then CType(Member(f, "txtMsg"), Control).Text = DlgText
                                                  CType(Member(f, DlgAnswer), Button).PerformClick()
                                              End If
                                              If f.GetType().Name = "MessageBoxForm" Then
                                                  SyncLock Boxes
                                                      Boxes.Add(box_text(f))
                                                  End SyncLock
                                                  f.Close()
                                              End If
                                          Next
                                      End Sub))
        Loop
    End Sub

    Private Shared Function box_text(ByVal frm As Form) As String
        For Each fi As FieldInfo In frm.GetType().GetFields(ALL)
            If fi.FieldType Is GetType(String) AndAlso fi.Name.Contains("text") Then Return CStr(fi.GetValue(frm))
        Next
        Return frm.Text
    End Function

    Private Shared running As Prog

    ''' <summary>
    ''' The program with its engine started and GEM communication enabled (the host stand-in sent
    ''' S1F13), shared by the tests that need no fresh start.
    ''' </summary>
    Public Shared Function Engine() As Prog
        If running Is Nothing Then
            Dim p As Prog = Start()
            Try
                Click(p.fm, "btnStart")
                Assert.True(WaitLog("Engine Started successfully"))
                Host(0.5, "S1F13 W <L>")
                Assert.True(Wait(Function() Lamp(p.fm, "lampGEMconnection") = Color.Lime))
            Catch
                If Not Enabled(p.fm, "btnStart") Then Click(p.fm, "btnStop")
                p.Close()
                Throw
            End Try
            running = p
        End If
        Return running
    End Function

    Public Shared Function Lamp(ByVal f As Form, ByVal name As String) As Color
        Return UI(Function() CType(Member(f, name), Control).BackColor)
    End Function

    ''' <summary>
    ''' Starts the program: formMain shown, as the program's start does, in the working folder dir
    ''' (bin/ when not given). A shared program still running is stopped and closed first.
    ''' </summary>
    Public Shared Function Start(Optional ByVal dir As String = Nothing) As Prog
        If running IsNot Nothing Then
            Dim r As Prog = running
            running = Nothing
            If Not Enabled(r.fm, "btnStart") Then Click(r.fm, "btnStop")
            r.Close()
        End If
        init()
        Environment.CurrentDirectory = If(dir, BinDir)
        Dim p As New Prog
        ' as in a new process: no second-start error left from another instance
        GetType(formMain).GetField("sys_err", ALL).SetValue(Nothing, 0)
        formDebug.close_enable = False
        UI(Sub()
               p.fm = New formMain()
               p.fm.Show()
           End Sub)
        p.mutex = CType(GetType(formMain).GetField("app_mutex", ALL).GetValue(Nothing), IntPtr)
        p.sys_err = CInt(GetType(formMain).GetField("sys_err", ALL).GetValue(Nothing))
        Return p
    End Function

    ''' <summary>Closes the main window; the mutex of this instance is let go, as at the end of the process.</summary>
    Public Sub Close()
        ' the program's Shared state as this instance's own process has it
        GetType(formMain).GetField("sys_err", ALL).SetValue(Nothing, sys_err)
        If running Is Me Then running = Nothing
        If sys_err = 0 AndAlso Not Enabled(fm, "btnStart") Then Click(fm, "btnStop")
        UI(Sub() fm.Close())
        If Wait(Function() UI(Function() fm.IsDisposed), 5000) Then
            GetType(formMain).GetField("app_mutex", ALL).SetValue(Nothing, mutex)
            GetType(formMain).GetMethod("close_app_mutex", ALL).Invoke(fm, Nothing)
        End If
    End Sub

    ''' <summary>A control or field of a form, by name.</summary>
    Public Shared Function Member(ByVal o As Object, ByVal name As String) As Object
        Dim t As Type = o.GetType()
        While t IsNot Nothing
            Dim p As PropertyInfo = t.GetProperty(name, ALL Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(o)
            Dim fi As FieldInfo = t.GetField(name, ALL Or BindingFlags.DeclaredOnly)
            If fi IsNot Nothing Then Return fi.GetValue(o)
            t = t.BaseType
        End While
        Throw New MissingMemberException(o.GetType().Name, name)
    End Function

    ''' <summary>Clicks the button as the user does (nothing happens while it is disabled).</summary>
    Public Shared Sub Click(ByVal f As Form, ByVal button As String)
        UI(Sub()
               Dim c As Control = CType(Member(f, button), Control)
               If TypeOf c Is Button Then
                   CType(c, Button).PerformClick()
               ElseIf c.Enabled Then       ' a check box: its click toggles it and raises Click
                   GetType(Control).GetMethod("OnClick", ALL).Invoke(c, {EventArgs.Empty})
               End If
           End Sub)
    End Sub

    Public Shared Function Enabled(ByVal f As Form, ByVal control As String) As Boolean
        Return UI(Function() CType(Member(f, control), Control).Enabled)
    End Function

    Public Shared Sub SetIndex(ByVal f As Form, ByVal combo As String, ByVal index As Integer)
        UI(Sub() CType(Member(f, combo), ComboBox).SelectedIndex = index)
    End Sub

    Public Shared Sub SetText(ByVal f As Form, ByVal control As String, ByVal text As String)
        UI(Sub() CType(Member(f, control), Control).Text = text)
    End Sub

    ''' <summary>The program's log file so far.</summary>
    Public Shared Function Log() As String
        Using s As New FileStream(Path.Combine(Environment.CurrentDirectory, "Eng4ClassDemo.log"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Return New StreamReader(s).ReadToEnd()
        End Using
    End Function

    ''' <summary>Waits until the log holds text (after the log had skip characters).</summary>
    Public Shared Function WaitLog(ByVal text As String, Optional ByVal skip As Integer = 0, Optional ByVal ms As Integer = 15000) As Boolean
        Dim t As DateTime = DateTime.Now.AddMilliseconds(ms)
        Do
            Dim s As String = Log()
            If s.Length > skip AndAlso s.IndexOf(text, skip, StringComparison.Ordinal) >= 0 Then Return True
            If DateTime.Now > t Then Return False
            Thread.Sleep(100)
        Loop
    End Function

    Public Shared Function Wait(ByVal cond As Func(Of Boolean), Optional ByVal ms As Integer = 15000) As Boolean
        Dim t As DateTime = DateTime.Now.AddMilliseconds(ms)
        Do
            If cond() Then Return True
            If DateTime.Now > t Then Return False
            Thread.Sleep(100)
        Loop
    End Function

    ''' <summary>
    ''' Starts the host stand-in with these messages (SML-like text); it stays wait seconds after
    ''' the last one. HostOut reads what it printed.
    ''' </summary>
    Public Shared Function HostStart(ByVal wait As Double, ParamArray msgs() As String) As Process
        Dim psi As New ProcessStartInfo("python3")
        psi.Arguments = """" & Path.Combine(Root, "stubs", "host", "host.py") & """ --wait " &
            wait.ToString(Globalization.CultureInfo.InvariantCulture)
        For Each m As String In msgs
            psi.Arguments &= " """ & m.Replace("""", "\""") & """"
        Next
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardInput = True
        Dim p As Process = Process.Start(psi)
        p.StandardInput.Close()                     ' no messages from stdin
        Return p
    End Function

    Public Shared Function HostOut(ByVal p As Process) As String
        Dim out As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        p.Dispose()
        Return out
    End Function

    ''' <summary>Runs the host stand-in to its end and returns what it printed.</summary>
    Public Shared Function Host(ByVal wait As Double, ParamArray msgs() As String) As String
        Return HostOut(HostStart(wait, msgs))
    End Function
End Class

''' <summary>The program tests run one after another; at their end the shared program is closed.</summary>
<CollectionDefinition("program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramEnd)
End Class

Public Class ProgramEnd
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Prog.Start().Close()
    End Sub
End Class
