Imports System.Drawing
Imports System.Text.RegularExpressions
Imports PrinoRix.PrinoRix

''' <summary>The CE, RP and AL windows, S6F11 / S5F1, and the message-send window.</summary>
<Collection("program")>
Public Class EventTests

    ''' <summary>The window a main-window button opens.</summary>
    Private Shared Function open(Of T As Form)(ByVal p As Prog, ByVal button As String) As T
        ' When several windows of type T are open, the first one in OpenForms is returned.
        Prog.Click(p.fm, button)
        Return Prog.UI(Function() Application.OpenForms.OfType(Of T)().First())
    End Function

    Private Shared Sub close(ByVal ParamArray forms() As Form)
        For Each f As Form In forms
            Prog.UI(Sub() f.Close())
        Next
    End Sub

    ''' <summary>Selects the item of that text.</summary>
    Private Shared Sub pick(ByVal f As Form, ByVal combo As String, ByVal text As String)
        ' Selecting by text ties the tests to item names rather than to positions in the list.
        Prog.UI(Sub() CType(Prog.Member(f, combo), ComboBox).SelectedItem = text)
    End Sub

    ''' <summary>The host stand-in, started once the last one has gone, and selected.</summary>
    Private Shared Function host_up(ByVal p As Prog, ByVal wait As Double, ParamArray msgs() As String) As Process
        ' The lamp is waited to black before HostStart and to lime after it, so the caller gets a
        ' host with a live session; wait and msgs go to HostStart unchanged.
        Assert.True(Prog.Wait(Function() Prog.Lamp(p.fm, "lampHSMS") = Color.Black))
        Dim h As Process = Prog.HostStart(wait, msgs)
        Assert.True(Prog.Wait(Function() Prog.Lamp(p.fm, "lampHSMS") = Color.Lime))
        Return h
    End Function

    ''' <summary>The rows of the grid window last opened, cells joined with "|".</summary>
    Private Shared Function grid_rows() As String()
        Return Prog.UI(Function()
                           ' Last() takes the grid opened most recently, since OpenForms lists
                           ' forms as they are opened.
                           Dim g As DataGridView = CType(Prog.Member(Application.OpenForms.OfType(Of formDgv)().Last(), "dgv"), DataGridView)
                           ' A cell with no value becomes an empty string, so a six-cell row whose
                           ' last two cells are empty reads "2|SpoolDeactivated|999|o||".
                           Return g.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)))).ToArray()
                       End Function)
    End Function

    ''' <summary>Waits until the log after skip holds each text.</summary>
    Private Shared Sub logs(ByVal skip As Integer, ParamArray texts() As String)
        ' Every text is searched from the same skip, so the order in which the texts were logged
        ' is not checked.
        For Each t As String In texts
            Assert.True(Prog.WaitLog(t, skip), "not in the log: " & t)
        Next
    End Sub

    Private Shared Function count(ByVal f As Form, ByVal box As String) As Integer
        ' Val reads the leading number of the text and gives 0 when there is none, so an empty
        ' counter counts as 0.
        Return CInt(Val(Prog.UI(Function() CType(Prog.Member(f, box), TextBox).Text)))
    End Function

    <Fact>
    Public Sub CE_window_shows_an_events_name_flag_reports_and_content()
        Dim p As Prog = Prog.Engine()
        Dim w As formCE = open(Of formCE)(p, "btnCE")
        Try
            Dim skip As Integer = Prog.Log().Length
            pick(w, "cbId", "SubstAtSource")
            Prog.Click(w, "btnGetList")
            Prog.Click(w, "btnName")
            Prog.SetIndex(w, "cbOnOff", 0)
            Prog.Click(w, "btnSetEnable")
            Prog.Click(w, "btnGetEnabled")
            Prog.SetIndex(w, "cbOnOff", 1)
            Prog.Click(w, "btnSetEnable")
            Prog.Click(w, "btnGetEnabled")
            Prog.Click(w, "getAllRpid")
            Prog.Click(w, "btnGetContent")
            logs(skip, "42. =   254 TestList", "name = SubstAtSource", "rpcount = 2", "1.  rpid=15857 SubstReport",
                 "1. rpid = 15857  SubstReport", "2. vid =8209  SubstProcState")
            ' The pattern needs an OFF line after the first flag read and an ON line after the
            ' second, with (.|\n)* spanning the lines between them.
            Assert.Matches("ceed get \(on/off\) -+\s+\S+ \S+ \*\* ceid = 15799 SubstAtSource\s+\S+ \S+     OFF(.|\n)*ceed get(.|\n)*    ON", Prog.Log().Substring(skip))

            Prog.SetIndex(p.fm, "cbCeDisp", 0)          ' the main window's CE内容表示形式 簡単: no reports
            skip = Prog.Log().Length
            Prog.Click(w, "btnGetContent")
            Prog.Click(w, "btnCount")
            logs(skip, "ceid      = 15799  SubstAtSource", "rp_count = 2")
            ' In this form the per-report "rp count" lines are absent, while the "rp_count"
            ' summary still appears.
            Assert.DoesNotContain("rp count", Prog.Log().Substring(skip))
        Finally
            ' cbCeDisp is on the main window, which later tests share, so it is set back to 1 even
            ' on failure.
            Prog.SetIndex(p.fm, "cbCeDisp", 1)
            close(w)
        End Try
    End Sub

    <Fact>
    Public Sub RP_window_shows_a_reports_name_variables_and_content()
        Dim p As Prog = Prog.Engine()
        Dim w As formRP = open(Of formRP)(p, "btnRp")
        Try
            Dim skip As Integer = Prog.Log().Length
            pick(w, "cbId", "ControlState")
            Prog.SetIndex(w, "cbOrder", 1)
            For Each b As String In {"btnGetList", "btnName", "btnGetRpid", "getAllRpid", "btnGetContent"}
                Prog.Click(w, b)
            Next
            logs(skip, "14. =   254 TestList", "name = ControlState", "order-1 vid =  8194 ControlState", "vcount = 2", "1. vid =8194  ControlState")
            ' The regex ties the format and size lines to the first variable's line, with \S+ \S+
            ' skipping the two leading fields of each line.
            Assert.Matches("1. vid =8194  ControlState\s+\S+ \S+ +format = 41\s+\S+ \S+ +size   = 1", Prog.Log().Substring(skip))
        Finally
            close(w)
        End Try
    End Sub

    <Fact>
    Public Sub AL_window_shows_an_alarms_code_text_flag_and_events()
        Dim p As Prog = Prog.Engine()
        Dim w As formAL = open(Of formAL)(p, "btnAl")
        Try
            Dim skip As Integer = Prog.Log().Length
            pick(w, "cbId", "AlarmPressure_1_Low")
            ' Picking an alarm fills txtAlcd with its code at once, before any button is pressed.
            Assert.Equal("2", Prog.UI(Function() CType(Prog.Member(w, "txtAlcd"), TextBox).Text))
            For Each b As String In {"btnGetList", "btnAlcd", "btnAltx", "btnCeOn", "btnCeOff"}
                Prog.Click(w, b)
            Next
            Prog.SetIndex(w, "cbOnOff", 0)
            Prog.Click(w, "btnSetEnable")
            Prog.Click(w, "btnGetEnabled")
            Prog.SetIndex(w, "cbOnOff", 1)
            Prog.Click(w, "btnSetEnable")
            ' A second alarm is picked so that btnCeOn logs "ceon = (none)" for it.
            pick(w, "cbId", "AlarmPressure_2_Low")
            Prog.Click(w, "btnCeOn")
            logs(skip, "3. =   103 AlarmPressure_3_Low", "alcd = 2", "altx = Pressure 1 low", "ceon  =   200", "ceoff =   201",
                 "    OFF", "ceon = (none)")
        Finally
            close(w)
        End Try
    End Sub

    <Fact>
    Public Sub Grids_list_the_events_with_their_reports_the_reports_and_the_alarms()
        Dim p As Prog = Prog.Engine()
        Dim ce As formCE = open(Of formCE)(p, "btnCE")
        Dim rp As formRP = open(Of formRP)(p, "btnRp")
        Dim al As formAL = open(Of formAL)(p, "btnAl")
        Try
            Prog.Click(ce, "btnShowDgv")
            Dim rows As String() = grid_rows()
            Assert.Contains("2|SpoolDeactivated|999|o||", rows)
            Assert.Contains("18|SubstAtSource|15799|o|0|SubstAtSource", rows)
            ' The row after an event's row lists its report, with the event columns left empty.
            Assert.Equal("||||1|SubstReport", rows(Array.IndexOf(rows, "18|SubstAtSource|15799|o|0|SubstAtSource") + 1))
            Prog.Click(rp, "btnShowDgv")
            Assert.Contains("2|ControlState|100|0|Clock|8192", grid_rows())
            Prog.Click(al, "btnShowDgv")
            Assert.Contains("1|AlarmTempOver|1|o|4|Temperature over", grid_rows())
            ' While its grid is open, the alarm window's grid button is disabled.
            Assert.False(Prog.Enabled(al, "btnShowDgv"))
        Finally
            close(ce, rp, al)
        End Try
        ' Closing the three windows is expected to close their grid windows too, leaving no
        ' formDgv open.
        Assert.Empty(Prog.UI(Function() Application.OpenForms.OfType(Of formDgv)().ToArray()))
    End Sub

    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub S6F11_carries_the_event_and_its_reports_values(ByVal block As Integer)
        Dim p As Prog = Prog.Engine()
        Dim w As formCE = open(Of formCE)(p, "btnCE")
        Try
            ' The count taken before sending lets the wait below see the counter rise past it.
            Dim n As Integer = count(w, "txtCount")
            Dim host As Process = host_up(p, 1)
            Dim skip As Integer = Prog.Log().Length
            pick(w, "cbCeid", "ControlState")
            Prog.SetIndex(w, "cbBlock", block)
            Prog.Click(w, "btnNEvent")
            ' Block 0 and block 1 leave different log lines, end_status = 0 for 0 and ei = 0 for
            ' 1; both then log the variable value.
            Assert.True(Prog.WaitLog(If(block = 0, "end_status = 0", "ei = 0"), skip))
            Assert.True(Prog.WaitLog("v value= 1", skip))
            Assert.True(Prog.Wait(Function() count(w, "txtCount") > n))
            ' The expected body has any data id, event 100 and one report 100 that carries a
            ' 16-digit string and U1 1.
            Assert.Matches("recv S6F11 W <L <U4 \d+> <U4 100> <L <L <U4 100> <L <A ""\d{16}""> <U1 1>>>>>", Prog.HostOut(host))
        Finally
            close(w)
        End Try
    End Sub

    <Fact>
    Public Sub S6F11_bodies_nest_list_variables_and_may_carry_no_report()
        Dim p As Prog = Prog.Engine()
        Dim w As formCE = open(Of formCE)(p, "btnCE")
        Try
            Dim host As Process = host_up(p, 1)
            Dim skip As Integer = Prog.Log().Length
            For Each ce As String In {"TestList", "SpoolDeactivated"}
                pick(w, "cbCeid", ce)
                Prog.Click(w, "btnNEvent")
                Assert.True(Prog.WaitLog("end_status = 0", skip))
                ' skip moves past each send, so the second wait needs a fresh end_status line.
                skip = Prog.Log().Length
            Next
            Dim out As String = Prog.HostOut(host)
            Dim m As Match = Regex.Match(out, "recv S6F11 W <L <U4 (\d+)> <U4 254> <L <L <U4 254> <L <L <U1 1> <U1 1> <L <A """"> <U1 0>>>>>>>")
            Assert.True(m.Success, out)
            ' The second event's data id is the first one's plus one, and event 999 carries an
            ' empty report list; for example, if the first id is 41, the second must be 42.
            Assert.Contains("recv S6F11 W <L <U4 " & (CInt(m.Groups(1).Value) + 1).ToString() & "> <U4 999> <L>>", out)
        Finally
            close(w)
        End Try
    End Sub

    <Fact>
    Public Sub Continuous_S6F11_sends_one_event_after_another_until_stopped()
        Dim p As Prog = Prog.Engine()
        Dim w As formCE = open(Of formCE)(p, "btnCE")
        Try
            Dim host As Process = host_up(p, 3)
            ' Index 0 of cbCeid is picked; the host output below must show event 2 with report 10,
            ' then 999, then 100, in that order.
            Prog.SetIndex(w, "cbCeid", 0)
            Prog.Click(w, "btnContS6F11")
            Assert.True(Prog.Wait(Function() count(w, "txtCount") >= 3))
            ' A second click on the same button stops the sending, and the button's text goes back
            ' to its start label.
            Prog.Click(w, "btnContS6F11")
            Assert.Equal("連続送信開始", Prog.UI(Function() CType(Prog.Member(w, "btnContS6F11"), Button).Text))
            Dim out As String = Prog.HostOut(host)
            Assert.Matches("(?s)<U4 2> <L <L <U4 10>.*<U4 999> <L>>.*<U4 100> <L <L <U4 100>", out)
        Finally
            close(w)
        End Try
    End Sub

    <Fact>
    Public Sub A_disabled_event_or_alarm_is_not_sent_and_the_log_says_so()
        Dim p As Prog = Prog.Engine()
        Dim ce As formCE = open(Of formCE)(p, "btnCE")
        Dim al As formAL = open(Of formAL)(p, "btnAl")
        Try
            pick(ce, "cbId", "AlarmOn")
            pick(ce, "cbCeid", "AlarmOn")
            ' Index 0 of cbOnOff turns the flag off; index 1 turns it back on below.
            Prog.SetIndex(ce, "cbOnOff", 0)
            Prog.Click(ce, "btnSetEnable")
            pick(al, "cbId", "AlarmTempOver")
            pick(al, "cbAlid", "AlarmTempOver")
            Prog.SetIndex(al, "cbOnOff", 0)
            Prog.Click(al, "btnSetEnable")
            Dim host As Process = host_up(p, 1)
            Dim skip As Integer = Prog.Log().Length
            Prog.Click(ce, "btnNEvent")
            ' A disabled event or alarm ends its send with end_status -4.
            Assert.True(Prog.WaitLog("S6F11 send Callback() end_status = -4", skip))
            Prog.Click(al, "btnNAlarm")
            Assert.True(Prog.WaitLog("NotifyAlarmCallback() end_status = -4", skip))
            ' The flags are set back on before the host output is checked, so later tests find
            ' them enabled when this test passes.
            Prog.SetIndex(ce, "cbOnOff", 1)
            Prog.Click(ce, "btnSetEnable")
            Prog.SetIndex(al, "cbOnOff", 1)
            Prog.Click(al, "btnSetEnable")
            Dim out As String = Prog.HostOut(host)
            Assert.DoesNotContain("S6F11", out)
            Assert.DoesNotContain("S5F1", out)
        Finally
            close(ce, al)
        End Try
    End Sub

    ''' <summary>
    ''' Only occur decides the ALCD byte: alarm code 4 alone gives B 4, and with bit 8 (128) set on
    ''' occurrence the byte is 4 + 128 = 132; block changes only the log line waited for.
    ''' </summary>
    <Theory>
    <InlineData(0, 1, "<B 132> <U4 1> <A ""Temperature over"">")>
    <InlineData(1, 0, "<B 4> <U4 1> <A ""Temperature over"">")>
    <InlineData(0, 0, "<B 4> <U4 1> <A ""Temperature over"">")>
    <InlineData(1, 1, "<B 132> <U4 1> <A ""Temperature over"">")>
    Public Sub S5F1_carries_ALCD_with_bit_8_when_the_alarm_occurs(ByVal block As Integer, ByVal occur As Integer, ByVal body As String)
        Dim p As Prog = Prog.Engine()
        Dim w As formAL = open(Of formAL)(p, "btnAl")
        Try
            Dim host As Process = host_up(p, 1)
            Dim skip As Integer = Prog.Log().Length
            pick(w, "cbAlid", "AlarmTempOver")
            Prog.SetIndex(w, "cbBlock", block)
            Prog.SetIndex(w, "cbOccurRecovery", occur)
            Prog.Click(w, "btnNAlarm")
            ' With block 1 the wait is for "alarm ON" or "alarm OFF", and with block 0 it is for
            ' end_status = 0.
            Assert.True(Prog.WaitLog(If(block = 0, "end_status = 0", If(occur = 1, "alarm ON", "alarm OFF")), skip))
            Assert.True(Prog.WaitLog("altx = Temperature over", skip))
            Assert.Contains("recv S5F1 W <L " & body & ">", Prog.HostOut(host))
        Finally
            close(w)
        End Try
    End Sub

    <Fact>
    Public Sub Continuous_S5F1_sends_alarm_after_alarm_until_stopped_and_goes_on_after_a_failed_send()
        Dim p As Prog = Prog.Engine()
        Dim w As formAL = open(Of formAL)(p, "btnAl")
        Try
            ' The sending starts with no host, so the first alarm ends with end_status -2; the
            ' loop keeps going and reaches a count of 3 after the host comes up.
            Assert.True(Prog.Wait(Function() Prog.Lamp(p.fm, "lampHSMS") = Color.Black))
            Dim skip As Integer = Prog.Log().Length
            Prog.SetIndex(w, "cbAlid", 0)
            Prog.Click(w, "btnContS5F1")
            logs(skip, "NotifyAlarmCallback() end_status = -2")
            Dim host As Process = host_up(p, 3)
            Assert.True(Prog.Wait(Function() count(w, "txtS5F1Count") >= 3))
            Prog.Click(w, "btnContS5F1")
            ' Alarms 1, 101 and 102 must reach the host in that order.
            Assert.Matches("(?s)<U4 1> <A ""Temperature over"">.*<U4 101> .*<U4 102> ", Prog.HostOut(host))
        Finally
            close(w)
        End Try
    End Sub

    <Fact>
    Public Sub Send_window_sends_S5F1_and_S7F5_and_reads_the_replies()
        Dim p As Prog = Prog.Engine()
        Dim w As formSendReq = open(Of formSendReq)(p, "btnMsgSend")
        Try
            ' The first process program id in the list is used, and the host is expected to reply
            ' with the body "host body of " followed by that id.
            Dim ppid As String = Prog.UI(Function() CStr(CType(Prog.Member(w, "cbPpid"), ComboBox).Items(0)))
            Dim host As Process = host_up(p, 1)
            Dim skip As Integer = Prog.Log().Length
            pick(w, "cbAlid", "AlarmPressure_1_Low")
            Prog.SetIndex(w, "cbOnOff", 1)
            Prog.Click(w, "btnMsgSend")
            Assert.True(Prog.WaitLog("ackc5 = 0", skip))
            Prog.Click(w, "btnS7F5")
            logs(skip, "ppid = " & ppid, "ppbody = host body of " & ppid)
            Dim out As String = Prog.HostOut(host)
            ' 130 is alarm code 2 with bit 8 set, 2 + 128, since cbOnOff index 1 was chosen.
            Assert.Contains("recv S5F1 W <L <B 130> <U4 101> <A ""Pressure 1 low"">>", out)
            Assert.Contains("send S7F6 <L <A """ & ppid & """> <A ""host body of " & ppid & """>>", out)

            ' The host process takes its environment when it is started, so HOST_NO_PP is set only
            ' around host_up and cleared right after; that host then answers S7F6 with an empty
            ' list, which is logged as a format error.
            Environment.SetEnvironmentVariable("HOST_NO_PP", ppid)
            host = host_up(p, 1)
            Environment.SetEnvironmentVariable("HOST_NO_PP", Nothing)
            skip = Prog.Log().Length
            Prog.Click(w, "btnS7F5")
            Assert.True(Prog.WaitLog("!! Message format error", skip))
            Assert.Contains("send S7F6 <L>", Prog.HostOut(host))
        Finally
            close(w)
        End Try
    End Sub

    <Fact>
    Public Sub Without_a_host_the_sends_end_with_an_error_and_the_windows_stay_usable()
        Dim p As Prog = Prog.Engine()
        Dim ce As formCE = open(Of formCE)(p, "btnCE")
        Dim al As formAL = open(Of formAL)(p, "btnAl")
        Dim sr As formSendReq = open(Of formSendReq)(p, "btnMsgSend")
        Try
            ' The HSMS lamp must be black so that every send below runs with no host.
            Assert.True(Prog.Wait(Function() Prog.Lamp(p.fm, "lampHSMS") = Color.Black))
            Dim skip As Integer = Prog.Log().Length
            Prog.Click(ce, "btnNEvent")
            Assert.True(Prog.WaitLog("S6F11 send Callback() end_status = -2", skip))
            Prog.SetIndex(al, "cbBlock", 1)
            Prog.Click(al, "btnNAlarm")
            Assert.True(Prog.WaitLog("ei = -2", skip))
            Prog.Click(sr, "btnMsgSend")
            Assert.True(Prog.WaitLog("send_request callback() end_status = -2", skip))
            ' After the failed sends all three send buttons stay usable, and a send after host_up
            ' succeeds.
            Assert.True(Prog.Enabled(ce, "btnNEvent") AndAlso Prog.Enabled(al, "btnNAlarm") AndAlso Prog.Enabled(sr, "btnS7F5"))
            Dim host As Process = host_up(p, 1)
            skip = Prog.Log().Length
            Prog.Click(ce, "btnNEvent")
            Assert.True(Prog.WaitLog("S6F11 send Callback() end_status = 0", skip))
            Prog.HostOut(host)
        Finally
            close(ce, al, sr)
        End Try
    End Sub

    <Fact>
    Public Sub Disable_reports_its_event_and_the_ids_follow_the_data_format()
        Dim p As Prog = Prog.Start()
        Try
            ' cbFormat index 1 makes the ALID and CEID items U2 instead of U4.
            Prog.SetIndex(p.fm, "cbFormat", 1)
            Prog.Click(p.fm, "btnStart")
            Assert.True(Prog.WaitLog("Engine Started successfully"))
            Dim host As Process = Prog.HostStart(3)
            Assert.True(Prog.Wait(Function() Prog.Lamp(p.fm, "lampGEMconnection") = Color.Lime))
            Dim al As formAL = open(Of formAL)(p, "btnAl")
            pick(al, "cbAlid", "AlarmPressure_3_Low")
            Prog.Click(al, "btnNAlarm")
            ' Clicking btnDisable right after the alarm makes the engine send event 100 before the
            ' host output is read.
            Prog.Click(p.fm, "btnDisable")
            Dim out As String = Prog.HostOut(host)
            Assert.Contains("recv S5F1 W <L <B 130> <U2 103> <A ""Pressure 3 low"">>", out)
            Assert.Matches("recv S6F11 W <L <U2 \d+> <U2 100> <L <L <U2 100> <L <A ""\d{16}""> <U1 \d>>>>>", out)
            Prog.Click(p.fm, "btnStop")
        Finally
            p.Close()
        End Try
    End Sub
End Class
