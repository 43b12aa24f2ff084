Imports System.Drawing
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports PrinoRix.PrinoRix

''' <summary>Terminal messages (S10), remote commands (S2F41, S2F49), spooling (S2F43, ｽﾌﾟｰﾙ情報).</summary>
<Collection("program")>
Public Class TerminalTests

    ''' <summary>The code the handlers read from formAckSet's table at index.</summary>
    Private Shared Sub SetAck(ByVal index As Integer, ByVal code As Integer)
        ' The program is shared by all tests, so each test that sets a code puts 0 back in its
        ' Finally.
        CType(GetType(formAckSet).GetField("ack_list", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Integer())(index) = code
    End Sub

    ''' <summary>The log after skip characters, without the time stamps; lines end with vbLf.</summary>
    Private Shared Function LogText(ByVal skip As Integer) As String
        ' (?m) makes ^ match at each line start, removing the date and time prefix of every line.
        ' Dropping vbCr lets the expected text join lines with vbLf alone.
        Return Regex.Replace(Prog.Log().Substring(skip), "(?m)^\d{4}/\d\d/\d\d [\d:.]+ ", "").Replace(vbCr, "")
    End Function

    Private Shared Function Items(ByVal f As Form) As String
        ' For a list holding 1 and 3 this gives "1,3"; an empty list gives "".
        Return Prog.UI(Function() String.Join(",", CType(Prog.Member(f, "lstFunction"), ListBox).Items.Cast(Of Object)()))
    End Function

    Private Shared Function OpenSpool(ByVal p As Prog) As formSPOOL
        Prog.Click(p.fm, "btnSpool")
        Return Prog.UI(Function() Application.OpenForms.OfType(Of formSPOOL)().First())
    End Function

    <Fact>
    Public Sub A_terminal_message_reaches_the_host_and_its_ACKC10_is_logged()
        Dim p As Prog = Prog.Engine()
        Prog.Click(p.fm, "btnTermMsg")
        Dim f As formS10F1 = Prog.UI(Function() Application.OpenForms.OfType(Of formS10F1)().First())
        Try
            ' Index 2 is expected to reach the host as <B 3>.
            Prog.SetIndex(f, "cbTid", 2)
            Prog.SetText(f, "txtMsg", "Lot 12 done")
            ' Black means no host is connected, so the stub started next is the one the send
            ' reaches.
            Assert.True(Prog.Wait(Function() Prog.Lamp(p.fm, "lampHSMS") = Color.Black))
            ' The stub gets no messages of its own; it only answers and prints what it receives.
            Dim host As Process = Prog.HostStart(1)
            Assert.True(Prog.Wait(Function() Prog.Lamp(p.fm, "lampHSMS") = Color.Lime))
            Dim skip As Integer = Prog.Log().Length
            Prog.Click(f, "btnSendS10F1")
            Assert.True(Prog.WaitLog(" ackc10 = 0", skip))
            Assert.Contains(" s10f1_info.send_s10f1() ei = 0", Prog.Log())
            ' HostOut reads until the stub exits, so the full printout is checked.
            Assert.Contains("recv S10F1 W <L <B 3> <A ""Lot 12 done"">>", Prog.HostOut(host))

            ' The stub has ended by now. Once the lamp is black, the next send has no host.
            Assert.True(Prog.Wait(Function() Prog.Lamp(p.fm, "lampHSMS") = Color.Black))
            skip = Prog.Log().Length
            Prog.Click(f, "btnSendS10F1")              ' no host: not sent, no callback
            Assert.True(Prog.WaitLog(" s10f1_info.send_s10f1() ei = -2", skip))
        Finally
            Prog.UI(Sub() f.Close())
        End Try
        ' Closing the window enables its button again.
        Assert.True(Prog.Enabled(p.fm, "btnTermMsg"))
    End Sub

    <Fact>
    Public Sub Host_terminal_messages_are_logged_and_acknowledged()
        Prog.Engine()
        Dim skip As Integer = Prog.Log().Length
        Dim out As String = Prog.Host(0.5, "S10F3 W <L <B 1> <A ""one line"">>",
                                      "S10F5 W <L <B 2> <L <A ""line a""> <A ""line b"">>>")
        Assert.Contains("recv S10F4 <B 0>", out)
        Assert.Contains("recv S10F6 <B 0>", out)
        ' The last logged line is awaited before the log is read, so both messages are complete.
        Assert.True(Prog.WaitLog("      1. line b", skip))
        Dim log As String = LogText(skip)
        Assert.Contains("    tid   = 1" & vbLf & "    text  = one line", log)
        Assert.Contains("    tid   = 2" & vbLf & "    count = 2" & vbLf & "      0. line a", log)
    End Sub

    <Fact>
    Public Sub A_remote_command_in_the_shape_s2f41_reads_is_logged_and_gets_HCACK_0()
        Prog.Engine()
        Dim wafers As String = ""
        ' This builds two lists of 35 wafer ids each, from w0-0 to w0-34 and from w1-0 to w1-34.
        For i As Integer = 0 To 1
            wafers &= " <L"
            For j As Integer = 0 To 34
                wafers &= " <A ""w" & i & "-" & j & """>"
            Next
            wafers &= ">"
        Next
        Dim skip As Integer = Prog.Log().Length
        ' Six texts follow the command: LOT01, PPID1 and C to F. The wafer lists come after them.
        Dim out As String = Prog.Host(0.5, "S2F41 W <L <A ""START_LOT""> <L <A ""LOT01""> <A ""PPID1""> <A ""C""> <A ""D""> <A ""E""> <A ""F""> <L" & wafers & ">>>")
        Assert.Contains("recv S2F42 <L <B 0> <L>>", out)
        ' w1-34 is the last wafer, so its line marks the end of the logging.
        Assert.True(Prog.WaitLog("     1-34 = w1-34", skip))
        Dim log As String = LogText(skip)
        Assert.Contains("  rcmd = START_LOT", log)
        Assert.Contains("    i-0.  = LOT01", log)
        Assert.Contains("    i-5.  = F", log)
        Assert.Contains("  no. of wafer = 2", log)
        Assert.Contains("     0-0 = w0-0", log)
    End Sub

    <Theory>
    <InlineData(0, "<L <B 0> <L>>")>
    <InlineData(3, "<L <B 3> <L <L <A ""LOT""> <U1 2>> <L <A ""SLOTS""> <U1 3>> <L <A ""RECIPE""> <U1 4>> <L <A ""NONE""> <U1 5>>>>")>
    Public Sub An_enhanced_remote_command_is_logged_and_gets_the_HCACK_of_the_ack_table(ByVal ack As Integer, ByVal reply As String)
        Prog.Engine()
        ' Slot 6 gives the HCACK. With 3, the reply also lists each of the four parameter names
        ' with its own code, as in the InlineData.
        SetAck(6, ack)
        Try
            Dim skip As Integer = Prog.Log().Length
            ' The four parameters cover one value, a list of values, a list of name and value
            ' pairs, and an empty list.
            Dim out As String = Prog.Host(0.5, "S2F49 W <L <U4 7> <A ""PM1""> <A ""START""> <L" &
                " <L <A ""LOT""> <A ""L001"">>" &
                " <L <A ""SLOTS""> <L <U1 1> <U1 2>>>" &
                " <L <A ""RECIPE""> <L <L <A ""NAME""> <A ""R1"">> <L <A ""TEMP""> <I4 150>>>>" &
                " <L <A ""NONE""> <L>>>>")
            Assert.Contains("recv S2F50 " & reply, out)
            ' NONE is the last parameter, so its line marks the end of the logging.
            Assert.True(Prog.WaitLog("      3. cpname = NONE", skip))
            Dim log As String = LogText(skip)
            Assert.Contains("    dataid     = 7" & vbLf & "    objspec    = PM1" & vbLf & "    command    = START" & vbLf & "    para count = 4", log)
            Assert.Contains("      0. cpname = LOT" & vbLf & "         cpval  = L001", log)
            Assert.Contains("         multi data count = 2" & vbLf & "           0, cpval  = 1" & vbLf & "           1, cpval  = 2", log)
            Assert.Contains("         multi para count = 2", log)
            Assert.Contains("        1. cpname = TEMP" & vbLf & "            cpval  = 150", log)
        Finally
            SetAck(6, 0)
        End Try
    End Sub

    <Theory>
    <InlineData(0, "<L <B 0> <L>>")>
    <InlineData(2, "<L <B 2> <L <L <U1 5> <B 1> <L>> <L <U1 6> <B 1> <L>>>>")>
    Public Sub A_host_spool_request_sets_the_streams_the_spool_window_shows(ByVal ack As Integer, ByVal reply As String)
        Dim p As Prog = Prog.Engine()
        ' Slot 4 gives the S2F44 code. With 2, the reply lists both requested streams.
        SetAck(4, ack)
        Try
            ' The request sets stream 5 to functions 1 and 3 and stream 6 to function 11.
            Dim out As String = Prog.Host(0.5, "S2F43 W <L <L <U1 5> <L <U1 1> <U1 3>>> <L <U1 6> <L <U1 11>>>>")
            Assert.Contains("recv S2F44 " & reply, out)
        Finally
            SetAck(4, 0)
        End Try
        Dim f As formSPOOL = OpenSpool(p)
        Try
            ' Both InlineData cases expect the same lists, so the streams are set whatever code
            ' the reply carries.
            Prog.Click(f, "btnRefresh")
            Assert.Equal("1,3", Items(f))
            Prog.SetIndex(f, "cbStream", 1)
            Prog.Click(f, "btnRefresh")
            Assert.Equal("11", Items(f))
            ' ResetAll empties the spool settings so later tests start without them.
            Prog.Click(f, "btnResetAll")
        Finally
            Prog.UI(Sub() f.Close())
        End Try
        Assert.True(Prog.Enabled(p.fm, "btnSpool"))
    End Sub

    <Fact>
    Public Sub The_spool_window_sets_reads_back_erases_and_resets_a_stream()
        Dim p As Prog = Prog.Engine()
        Dim f As formSPOOL = OpenSpool(p)
        Try
            Prog.SetIndex(f, "cbStream", 2)             ' S7
            ' Function indexes 0 and 1 add 1 and 3, as the log lines " 0. 1" and " 1. 3" show.
            Prog.SetIndex(f, "cbFunction", 0)
            Prog.Click(f, "btnAdd")
            Prog.SetIndex(f, "cbFunction", 1)
            Prog.Click(f, "btnAdd")
            Dim skip As Integer = Prog.Log().Length
            Prog.Click(f, "btnSet")
            Assert.True(Prog.WaitLog(" 1. 3", skip))
            Assert.Contains("----- S7 - Spool info -----" & vbLf & " f count = 2" & vbLf & " 0. 1" & vbLf & " 1. 3", LogText(skip))
            ' Erase clears only the window's list. Get then reads 1 and 3 back from the program.
            Prog.Click(f, "btnErase")
            Assert.Equal("", Items(f))
            Prog.Click(f, "btnGet")
            Assert.Equal("1,3", Items(f))
            ' After Reset, Get logs a count of 0, so the stream itself was emptied.
            Prog.Click(f, "btnReset")
            Assert.Equal("", Items(f))
            skip = Prog.Log().Length
            Prog.Click(f, "btnGet")
            Assert.True(Prog.WaitLog(" f count = 0", skip))
            Assert.Contains("----- S7 - Spool info -----" & vbLf & " f count = 0", LogText(skip))
        Finally
            Prog.UI(Sub() f.Close())
        End Try
    End Sub

    <Fact>
    Public Sub SetAll_and_GetAll_cover_the_four_streams_and_ResetAll_empties_them()
        Dim p As Prog = Prog.Engine()
        Dim f As formSPOOL = OpenSpool(p)
        Try
            Prog.SetIndex(f, "cbStream", 1)             ' S6: 5
            Prog.SetIndex(f, "cbFunction", 2)
            Prog.Click(f, "btnAdd")
            Prog.SetIndex(f, "cbStream", 3)             ' S15: 7
            Prog.SetIndex(f, "cbFunction", 3)
            Prog.Click(f, "btnAdd")
            ' SetAll stores both streams. After Erase and GetAll, Refresh shows the current stream
            ' (index 3): "7".
            Prog.Click(f, "btnSetAll")
            Prog.Click(f, "btnErase")
            Prog.Click(f, "btnGetAll")
            Prog.Click(f, "btnRefresh")
            Assert.Equal("7", Items(f))
            Prog.SetIndex(f, "cbStream", 1)
            Prog.Click(f, "btnRefresh")
            Assert.Equal("5", Items(f))

            ' After ResetAll, GetAll brings nothing back, so all streams were emptied.
            Prog.Click(f, "btnResetAll")
            Assert.Equal("", Items(f))
            Prog.Click(f, "btnGetAll")
            Prog.Click(f, "btnRefresh")
            Assert.Equal("", Items(f))
        Finally
            Prog.UI(Sub() f.Close())
        End Try
    End Sub

    <Theory>
    <InlineData("S10F3 W <L <B 1>>", "S10F4 <B 1>", " !! S10F3 decode error")>
    <InlineData("S10F3 W <L <U4 1> <A ""x"">>", "S10F4 <B 1>", " !! S10F3 decode error")>
    <InlineData("S10F5 W <L <B 1> <A ""x"">>", "S10F6 <B 1>", " !! S10F5 decode error")>
    <InlineData("S10F5 W <L <B 1> <L <A ""x""> <U1 2>>>", "S10F6 <B 1>", " !! S10F5 decode error")>
    <InlineData("S2F41 W <L <A ""TOOSHORT""> <L>>", "S2F42 <L <B 3> <L <L <A ""?????""> <B 1>>>>", " decode_s2f41() = -1")>
    <InlineData("S2F41 W <L <A ""START_LOT""> <L <A ""a""> <A ""b""> <A ""c""> <A ""d""> <A ""e""> <A ""f""> <L <L <A ""w"">>>>>", "S2F42 <L <B 3> <L <L <A ""?????""> <B 1>>>>", " decode_s2f41() = -1")>
    <InlineData("S2F49 W <L <U4 1 2> <A ""O""> <A ""R""> <L>>", "S2F50 <L <B 5> <L>>", " !! S2F49 decode error")>
    <InlineData("S2F49 W <L <U4 1> <A ""O""> <A ""R""> <L <L <A ""P""> <L <U1 1> <L>>>>>", "S2F50 <L <B 5> <L>>", " !! S2F49 decode error")>
    <InlineData("S2F49 W <L <U4 1> <A ""O""> <A ""R""> <L <L <A ""P""> <L <L <A ""N""> <U1 1>> <U1 2>>>>>", "S2F50 <L <B 5> <L>>", " !! S2F49 decode error")>
    <InlineData("S2F43 W <L <L <U4 5> <L <U1 1>>>>", "S2F44 <L <B 1> <L>>", " S2F43 Reset Stream")>
    <InlineData("S2F43 W <L <L <U1 5> <L <U1 1> <A ""x"">>>>", "S2F44 <L <B 1> <L>>", " S2F43 Reset Stream")>
    Public Sub A_host_message_of_the_wrong_shape_gets_the_error_code(ByVal msg As String, ByVal reply As String, ByVal logged As String)
        Prog.Engine()
        Dim skip As Integer = Prog.Log().Length
        ' Each case is a message whose item types or nesting differ from what the handler decodes.
        ' The reply carries the error code, and the log line shows which decoder refused it.
        Assert.Contains("recv " & reply, Prog.Host(0.5, msg))
        Assert.True(Prog.WaitLog(logged, skip))
    End Sub
End Class
