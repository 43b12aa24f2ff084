Imports System.Drawing
Imports System.IO
Imports System.Text.RegularExpressions
Imports PrinoRix.PrinoRix

''' <summary>The PP, FPP and RCP windows (S7, S15) and the host's S7F1/F3/F23, S15F3/F5/F13/F17.</summary>
<Collection("program")>
Public Class ProcessProgramTests

    <Fact>
    Public Sub The_PP_window_keeps_process_programs_in_the_engine()
        Dim p As Prog = Prog.Engine()
        Dim w As formPP = Open(Of formPP)(p, "btnPp")
        Dim skip As Integer = Prog.Log().Length
        Prog.Click(w, "btnGetList")
        ' The engine's first PP id carries a trailing space ("PP-1111 "). The S7 messages at 299
        ' to 302 carry it as well.
        Assert.True(Logged(" 0. PP-1111 ", skip))
        ' Selecting the listed PP loads its body into txtPpbody.
        Assert.Equal("PPBODY-1111", Prog.UI(Function() CType(Prog.Member(w, "txtPpbody"), TextBox).Text))

        ' The allocated id becomes the selected cbId text, so the set, get and delete below act on
        ' PPT-1.
        Alloc(w, "PPT-1")
        Assert.Equal("PPT-1", Prog.UI(Function() CType(Prog.Member(w, "cbId"), ComboBox).Text))
        Prog.SetText(w, "txtPpbody", "body of PPT-1")
        skip = Prog.Log().Length
        Prog.Click(w, "btnSetInfo")
        Prog.Click(w, "btnGetInfo")
        Assert.True(Logged(" pp_class.get() ei = 0", skip))
        Assert.True(Logged(" ppbody = body of PPT-1", skip))
        Prog.SetText(w, "txtState", "3")
        Prog.Click(w, "btnSetState")
        Prog.Click(w, "btnGetState")
        Assert.True(Logged(" state = 3", skip))
        ' A non-numeric state is rejected with a log line instead of being sent to the engine.
        Prog.SetText(w, "txtState", "x")
        Prog.Click(w, "btnSetState")
        Assert.True(Logged("  !! state is not a number", skip))

        Prog.Click(w, "btnDelIno")
        Assert.True(Logged(" pp_class.delete() ei = 0", skip))
        ' After the delete, PPT-1 must be gone from the window's id list.
        Assert.DoesNotContain("PPT-1", Items(w))
        Prog.UI(Sub() w.Close())
    End Sub

    <Fact>
    Public Sub The_PP_window_sends_S7F1_S7F3_S7F5_to_the_host()
        Dim p As Prog = Prog.Engine()
        Dim w As formPP = Open(Of formPP)(p, "btnPp")
        ' The host is started only after the window is open, and is given 6 seconds before HostOut
        ' collects its output at 298.
        Dim host As Process = HostUp(6)
        Dim skip As Integer = Prog.Log().Length
        Prog.SetText(w, "txtLength", "1234")
        Prog.Click(w, "btnSendS7F1")
        ' The two expected lines are joined with vbLf. Logged requires them in this order but
        ' allows other lines in between.
        Assert.True(Logged(" ! send s7f1 Callback() end_status = 0" & vbLf & " ackc7 = 0", skip))
        Prog.Click(w, "btnSendS7F3")
        Assert.True(Logged(" ! send s7f3 Callback() end_status = 0" & vbLf & " ackc7 = 0", skip))
        ' skip moves past the S7F1 and S7F3 output, so the S7F5 checks cannot match earlier text.
        skip = Prog.Log().Length
        Prog.Click(w, "btnSendS7F5")                ' the host returns the PP that S7F3 gave it
        Assert.True(Logged(" ! s7f5_send callback() end_status = 0", skip))
        Assert.True(Logged(" ppid = PP-1111 " & vbLf & " ppbody = PPBODY-1111", skip))
        Prog.SetText(w, "cbId", "PP-NONE")
        Prog.Click(w, "btnSendS7F3")
        Assert.True(Logged(" ?? PP-NONE not found", skip))
        Prog.UI(Sub() w.Close())
        Dim out As String = Prog.HostOut(host)
        ' The U4 1234 in the request comes from txtLength at 285.
        Assert.Contains("recv S7F1 W <L <A ""PP-1111 ""> <U4 1234>>", out)
        Assert.Contains("recv S7F3 W <L <A ""PP-1111 ""> <A ""PPBODY-1111"">>", out)
        Assert.Contains("recv S7F5 W <A ""PP-1111 "">", out)
        Assert.Contains("send S7F6 <L <A ""PP-1111 ""> <A ""PPBODY-1111"">>", out)
        Assert.DoesNotContain("PP-NONE", out)
    End Sub

    <Fact>
    Public Sub The_FPP_window_keeps_formatted_process_programs_in_the_engine()
        Dim p As Prog = Prog.Engine()
        Dim w As formFPP = Open(Of formFPP)(p, "btnFpp")
        Dim skip As Integer = Prog.Log().Length
        Prog.Click(w, "btnGetList")
        Assert.True(Logged("     0. = PPID001", skip))
        Alloc(w, "FPPT-1")
        Prog.SetText(w, "txtMdln", "model-T")
        ' txtPpara_1_2 is the second parameter of the first ccode. The expected block shows it as
        ' "1. ppara = -5" under ccode_1, replacing the 100 that S7F23 sends at 365.
        Prog.SetText(w, "txtPpara_1_2", "-5")
        skip = Prog.Log().Length
        Prog.Click(w, "btnSetInfo")
        Prog.Click(w, "btnGetInfo")
        Assert.True(Logged("  fpp_class.get() ei=0", skip))
        ' The whole get output must appear line by line. mdln is the edited model-T, while softrev
        ' and the other parameters keep their preset values.
        Assert.True(Logged(String.Join(vbLf, {
            "    id         = FPPT-1", "    name       = FPPT-1", "    mdln       = model-T",
            "    softrev    = rev-11.1", "    state      = 0", "    ccode_count= 2",
            "     0. ccode  = ccode_1", "      para_count = 2", "        0. ppara = ABCDEFG", "        1. ppara = -5",
            "     1. ccode  = ccode_2", "      para_count = 3", "        0. ppara = para-2-1",
            "        1. ppara = para-2-2", "        2. ppara = 2000"}), skip))
        Prog.SetText(w, "txtPpara_2_3", "x")          ' not a number: nothing is stored
        skip = Prog.Log().Length
        Prog.Click(w, "btnSetInfo")
        Assert.True(Logged("  !! ppara is not a number", skip))
        Prog.SetText(w, "txtState", "2")
        Prog.Click(w, "btnSetState")
        Prog.Click(w, "btnGetState")
        Assert.True(Logged(" state = 2", skip))
        Prog.SetText(w, "txtState", "x")
        Prog.Click(w, "btnSetState")
        Assert.True(Logged("  !! state is not a number", skip))
        Prog.SetIndex(w, "cbId", -1)                    ' no ID selected: the list buttons do nothing
        For Each b As String In {"btnSetInfo", "btnGetInfo", "btnDelIno"}
            Prog.Click(w, b)
        Next
        ' Selects FPPT-1 again by its position in the list, so the delete acts on it.
        Prog.SetIndex(w, "cbId", Items(w).IndexOf("FPPT-1"))
        Prog.Click(w, "btnDelIno")
        Assert.True(Logged("  fpp_class.delete() ei=0", skip))
        Assert.DoesNotContain("FPPT-1", Items(w))
        Prog.UI(Sub() w.Close())
    End Sub

    ''' <summary>
    ''' block picks the cbBlock index. Index 0 logs the send and the callback lines, while index 1
    ''' logs the two send_wait(block mode) lines.
    ''' </summary>
    <Theory>
    <InlineData(0, "  s7f23_class.send() ei = 0", "  ! s7f25_send callback() end_status = 0")>
    <InlineData(1, "  S7F23 send_wait(block mode) ei=0", "  S7F25 send_wait(block mode) ei=0")>
    Public Sub The_FPP_window_sends_S7F23_and_S7F25_to_the_host(ByVal block As Integer, ByVal sent As String, ByVal answered As String)
        Dim p As Prog = Prog.Engine()
        Dim w As formFPP = Open(Of formFPP)(p, "btnFpp")
        Prog.SetIndex(w, "cbBlock", block)
        Dim host As Process = HostUp(6)
        Dim skip As Integer = Prog.Log().Length
        Prog.Click(w, "btnS7F23")
        Assert.True(Logged(sent, skip))
        Prog.Click(w, "btnS7F25")                   ' the host returns the FPP that S7F23 gave it
        Assert.True(Logged(answered, skip))
        ' The answered FPP carries model100 and ppara 100, the values the S7F23 request at 365
        ' sent.
        Assert.True(Logged("    mdln       = model100" & vbLf & "    softrev    = rev-11.1", skip))
        Assert.True(Logged("        1. ppara = 100", skip))
        Prog.UI(Sub() w.Close())
        Dim out As String = Prog.HostOut(host)
        ' Parameter 100 travels as I4 and 2000 as U4. The remaining parameters travel as ASCII.
        Assert.Contains("recv S7F23 W <L <A ""PPID001""> <A ""model100""> <A ""rev-11.1""> <L <L <A ""ccode_1""> <L <A ""ABCDEFG""> <I4 100>>> " &
                        "<L <A ""ccode_2""> <L <A ""para-2-1""> <A ""para-2-2""> <U4 2000>>>>>", out)
        Assert.Contains("send S7F24 <B 0>", out)
        Assert.Contains("recv S7F25 W <A ""PPID001"">", out)
    End Sub

    <Fact>
    Public Sub The_RCP_window_keeps_recipes_in_the_engine()
        Dim p As Prog = Prog.Engine()
        Dim w As formRCP = Open(Of formRCP)(p, "btnRcp")
        Dim skip As Integer = Prog.Log().Length
        Prog.Click(w, "btnGetList")
        ' The engine's preset recipe list starts with RCP100, which stays selected for the S15
        ' test.
        Assert.True(Logged("   0. = RCP100", skip))
        Alloc(w, "RCPT-1")
        skip = Prog.Log().Length
        Prog.Click(w, "btnSetInfo")
        Prog.Click(w, "btnGetInfo")
        Assert.True(Logged(" rcp_class.get() ei=0", skip))
        ' A newly allocated recipe gets rcpbody-A and two preset attributes. Its name equals its
        ' id.
        Assert.True(Logged(String.Join(vbLf, {
            "    id        = RCPT-1", "    name      = RCPT-1", "    rcpbody   = rcpbody-A", "    state     = 0", "    attr_count= 2",
            "     0. attr name  = rcppara1", "        attr value = 54321", "     1. attr name  = rcppara2", "        attr value = 12345"}), skip))
        ' cbState index 2 is read back as state = 2 for RCPT-1.
        Prog.SetIndex(w, "cbState", 2)
        Prog.Click(w, "btnSetState")
        Prog.Click(w, "btnGetState")
        Assert.True(Logged(" rcpid = RCPT-1 state = 2", skip))
        Prog.Click(w, "btnDelIno")
        Assert.True(Logged(" rcp_class.delete() ei=0", skip))
        Assert.DoesNotContain("RCPT-1", Items(w))
        Prog.UI(Sub() w.Close())
    End Sub

    <Fact>
    Public Sub The_RCP_window_sends_the_S15_messages_and_logs_the_replies()
        Dim p As Prog = Prog.Engine()
        Dim w As formRCP = Open(Of formRCP)(p, "btnRcp")     ' RCP100 selected
        Dim host As Process = HostUp(8)
        Dim skip As Integer = Prog.Log().Length
        For Each cmd As Integer In {0, 1}                    ' Create, Delete
            Prog.SetIndex(w, "cbS15F3", cmd)
            Prog.Click(w, "btnS15F3")
            Assert.True(Logged("----- Class DshS15Rsp - S15F4 -----" & vbLf & "    rmack     = 0" & vbLf & "    err_count = 0", skip))
            ' skip moves after each reply, so the second round cannot match the first round's
            ' S15F4 lines.
            skip = Prog.Log().Length
        Next
        Prog.Click(w, "btnS15F5")
        Assert.True(Logged("----- Class DshS15Rsp - S15F6 -----" & vbLf & "    rmack     = 0", skip))
        Prog.Click(w, "btnS15F7")
        Assert.True(Logged("----- Class DshS15Rsp - S15F8 -----" & vbLf & "    rmspace   = 100000" & vbLf & "    rmack     = 0", skip))
        Prog.Click(w, "btnS15F9")
        Assert.True(Logged("----- Class DshS15Rsp - S15F10 -----" & vbLf & "    rcpstate  = 1" & vbLf & "    rcpver    = 1.0" & vbLf & "    rmack     = 0", skip))

        ' Records btnS15F13.Enabled each time it changes. The handler runs on the UI thread while
        ' the test thread reads the list at 425, hence the SyncLock.
        Dim states As New List(Of Boolean)
        Dim btn As Button = CType(Prog.Member(w, "btnS15F13"), Button)
        AddHandler btn.EnabledChanged, Sub()
                                           SyncLock states
                                               states.Add(btn.Enabled)
                                           End SyncLock
                                       End Sub
        Prog.Click(w, "btnS15F13")
        Assert.True(Logged("----- Class DshS15Rsp - S15F14 -----" & vbLf & "    rmack     = 0", skip))
        ' Waits for the button to be enabled again before the recorded states are read.
        Assert.True(Prog.Wait(Function() Prog.Enabled(w, "btnS15F13")))
        ' The button must have been disabled exactly once and enabled exactly once around the
        ' request.
        Assert.Equal({False, True}, states.ToArray())

        Prog.Click(w, "btnS15F17")                  ' the host returns the recipe that S15F13 gave it
        Assert.True(Logged(String.Join(vbLf, {"----- Class DshRcpS15F18Rsp -----", "    RCPSECNM   = RCP100",
            "        attr count = 2", "          0. attr name  = para1", "             attr value = value1",
            "          1. attr name  = para2", "             attr value = value2",
            "    rcpbody    = rcp_body", "    secnm count= 0", "    rmack     = 0", "    err_count = 0"}), skip))
        skip = Prog.Log().Length
        ' Click and close run in one UI call, so the window is gone before the S15F14 reply
        ' arrives. The reply must still be logged, and btnRcp must be enabled again at 438.
        Prog.UI(Sub()                               ' the window is closed before the reply comes
                    btn.PerformClick()
                    w.Close()
                End Sub)
        Assert.True(Logged("----- Class DshS15Rsp - S15F14 -----" & vbLf & "    rmack     = 0", skip))
        Assert.True(Prog.Enabled(p.fm, "btnRcp"))
        Dim out As String = Prog.HostOut(host)
        Assert.Contains("recv S15F3 W <L <A ""RCP100""> <U1 0>>", out)
        Assert.Contains("recv S15F3 W <L <A ""RCP100""> <U1 1>>", out)
        Assert.Contains("recv S15F5 W <L <A ""RCP100""> <A ""RCP0012NEW"">>", out)
        Assert.Contains("recv S15F7 W <A ""RCP100"">", out)
        Assert.Contains("recv S15F9 W <A ""RCP100"">", out)
        ' The S15F13 request carries RCP100's two attributes and body rcp_body. S15F17 later gets
        ' them back at 428.
        Assert.Contains("recv S15F13 W <L <BOOLEAN 0> <A ""RCP100""> <L <L <A ""para1""> <A ""value1"">> <L <A ""para2""> <A ""value2"">>> <A ""rcp_body"">>", out)
        Assert.Contains("recv S15F17 W <L <A ""RCP100""> <U1 1>>", out)
    End Sub

    <Fact>
    Public Sub Host_PPs_and_recipes_are_stored_and_answered_with_the_ack_codes_of_the_ack_window()
        ' ack.txt is removed before the engine starts and again in the Finally block, so a file of
        ' that name from elsewhere does not take part in this test.
        File.Delete(Path.Combine(Prog.BinDir, "ack.txt"))
        Dim p As Prog = Prog.Engine()
        Prog.Click(p.fm, "btnAck")
        Dim ack As formAckSet = Prog.UI(Function() Application.OpenForms.OfType(Of formAckSet)().First())
        Try
            ' Rows 12, 13, 18 and 20 get codes 2, 3, 4 and 6. The replies show them in S7F4,
            ' S7F24, S15F4 and S15F14, while S7F2 keeps 0.
            For Each a As Integer() In {({12, 2}), ({13, 3}), ({18, 4}), ({20, 6})}
                set_ack(ack, a(0), a(1).ToString())
            Next
            Dim skip As Integer = Prog.Log().Length
            Dim out As String = Prog.Host(0.5,
                "S7F1 W <L <A ""PP-H1""> <U4 300>>",
                "S7F3 W <L <A ""PP-H1""> <A ""host PP body"">>",
                "S7F23 W <L <A ""FPP-H1""> <A ""m1""> <A ""r1""> <L <L <U2 7> <L <A ""x""> <F4 1.5>>>>>",
                "S15F3 W <L <A ""RCP100""> <U1 0>>",
                "S15F13 W <L <BOOLEAN 1> <A ""RCP-H1""> <L <L <A ""p1""> <U4 9>>> <A ""host recipe"">>",
                "S15F5 W <L <A ""RCP-H1""> <A ""RCP-H2"">>",
                "S15F5 W <L <A ""RCP-NONE""> <A ""RCP-H3"">>",
                "S15F17 W <L <A ""RCP-H2""> <U1 0>>")
            Assert.Contains("recv S7F2 <B 0>", out)
            Assert.Contains("recv S7F4 <B 2>", out)
            Assert.Contains("recv S7F24 <B 3>", out)
            ' Ack 4 on S15F4 comes with two errors, codes 5 and 7.
            Assert.Contains("recv S15F4 <L <U1 4> <L <L <U4 5> <A ""errtext-0"">> <L <U4 7> <A ""errtext-1"">>>>", out)
            Assert.Contains("recv S15F14 <L <U1 6> <L <L <U4 2> <A ""err_text-0"">> <L <U4 3> <A ""err_text-1"">> <L <U4 4> <A ""err_text-2"">>>>", out)
            ' Renaming RCP-H1 to RCP-H2 answers 0. Renaming the unknown RCP-NONE answers 1 with
            ' three errors.
            Assert.Contains("recv S15F6 <L <U1 0> <L>>", out)
            Assert.Contains("recv S15F6 <L <U1 1> <L <L <U4 2> <A ""err_text-0"">> <L <U4 3> <A ""err_text-1"">> <L <U4 4> <A ""err_text-2"">>>>", out)
            ' The S15F18 reply carries an empty recipe id and rcp_body, with ack 0.
            Assert.Contains("recv S15F18 <L <L <L <L <A """"> <L>> <A ""rcp_body""> <L>>> <L <U1 0> <L>>>", out)
            Assert.True(Logged(" ppid = PP-H1" & vbLf & " length = 300", skip))
            Assert.True(Logged("    cmd       = 0", skip))
            ' The engine logs the S15F17 request for RCP-H2 with seccode 0.
            Assert.True(Logged("    id      = RCP-H2" & vbLf & "    seccode = 0", skip))

            Dim pp As formPP = Open(Of formPP)(p, "btnPp")
            ' PP-H1 is typed into cbId, so the get reads the PP that S7F3 stored.
            Prog.SetText(pp, "cbId", "PP-H1")
            Prog.Click(pp, "btnGetInfo")
            Assert.True(Logged(" ppid = PP-H1" & vbLf & " ppbody = host PP body", skip))
            Prog.UI(Sub() pp.Close())
            Dim fpp As formFPP = Open(Of formFPP)(p, "btnFpp")
            Assert.Contains("FPP-H1", Items(fpp))
            Prog.UI(Sub() fpp.Close())
            Dim rcp As formRCP = Open(Of formRCP)(p, "btnRcp")
            Assert.Contains("RCP-H2", Items(rcp))
            ' After the rename, only the new recipe id is listed.
            Assert.DoesNotContain("RCP-H1", Items(rcp))
            Prog.UI(Sub() rcp.Close())
        Finally
            Prog.UI(Sub() ack.Close())
            File.Delete(Path.Combine(Prog.BinDir, "ack.txt"))
            ' Puts ack_list back after the edits made through the window, so later tests start
            ' from the default codes.
            formAckSet.restore_ack_list()
        End Try
    End Sub

    ''' <summary>
    ''' Bodies of the wrong shape get code 1 in the S7 replies. The S15 replies instead get ack 5
    ''' with a single error entry.
    ''' </summary>
    <Theory>
    <InlineData("S7F1 W <L <A ""X"">>", "recv S7F2 <B 1>")>
    <InlineData("S7F3 W <A ""X"">", "recv S7F4 <B 1>")>
    <InlineData("S7F23 W <L <A ""X""> <A ""m""> <A ""r"">>", "recv S7F24 <B 1>")>
    <InlineData("S15F3 W <L <A ""X"">>", "recv S15F4 <L <U1 5> <L <L <U4 5> <A ""errtext-0"">>>>")>
    <InlineData("S15F5 W <L <A ""X""> <U1 1>>", "recv S15F6 <L <U1 5> <L <L <U4 2> <A ""err_text-0"">>>>")>
    <InlineData("S15F13 W <L <A ""X""> <A ""body"">>", "recv S15F14 <L <U1 5> <L <L <U4 2> <A ""err_text-0"">>>>")>
    <InlineData("S15F17 W <A ""X"">", "recv S15F18 <L <L <L <L <A """"> <L>> <A ""rcp_body""> <L>>> <L <U1 5> <L <L <U4 2> <A ""err_text-0"">>>>>")>
    Public Sub A_host_message_of_another_shape_gets_the_error_reply(ByVal msg As String, ByVal reply As String)
        Prog.Engine()
        Assert.Contains(reply, Prog.Host(0.5, msg))
    End Sub

    ' ----- helpers -----

    ''' <summary>Opens the window with the main window's button.</summary>
    Private Shared Function Open(Of T As Form)(ByVal p As Prog, ByVal button As String) As T
        Prog.Click(p.fm, button)
        Return Prog.UI(Function() Application.OpenForms.OfType(Of T)().First())
    End Function

    ''' <summary>新規ID登録 with id typed into the dialog.</summary>
    Private Shared Sub Alloc(ByVal w As Form, ByVal id As String)
        ' The id sits in Prog.DlgText only while btnAlloc is clicked. The Finally block clears it
        ' even when the click throws.
        Prog.DlgText = id
        Try
            Prog.Click(w, "btnAlloc")
        Finally
            Prog.DlgText = Nothing
        End Try
    End Sub

    ''' <summary>Starts the host stand-in for wait seconds, once the last one has gone, and waits until it is selected.</summary>
    Private Shared Function HostUp(ByVal wait As Double) As Process
        Assert.True(Prog.Wait(Function() Prog.Lamp(formid.fm, "lampHSMS") = Color.Black))
        ' Callers pass 6 or 8 seconds and read the output through Prog.HostOut after closing their
        ' window.
        Dim host As Process = Prog.HostStart(wait)
        Assert.True(Prog.Wait(Function() Prog.Lamp(formid.fm, "lampHSMS") = Color.Lime))
        Return host
    End Function

    Private Shared Function Items(ByVal w As Form) As List(Of String)
        Return Prog.UI(Function() CType(Prog.Member(w, "cbId"), ComboBox).Items.Cast(Of String)().ToList())
    End Function

    ''' <summary>The log after skip characters, without time stamps and blank lines (lines end in vbLf).</summary>
    Private Shared Function Text(ByVal skip As Integer) As String
        ' Splits the log on CR and LF and drops empty entries. It then strips a leading timestamp
        ' of four-digit year, date, time and fraction, and drops lines that are only whitespace.
        ' Spaces after the timestamp are kept, which is why expected lines begin with spaces.
        Return String.Join(vbLf, Prog.Log().Substring(skip).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).
                           Select(Function(l) Regex.Replace(l, "^\d{4}/\d\d/\d\d \d\d:\d\d:\d\d\.\d+ ", "")).
                           Where(Function(l) l.Trim() <> ""))
    End Function

    ''' <summary>
    ''' Waits until the log after skip holds the lines of text (joined with vbLf) in this order;
    ''' lines of another thread may come between them.
    ''' </summary>
    Private Shared Function Logged(ByVal text As String, ByVal skip As Integer) As Boolean
        ' Each poll rescans the whole log from skip. k advances only on a line equal in full to
        ' the next wanted one. For example, want {" ppid = PP-H1", " length = 300"} passes on the
        ' lines " ppid = PP-H1", "x", " length = 300", but not when the two come in reverse order.
        Dim want() As String = text.Split(CChar(vbLf))
        Return Prog.Wait(Function()
                             Dim k As Integer = 0
                             For Each l As String In ProcessProgramTests.Text(skip).Split(CChar(vbLf))
                                 If k < want.Length AndAlso l = want(k) Then k += 1
                             Next
                             Return k = want.Length
                         End Function)
    End Function

    ''' <summary>Types a code into the row's Ack cell, as the user does.</summary>
    Private Shared Sub set_ack(ByVal ack As formAckSet, ByVal row As Integer, ByVal code As String)
        Prog.UI(Sub()
                    Dim g As DataGridView = CType(Prog.Member(ack, "dgvAck"), DataGridView)
                    ' Column 2 of the row is made current. BeginEdit(True) selects its contents,
                    ' so the code replaces them, and EndEdit commits the typed value through the
                    ' grid's normal edit path.
                    g.CurrentCell = g.Rows(row).Cells(2)
                    g.BeginEdit(True)
                    g.EditingControl.Text = code
                    g.EndEdit()
                End Sub)
    End Sub
End Class
