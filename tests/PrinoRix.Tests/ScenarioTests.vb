Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports PrinoRix.PrinoRix

''' <summary>The WP scenario (WP開始/停止/終了予約/状況表示), the monitor window and the HSMS log monitor.</summary>
<Collection("program")>
Public Class ScenarioTests

    ''' <summary>
    ''' Each S3F17 moves the load worker one step only while it waits for one. In the state test the
    ''' first moves it from 4 to 8, the second from 8 to 100, and a third, sent while the load is at
    ''' 100, changes nothing.
    ''' </summary>
    Private Const S3F17 As String = "S3F17 W <L <U4 1> <A ""ProceedWithCarrier""> <A ""CARID_01""> <U1 1> <L>>"
    ''' <summary>
    ''' In the state test this moves the process worker from 101 to 9 once the load is at 100. Sent
    ''' while the process is at 10 or 16, it leaves the states unchanged.
    ''' </summary>
    Private Const S15F13 As String = "S15F13 W <L <BOOLEAN 0> <A ""RCP-W""> <L> <A ""wp recipe"">>"

    ''' <summary>
    ''' The carrier CARID_01 and the recipe RCP-W are the ones S3F17 and S15F13 use. In the state
    ''' test only the S16F11 sent at process state 9 moves it to 10; those sent at 101 and 16 do
    ''' not.
    ''' </summary>
    Private Shared Function S16F11(ByVal prjid As String) As String
        Return "S16F11 W <L <U4 1> <A """ & prjid & """> <B 13> <L <L <A ""CARID_01""> <L <U1 1>>>> <L <U1 1> <A ""RCP-W""> <L>> <BOOLEAN 1> <L>>"
    End Function

    ''' <summary>
    ''' The control job id fills both the first item and the ObjID attribute. In the state test this
    ''' moves the process worker from 10 to 16, but only after the matching S16F11.
    ''' </summary>
    Private Shared Function S14F9(ByVal cjid As String) As String
        Return "S14F9 W <L <A """ & cjid & """> <A ""ControlJob""> <L <L <A ""ObjID""> <A """ & cjid & """>>>>"
    End Function

    ''' <summary>
    ''' Sent at process state 16 with the job just created, this ends the cycle and the states
    ''' return to "4 101 102"'s successors "100 101 102". Sent earlier, it is ignored.
    ''' </summary>
    Private Shared Function S14F11(ByVal cjid As String) As String
        Return "S14F11 W <L <A """ & cjid & """> <L>>"
    End Function

    ''' <summary>The host stand-in kept connected; messages go to its stdin while it runs.</summary>
    Private Class HostRun
        ''' <summary>
        ''' The stub starts with no --wait and no messages, so it reads them from stdin and stays
        ''' connected until Close closes stdin.
        ''' </summary>
        Private ReadOnly p As Process
        ''' <summary>
        ''' OutputDataReceived runs on another thread while the test thread reads through Text, so
        ''' every access takes the lock on this builder.
        ''' </summary>
        Private ReadOnly out As New StringBuilder

        Public Sub New(ByVal pr As Prog)
            Assert.True(Prog.Wait(Function() Prog.Lamp(pr.fm, "lampHSMS") = Color.Black))
            Dim psi As New ProcessStartInfo("python3", """" & Path.Combine(Prog.Root, "stubs", "host", "host.py") & """")
            psi.UseShellExecute = False
            psi.RedirectStandardOutput = True
            psi.RedirectStandardInput = True
            p = Process.Start(psi)
            ' At end of stream e.Data is Nothing, and AppendLine then adds only a line break.
            AddHandler p.OutputDataReceived, Sub(s, e)
                                                  SyncLock out
                                                      out.AppendLine(e.Data)
                                                  End SyncLock
                                              End Sub
            p.BeginOutputReadLine()
            ' Lime here shows this stub's connection, so messages sent right after the constructor
            ' reach the program.
            Assert.True(Prog.Wait(Function() Prog.Lamp(pr.fm, "lampHSMS") = Color.Lime))
        End Sub

        Public Function Text() As String
            SyncLock out
                Return out.ToString()
            End SyncLock
        End Function

        ''' <summary>Sends msg and waits for the reply (text holding reply).</summary>
        Public Sub Send(ByVal msg As String, ByVal reply As String)
            ' Only text printed after this point is searched. Otherwise, when the second S3F17 of
            ' a cycle is sent, the reply to the first one would satisfy the wait at once.
            Dim skip As Integer = Text().Length
            ' One message goes per line. Flush hands it to the stub now instead of when the buffer
            ' fills.
            p.StandardInput.WriteLine(msg)
            p.StandardInput.Flush()
            Assert.True(Prog.Wait(Function() Text().IndexOf(reply, skip, StringComparison.Ordinal) >= 0))
        End Sub

        ''' <summary>The CEIDs of the S6F11s received after skip characters of the printout.</summary>
        Public Function Events(ByVal skip As Integer) As String
            Dim ids As New List(Of String)
            ' The second U4 of each S6F11 is its CEID. For example, "recv S6F11 W <L <U4 3> <U4
            ' 15600>" adds "15600".
            For Each m As RegularExpressions.Match In RegularExpressions.Regex.Matches(Text().Substring(skip), "recv S6F11 W <L <U4 \d+> <U4 (\d+)>")
                ids.Add(m.Groups(1).Value)
            Next
            ' The ids are joined with single spaces in arrival order, so the comparisons in
            ' GotEvents are exact. An extra, missing or reordered event fails them.
            Return String.Join(" ", ids)
        End Function

        ''' <summary>True once these are the CEIDs received after skip.</summary>
        Public Function GotEvents(ByVal skip As Integer, ByVal ceids As String) As Boolean
            ' Because the match is exact, the wait fails if more events arrive than expected
            ' before the check sees the exact list. The timeout is longer than Wait's default of
            ' 15000 ms.
            Return Prog.Wait(Function() Events(skip) = ceids, 20000)
        End Function

        Public Sub Close()
            ' Closing stdin lets the stub end. The exit wait is capped at 5 s so a stuck stub
            ' cannot hang the test.
            p.StandardInput.Close()
            p.WaitForExit(5000)
            p.Dispose()
        End Sub
    End Class

    Private Shared Sub Ack(ByVal slot As Integer, ByVal code As Integer)
        ' This writes into formAckSet's private shared table that the message handlers read reply
        ' codes from. The program is shared by all tests, so each test that changes a slot sets it
        ' back to 0 in its Finally.
        CType(GetType(formAckSet).GetField("ack_list", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Integer())(slot) = code
    End Sub

    Private Shared Function Monitor() As formMonitor
        ' Application.OpenForms is read on the UI thread. The result is Nothing when no monitor
        ' window is open.
        Return Prog.UI(Function() Application.OpenForms.OfType(Of formMonitor)().FirstOrDefault())
    End Function

    Private Shared Function Text(ByVal f As Form, ByVal box As String) As String
        Return Prog.UI(Function() CType(Prog.Member(f, box), Control).Text)
    End Function

    Private Shared Function SV(ByVal id As UInteger) As String
        ' The status variable's value is read through the library and turned into a string using
        ' its own format.
        Dim v As New DshEngClass.DshSV(id)
        Return DshEngClass.DshLib.ptr_to_string(v.value(), v.format)
    End Function

    ''' <summary>load, process and unload state as 状況表示 shows them.</summary>
    Private Shared Function States() As String
        ' With the waiting states after WP開始 this gives "4 101 102".
        Return DshWpInfo.get_load_state() & " " & DshWpInfo.get_proc_state() & " " & DshWpInfo.get_unload_state()
    End Function

    Private Shared Function Alive() As Boolean()
        ' The order is load, process and unload, each read from the thread field of its worker.
        Return {CType(Prog.Member(class_wp_ope.f_WpLoad, "thread"), Threading.Thread).IsAlive,
                CType(Prog.Member(class_wp_ope.f_WpProc, "thread"), Threading.Thread).IsAlive,
                CType(Prog.Member(class_wp_ope.f_WpUnload, "thread"), Threading.Thread).IsAlive}
    End Function

    ''' <summary>
    ''' With the window closed, WP開始 opens a new one, as the monitor test shows.
    ''' </summary>
    Private Shared Sub CloseMonitor()
        Dim m As formMonitor = Monitor()
        If m IsNot Nothing Then Prog.UI(Sub() m.Close())
    End Sub

    ''' <summary>WP開始 with no monitor window open; the load waits for the host's S3F17.</summary>
    Private Shared Sub WpStart(ByVal p As Prog, ByVal h As HostRun)
        CloseMonitor()
        ' Taken before the click so the event list covers only this start.
        Dim skip As Integer = h.Text().Length
        Prog.Click(p.fm, "btnWpStart")
        Assert.True(h.GotEvents(skip, "15600 15792 15793 15794"))
        ' The load waits at 4 for the host's S3F17, while the process and unload wait at 101 and
        ' 102.
        Assert.True(Prog.Wait(Function() States() = "4 101 102"))
    End Sub

    ''' <summary>The host messages of one cycle from the load's wait to the unload's end.</summary>
    Private Shared Sub Cycle(ByVal h As HostRun)
        ' Each event check below compares the whole list since this point, so each expected list
        ' extends the one before it.
        Dim skip As Integer = h.Text().Length
        h.Send(S3F17, "recv S3F18 <L <U1 0> <L>>")
        Assert.True(h.GotEvents(skip, "15795 15796 15799 15800 15797 15794"))
        ' The second S3F17 finishes the load (100 in the state test). No event is checked between
        ' it and S15F13.
        h.Send(S3F17, "recv S3F18 <L <U1 0> <L>>")
        h.Send(S15F13, "recv S15F14 <L <U1 0> <L>>")
        h.Send(S16F11("PJ-W"), "recv S16F12 <L <A ""PJ-W""> <L <BOOLEAN 1> <L>>>")
        h.Send(S14F9("CJ-W"), "recv S14F10")
        Assert.True(h.GotEvents(skip, "15795 15796 15799 15800 15797 15794 15798 15801 15809 15810 15811 15812 15814 15815 15816 15817 15825 15826"))
        h.Send(S14F11("CJ-W"), "recv S14F12")
        ' The last events in this list come after the control job is deleted; 15792 here starts
        ' the next cycle's load.
        Assert.True(h.GotEvents(skip, "15795 15796 15799 15800 15797 15794 15798 15801 15809 15810 15811 15812 15814 15815 15816 15817 15825 15826 15827 15828 15829 15856 15792 15858 15861"))
    End Sub

    <Fact>
    Public Sub WP_start_runs_a_cycle_on_the_host_messages_and_starts_the_next()
        Dim p As Prog = Prog.Engine()
        Dim h As New HostRun(p)
        Ack(22, 1)                                  ' S16F12 ACKA 1 (SxFyAck設定)
        Try
            ' The monitor is opened before WP開始 so the check after the click can show that the
            ' start reuses this window rather than opening another.
            CloseMonitor()
            Prog.Click(p.fm, "btnMonitor")
            Dim m As formMonitor = Monitor()
            ' The count is taken before the cycle. If it is 5 now, txtCount must read "6" once the
            ' cycle ends.
            Dim count As Integer = DshWpInfo.get_wp_count()
            Dim skip As Integer = h.Text().Length
            Prog.Click(p.fm, "btnWpStart")
            Assert.Same(m, Monitor())
            Assert.True(Prog.Wait(Function() Prog.Lamp(p.fm, "lampLoad") = Color.Lime))
            Assert.True(h.GotEvents(skip, "15600 15792 15793 15794"))
            ' The pause gives any further event time to arrive, so the exact comparison below
            ' proves the load sent nothing more.
            Threading.Thread.Sleep(300)
            Assert.Equal("15600 15792 15793 15794", h.Events(skip))   ' the load waits
            Assert.Equal("CARID_01", Text(m, "cbCarId"))
            h.Send(S3F17, "recv S3F18 <L <U1 0> <L>>")
            Assert.True(h.GotEvents(skip, "15600 15792 15793 15794 15795 15796 15799 15800 15797 15794"))
            h.Send(S3F17, "recv S3F18 <L <U1 0> <L>>")
            Assert.True(Prog.Wait(Function() Prog.Lamp(p.fm, "lampLoad") = Color.Black))
            ' Taken again here, so the next lists start with the process worker's events.
            skip = h.Text().Length
            h.Send(S15F13, "recv S15F14 <L <U1 0> <L>>")
            Assert.True(Prog.Wait(Function() Prog.Lamp(p.fm, "lampProc") = Color.Lime))
            h.Send(S16F11("PJ-W"), "recv S16F12 <L <A ""PJ-W""> <L <BOOLEAN 1> <L>>>")
            h.Send(S14F9("CJ-W"), "recv S14F10")
            Assert.True(h.GotEvents(skip, "15801 15809 15810 15811 15812 15814 15815 15816 15817 15825 15826"))
            ' The monitor shows the recipe from S15F13 and the job ids from S16F11 and S14F9.
            Assert.Equal({"RCP-W", "PJ-W", "CJ-W"}, {Text(m, "txtPPID"), Text(m, "txtPrjId"), Text(m, "txtCjId")})
            h.Send(S14F11("CJ-W"), "recv S14F12")
            Assert.True(h.GotEvents(skip, "15801 15809 15810 15811 15812 15814 15815 15816 15817 15825 15826 15827 15828 15829 15856 15792 15858 15861"))
            Assert.True(Prog.Wait(Function() Text(m, "txtCount") = (count + 1).ToString()))
            ' The cycle time is digits and dots followed by " sec".
            Assert.Matches("^[0-9.]+ sec$", Text(m, "txtCTime"))
            Assert.Equal(Color.Black, Prog.Lamp(p.fm, "lampProc"))
            ' Taken after the cycle so the next check sees only the events of the next load.
            skip = h.Text().Length
            Assert.True(Prog.Wait(Function() Prog.Lamp(p.fm, "lampLoad") = Color.Lime))   ' the next cycle
            Assert.True(h.GotEvents(skip, "15600 15792 15793 15794"))
        Finally
            Ack(22, 0)
            ' Stopping the scenario and closing the host leave the lamp black for the next test's
            ' HostRun.
            Prog.Click(p.fm, "btnWpStop")
            h.Close()
        End Try
    End Sub

    <Fact>
    Public Sub End_reservation_ends_the_scenario_after_the_current_cycle()
        Dim p As Prog = Prog.Engine()
        Dim h As New HostRun(p)
        Ack(22, 1)
        Try
            WpStart(p, h)
            ' The end reservation is made while the load still waits. The cycle then runs to its
            ' end instead of being cut short.
            Prog.Click(p.fm, "btnLoadStop")
            Cycle(h)
            ' After that cycle no next cycle starts, and WP開始 becomes available again.
            Assert.True(Prog.Wait(Function() Prog.Enabled(p.fm, "btnWpStart")))
            Assert.Equal({False, False}, {Prog.Enabled(p.fm, "btnWpStop"), Prog.Enabled(p.fm, "btnLoadStop")})
            ' All three worker threads must end, not just the buttons change.
            Assert.True(Prog.Wait(Function() Not Alive().Any(Function(a) a)))
        Finally
            Ack(22, 0)
            Prog.Click(p.fm, "btnWpStop")
            h.Close()
        End Try
    End Sub

    <Fact>
    Public Sub State_display_logs_the_three_states_and_WP_stop_ends_the_workers_at_once()
        Dim p As Prog = Prog.Engine()
        Dim h As New HostRun(p)
        Try
            WpStart(p, h)
            ' Only log text written after the click is searched.
            Dim skip As Integer = Prog.Log().Length
            Prog.Click(p.fm, "btnState")
            ' The logged codes match what States gives after WpStart.
            Assert.True(Prog.WaitLog("  load    state    : 4", skip))
            Assert.True(Prog.WaitLog("  process state    : 101", skip))
            Assert.True(Prog.WaitLog("  unload state     : 102", skip))
            Prog.Click(p.fm, "btnWpStop")
            ' The 1000 ms limit, instead of Wait's default of 15000, shows that the workers stop
            ' at once even though the load is waiting for the host.
            Assert.True(Prog.Wait(Function() Not Alive().Any(Function(a) a), 1000))
            Assert.Equal({True, False}, {Prog.Enabled(p.fm, "btnWpStart"), Prog.Enabled(p.fm, "btnWpStop")})
        Finally
            ' Clicking a second time does nothing, because PerformClick ignores a disabled button.
            Prog.Click(p.fm, "btnWpStop")
            h.Close()
        End Try
    End Sub

    <Fact>
    Public Sub A_second_WP_start_after_the_monitor_closed_and_opened_again_works()
        Dim p As Prog = Prog.Engine()
        Dim h As New HostRun(p)
        Try
            WpStart(p, h)
            Prog.Click(p.fm, "btnWpStop")
            ' The monitor is closed after the scenario stopped, so reopening it must create a
            ' fresh window.
            Prog.UI(Sub() Monitor().Close())
            ' Closing the monitor enables its button again.
            Assert.True(Prog.Enabled(p.fm, "btnMonitor"))
            Prog.Click(p.fm, "btnMonitor")
            Dim m As formMonitor = Monitor()
            Dim skip As Integer = h.Text().Length
            Prog.Click(p.fm, "btnWpStart")
            Assert.Same(m, Monitor())
            Assert.True(h.GotEvents(skip, "15600 15792 15793 15794"))
            ' The box name is built from the port number; for example, port 1 gives txtPt1, which
            ' must show the carrier id.
            Assert.True(Prog.Wait(Function() Text(m, "txtPt" & DshWpInfo.get_port()) = DshWpInfo.get_carid()))
            Assert.Equal("ONLINE, LOCAL", Text(m, "txtControl"))
        Finally
            Prog.Click(p.fm, "btnWpStop")
            h.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Each_host_message_moves_its_worker_only_in_the_state_that_waits_for_it()
        Dim p As Prog = Prog.Engine()
        Dim h As New HostRun(p)
        Ack(22, 1)
        Try
            WpStart(p, h)
            ' Taken once for the whole test, so the final list shows that the ignored messages
            ' raised no events.
            Dim skip As Integer = h.Text().Length
            h.Send(S16F11("PJ-X"), "recv S16F12")        ' the process worker waits for S15F13
            h.Send(S14F9("CJ-X"), "recv S14F10")
            h.Send(S14F11("CJ-X"), "recv S14F12")
            ' The pause gives an ignored message time to change a state before the check.
            Threading.Thread.Sleep(300)
            Assert.Equal("4 101 102", States())
            h.Send(S3F17, "recv S3F18")
            Assert.True(Prog.Wait(Function() States() = "8 101 102"))
            h.Send(S3F17, "recv S3F18")
            Assert.True(Prog.Wait(Function() States() = "100 101 102"))
            h.Send(S3F17, "recv S3F18")                   ' the load is idle
            h.Send(S15F13, "recv S15F14")
            Assert.True(Prog.Wait(Function() States() = "100 9 102"))
            ' These arrive while the process worker waits for S16F11, so they must not move it.
            h.Send(S14F9("CJ-X"), "recv S14F10")
            h.Send(S14F11("CJ-X"), "recv S14F12")
            Threading.Thread.Sleep(300)
            Assert.Equal("100 9 102", States())
            h.Send(S16F11("PJ-W"), "recv S16F12")
            Assert.True(Prog.Wait(Function() States() = "100 10 102"))
            ' At 10 the worker waits for S14F9, so S15F13 and S14F11 are ignored.
            h.Send(S15F13, "recv S15F14")
            h.Send(S14F11("CJ-X"), "recv S14F12")
            Threading.Thread.Sleep(300)
            Assert.Equal("100 10 102", States())
            h.Send(S14F9("CJ-W"), "recv S14F10")
            Assert.True(Prog.Wait(Function() States() = "100 16 102"))
            ' At 16 only S14F11 for CJ-W moves it on.
            h.Send(S16F11("PJ-X2"), "recv S16F12")
            h.Send(S15F13, "recv S15F14")
            Threading.Thread.Sleep(300)
            Assert.Equal("100 16 102", States())
            h.Send(S14F11("CJ-W"), "recv S14F12")
            ' This is the same full list a plain Cycle produces, so the stray messages added
            ' nothing.
            Assert.True(h.GotEvents(skip, "15795 15796 15799 15800 15797 15794 15798 15801 15809 15810 15811 15812 15814 15815 15816 15817 15825 15826 15827 15828 15829 15856 15792 15858 15861"))
            Assert.True(Prog.Wait(Function() States() = "100 101 102"))
        Finally
            Ack(22, 0)
            Prog.Click(p.fm, "btnWpStop")
            h.Close()
            ' The stray S16F11s were answered. Their jobs are deleted so that later tests on the
            ' shared engine do not meet them.
            Call New DshEngClass.DshPrj().delete("PJ-X")
            Call New DshEngClass.DshPrj().delete("PJ-X2")
        End Try
    End Sub

    <Fact>
    Public Sub The_monitor_switches_control_and_access_mode_and_shows_an_alarm_and_a_terminal_message()
        Dim p As Prog = Prog.Engine()
        Dim h As New HostRun(p)
        Dim al As formAL = Nothing
        Try
            CloseMonitor()
            ' No monitor is open, so WP開始 opens one.
            Prog.Click(p.fm, "btnWpStart")
            Dim m As formMonitor = Monitor()
            Assert.Equal({"ONLINE, LOCAL", "AUTO"}, {Text(m, "txtControl"), Text(m, "txtAcc")})
            Assert.False(Prog.Enabled(m, "btnCloseFoup"))
            Prog.Click(m, "btnOffline")
            ' Status variable 8194 follows the control buttons: "0" after offline and "1" after
            ' online. Offline also blanks the access mode to " -- ".
            Assert.Equal({"0", "OFFLINE", " -- "}, {SV(8194), Text(m, "txtControl"), Text(m, "txtAcc")})
            Prog.Click(m, "btnOnline")
            Assert.Equal({"1", "ONLINE, LOCAL"}, {SV(8194), Text(m, "txtControl")})
            Prog.Click(m, "btnManual")
            ' Both status variables 8221 and 8222 read "0" in manual and "1" in auto.
            Assert.Equal({"0", "0", "MANUAL"}, {SV(8221), SV(8222), Text(m, "txtAcc")})
            Prog.Click(m, "btnAuto")
            Assert.Equal({"1", "1", "AUTO"}, {SV(8221), SV(8222), Text(m, "txtAcc")})
            Prog.Click(p.fm, "btnAl")
            al = Prog.UI(Function() Application.OpenForms.OfType(Of formAL)().First())
            ' The alarm is chosen by its name in the combo box.
            Prog.UI(Sub() CType(Prog.Member(al, "cbAlid"), ComboBox).SelectedItem = "AlarmTempOver")
            Prog.Click(al, "btnNAlarm")
            Assert.Equal("Temperature over", Text(m, "txtAlarm"))
            ' The host's terminal message appears on the monitor once the stub has the S10F4
            ' reply.
            h.Send("S10F3 W <L <B 1> <A ""to the monitor"">>", "recv S10F4 <B 0>")
            Assert.Equal("to the monitor", Text(m, "txtTMsg"))
            ' Confirm clears the alarm and the terminal message together.
            Prog.Click(m, "btnConfirm")
            Assert.Equal({"", ""}, {Text(m, "txtAlarm"), Text(m, "txtTMsg")})
            ' Online stays selected, so only its button is disabled.
            Assert.Equal({False, True, True}, {Prog.Enabled(m, "btnOnline"), Prog.Enabled(m, "btnOffline"), Prog.Enabled(m, "btnManual")})
        Finally
            ' The alarm window is closed only if it was found, so a failure before that point does
            ' not throw here.
            If al IsNot Nothing Then Prog.UI(Sub() al.Close())
            Prog.Click(p.fm, "btnWpStop")
            h.Close()
        End Try
    End Sub

    <Fact>
    Public Sub HSMS_log_monitor_starts_with_the_first_address_and_once_only()
        Dim p As Prog = Prog.Engine()
        Try
            Dim skip As Integer = Prog.Log().Length
            Prog.Click(p.fm, "btnHSMSMon")
            Assert.True(Prog.WaitLog(" My Host Name = " & Net.Dns.GetHostName(), skip))
            ' The test expects the first IPv4 address of the host name.
            Dim ip As String = Net.Dns.GetHostAddresses(Net.Dns.GetHostName()).First(Function(a) a.AddressFamily = Net.Sockets.AddressFamily.InterNetwork).ToString()
            Assert.True(Prog.WaitLog("    ip = " & ip, skip))
            Assert.True(Prog.WaitLog(" ! logmon2.exeを起動しました。", skip))
            Assert.True(Prog.Wait(Function() Process.GetProcessesByName("logmon2").Length = 1))
            ' /proc/<pid>/cmdline ends each argument with a NUL character. EndsWith therefore
            ' checks that the address is the last argument.
            Dim args As String = File.ReadAllText("/proc/" & Process.GetProcessesByName("logmon2")(0).Id & "/cmdline")
            Assert.EndsWith(vbNullChar & ip & vbNullChar, args)
            skip = Prog.Log().Length
            ' A second click must only log that the monitor already runs and must start no second
            ' process.
            Prog.Click(p.fm, "btnHSMSMon")
            Assert.True(Prog.WaitLog(" ! logmon2.exe は既に動作中です。", skip))
            Assert.Single(Process.GetProcessesByName("logmon2"))
        Finally
            ' Every logmon2 process is killed, so a later run starts again from none.
            For Each lm As Process In Process.GetProcessesByName("logmon2")
                lm.Kill()
            Next
        End Try
    End Sub
End Class
