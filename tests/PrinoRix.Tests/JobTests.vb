Imports System.Reflection
Imports PrinoRix.PrinoRix

''' <summary>Control jobs and process jobs (PRJ window, CJ window, S14F9/S14F11, S16F5/F11/F15/F17/F27).</summary>
<Collection("program")>
Public Class JobTests

    ''' <summary>
    ''' An S14F9 create request for control job CJ-1 carrying seven attributes. The S14F10 check at
    ''' 94 expects the same attribute list echoed back with ack 0. The attr_count = 7 line at 109
    ''' counts these seven entries. It has to stay a Const because the Theory at 131 passes it as
    ''' InlineData, and attribute arguments must be constants.
    ''' </summary>
    Private Const CJ As String = "S14F9 W <L <A ""CJ-1""> <A ""ControlJob""> <L " &
        "<L <A ""ObjID""> <A ""CJ-1"">> <L <A ""CarrierInputSpec""> <L <A ""CAR-A""> <A ""CAR-B"">>> " &
        "<L <A ""MtrlOutSpec""> <L <L <L <A ""CAR-A""> <L <U1 1> <U1 2>>> <L <A ""CAR-B""> <L <U1 3>>>>>> " &
        "<L <A ""ProcessingCtrlSpec""> <L <L <A ""PJ-1""> <L <L <A ""TEMP""> <U4 20>>> <L>>>> " &
        "<L <A ""PauseEvent""> <L <U4 15801>>> <L <A ""ProcessingOrderMgmt""> <U1 2>> <L <A ""StartMethod""> <BOOLEAN 1>>>>"

    ''' <summary>
    ''' Builds an S16F11 request that creates one process job with the given id. The job uses
    ''' carrier CAR-A slots 1 and 2, recipe RCP001 and TEMP = 20. Callers at 163 and 226 vary only
    ''' the id.
    ''' </summary>
    Private Shared Function PJ(ByVal id As String) As String
        Return "S16F11 W <L <U4 1> <A """ & id & """> <B 13> <L <L <A ""CAR-A""> <L <U1 1> <U1 2>>>> " &
            "<L <U1 1> <A ""RCP001""> <L <L <A ""TEMP""> <U4 20>>>> <BOOLEAN 1> <L <U4 15801>>>"
    End Function

    ''' <summary>The code of an ack slot of the ack window's table.</summary>
    Private Shared Sub Ack(ByVal slot As Integer, ByVal code As Integer)
        ' Reads the private shared Integer array ack_list of formAckSet by reflection and
        ' overwrites one element in place. The array is shared, so the change outlives the test.
        ' For that reason every caller puts its slot back to 0 in a Finally block. If the field is
        ' renamed, GetField returns Nothing and this line throws NullReferenceException.
        CType(GetType(formAckSet).GetField("ack_list", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Integer())(slot) = code
    End Sub

    ''' <summary>
    ''' Clicks the named button on the main window, then returns the first open form of type T, read
    ''' on the UI thread. First throws InvalidOperationException when no such form is open.
    ''' </summary>
    Private Shared Function Open(Of T As Form)(ByVal p As Prog, ByVal button As String) As T
        Prog.Click(p.fm, button)
        ' Takes the first match, so a window of type T left open by an earlier test would be
        ' returned instead of the new one.
        Return Prog.UI(Function() Application.OpenForms.OfType(Of T)().First())
    End Function

    Private Shared Function Ids(ByVal f As Form) As String()
        ' Copies the cbId items on the UI thread. Cast(Of String) throws if any item is not a
        ' String.
        Return Prog.UI(Function() CType(Prog.Member(f, "cbId"), ComboBox).Items.Cast(Of String)().ToArray())
    End Function

    ''' <summary>
    ''' cbMF index 0 fills txtCarCount, while indexes 1 and 2 fill txtMidCount. The get log must
    ''' then show mf 13, 14 and 0 respectively, as the array lookup at 69 shows.
    ''' </summary>
    <Theory>
    <InlineData(0, "txtCarCount")>
    <InlineData(1, "txtMidCount")>
    <InlineData(2, "txtMidCount")>
    Public Sub The_PRJ_window_allocates_sets_reads_back_sets_the_state_of_and_deletes_a_process_job(ByVal mf As Integer, ByVal count As String)
        Dim p As Prog = Prog.Engine()
        Dim car As New DshEngClass.DshCar
        car.alloc_id("CAR-A")
        car.alloc_id("CAR-B")
        Dim f As formPRJ = Open(Of formPRJ)(p, "btnPrj")
        Try
            Dim id As String = "PJ-W" & mf
            ' The log length before the allocation is taken as skip, so the WaitLog checks below
            ' look only at text written after it.
            Dim skip As Integer = Prog.Log().Length
            ' PerformClick is queued with BeginInvoke, so Prog.UI returns before the click handler
            ' runs. This frees the test thread to wait for the formDLG at 48 and type the id into
            ' it.
            Prog.UI(Sub() CType(Prog.Member(f, "btnAlloc"), Button).BeginInvoke(New Action(Sub() CType(Prog.Member(f, "btnAlloc"), Button).PerformClick())))
            Assert.True(Prog.Wait(Function() Prog.UI(Function() Application.OpenForms.OfType(Of formDLG)().Any())))
            Dim dlg As formDLG = Prog.UI(Function() Application.OpenForms.OfType(Of formDLG)().First())
            Prog.SetText(dlg, "txtMsg", id)
            Prog.Click(dlg, "btnOK")
            Assert.True(Prog.WaitLog(" obj_info.alloc_id() ei = 0", skip))
            ' After OK, the new id must become the selected text of cbId.
            Assert.Equal(id, Prog.UI(Function() CType(Prog.Member(f, "cbId"), ComboBox).Text))

            Prog.SetIndex(f, "cbMF", mf)
            Prog.SetText(f, count, "2")
            ' Picks the list that matches the count field filled at 56: cbCarid for mf 0,
            ' otherwise cbMid.
            Dim m As ComboBox = CType(Prog.Member(f, If(mf = 0, "cbCarid", "cbMid")), ComboBox)
            Dim m0 As String = Prog.UI(Function() m.Items(0).ToString)
            Dim m1 As String = Prog.UI(Function() m.Items(1).ToString)
            ' The recipe selected before the set is remembered so it can be compared with the
            ' rcpid line the get prints at 67.
            Dim rcp As String = Prog.UI(Function() CType(Prog.Member(f, "cbRcpid"), ComboBox).Text)
            Prog.Click(f, "btnSetInfo")
            Assert.True(Prog.WaitLog(" obj_info.set() ei=0", skip))

            ' skip moves past the set output, so the checks from 66 on see only the get output and
            ' what follows.
            skip = Prog.Log().Length
            Prog.Click(f, "btnGetInfo")
            Assert.True(Prog.WaitLog(" obj_info.get() ei=0", skip))
            Assert.True(Prog.WaitLog("    rcpid          = " & rcp, skip))
            ' A snapshot taken once the rcpid line has appeared. The mf, count and item lines are
            ' checked in this snapshot without further waiting.
            Dim log As String = Prog.Log().Substring(skip)
            ' Indexes an array literal by mf. For example, mf 1 expects "mf = 14".
            Assert.Contains("    mf             = " & {"13", "14", "0"}(mf), log)
            Assert.Contains(If(mf = 0, "    carid_count    = 2", "    mid_count      = 2"), log)
            Assert.Contains("0. " & m0, log)
            Assert.Contains("1. " & m1, log)

            ' Set and get are clicked back to back. The wait at 77 keeps the same skip, so the
            ' state line may appear anywhere after the get-info output.
            Prog.SetIndex(f, "cbState", 3)
            Prog.Click(f, "btnSetState")
            Prog.Click(f, "btnGetState")
            Assert.True(Prog.WaitLog(" prjid = " & id & " state = 3", skip))

            Prog.Click(f, "btnDelIno")
            Assert.True(Prog.WaitLog(" obj_info.delete() ei=0", skip))
            ' After the delete, the id must no longer be in cbId.
            Assert.DoesNotContain(id, Ids(f))
        Finally
            ' Closes the window even when an assertion failed, so later tests do not find a stale
            ' formPRJ through First().
            Prog.UI(Sub() f.Close())
        End Try
        ' The main window's btnPrj must be enabled once the window is closed.
        Assert.True(Prog.Enabled(p.fm, "btnPrj"))
    End Sub

    <Fact>
    Public Sub The_host_creates_a_control_job_the_CJ_window_shows_it_and_the_host_deletes_it()
        Dim p As Prog = Prog.Engine()
        Dim skip As Integer = Prog.Log().Length
        ' Two S14F9 requests are sent in order. The first has an empty object name and only ObjID
        ' CJ-2, and the reply at 93 echoes the empty name with ack 0. The second is CJ.
        Dim out As String = Prog.Host(0.5, "S14F9 W <L <A """"> <A ""ControlJob""> <L <L <A ""ObjID""> <A ""CJ-2"">>>>", CJ)
        Assert.Contains("recv S14F10 <L <A """"> <L <L <A ""ObjID""> <A ""CJ-2"">>> <L <U1 0> <L>>>", out)
        Assert.Contains("recv S14F10 <L <A ""CJ-1""> <L <L <A ""ObjID""> <A ""CJ-1"">> " &
            "<L <A ""CarrierInputSpec""> <L <A ""CAR-A""> <A ""CAR-B"">>> " &
            "<L <A ""MtrlOutSpec""> <L <L <L <A ""CAR-A""> <L <U1 1> <U1 2>>> <L <A ""CAR-B""> <L <U1 3>>>>>> " &
            "<L <A ""ProcessingCtrlSpec""> <L <L <A ""PJ-1""> <L <L <A ""TEMP""> <U4 20>>> <L>>>> " &
            "<L <A ""PauseEvent""> <L <U4 15801>>> <L <A ""ProcessingOrderMgmt""> <U1 2>> <L <A ""StartMethod""> <BOOLEAN 1>>> " &
            "<L <U1 0> <L>>>", out)
        Assert.True(Prog.WaitLog("  S14F9 req_class.set() = 0", skip))

        Dim f As formCJ = Open(Of formCJ)(p, "btnCj")
        Try
            ' The ids appear in the order the two requests were sent.
            Assert.Equal({"CJ-2", "CJ-1"}, Ids(f))
            ' Index 1 selects CJ-1, the job with the full attribute list.
            Prog.SetIndex(f, "cbId", 1)
            skip = Prog.Log().Length
            Prog.Click(f, "btnGetInfo")
            Assert.True(Prog.WaitLog(" obj_info.get() ei=0", skip))
            Assert.True(Prog.WaitLog("    attr_count = 7", skip))
            Dim log As String = Prog.Log().Substring(skip)
            Assert.Contains("    objid      = CJ-1", log)
            Assert.Contains("           1. CAR-B", log)
            Assert.Contains("              dst carid = CAR-B", log)
            Assert.Contains("              0. name  = TEMP", log)
            Assert.Contains("           0. 15801", log)
            Assert.Contains("         order mgmt   = 2", log)
            Assert.Contains("         start method = True", log)

            ' The first delete names the job as "ControlJob:CJ-1" and the second as plain "CJ-2".
            ' GetList then reports id_count = 0, which shows that both forms removed their job.
            out = Prog.Host(0.5, "S14F11 W <L <A ""ControlJob:CJ-1""> <L>>", "S14F11 W <L <A ""CJ-2""> <L>>")
            Assert.Contains("recv S14F12 <L <L> <L <U1 0> <L>>>", out)
            skip = Prog.Log().Length
            Prog.Click(f, "btnGetList")
            Assert.True(Prog.WaitLog(" GetList() id_count = 0", skip))
            Assert.Empty(Ids(f))
        Finally
            Prog.UI(Sub() f.Close())
        End Try
        Assert.True(Prog.Enabled(p.fm, "btnCj"))
    End Sub

    ''' <summary>
    ''' With slot 16 at 3, both the S14F9 create and the S14F11 delete reply with ack 3 and five
    ''' errors. Their codes run 1, 4, 7, 10, 13 in steps of 3, with texts errtext-0 to errtext-4.
    ''' </summary>
    <Theory>
    <InlineData(CJ, "recv S14F10 <L <A ""CJ-1""> <L <L <A ""ObjID"">")>
    <InlineData("S14F11 W <L <A ""ControlJob:CJ-1""> <L>>", "recv S14F12 <L <L>")>
    Public Sub A_control_job_ack_other_than_0_comes_with_five_errors(ByVal msg As String, ByVal reply As String)
        Prog.Engine()
        Ack(16, 3)
        Try
            Dim out As String = Prog.Host(0.5, msg)
            Assert.Contains(reply, out)
            Assert.Contains("<L <U1 3> <L <L <U4 1> <A ""errtext-0"">> <L <U4 4> <A ""errtext-1"">> " &
                "<L <U4 7> <A ""errtext-2"">> <L <U4 10> <A ""errtext-3"">> <L <U4 13> <A ""errtext-4"">>>>>", out)
        Finally
            ' Restores the slot first, so the S14F11 sent next is answered normally and a CJ-1 the
            ' engine kept does not reach later tests.
            Ack(16, 0)
            Prog.Host(0.5, "S14F11 W <L <A ""CJ-1""> <L>>")
        End Try
    End Sub

    ''' <summary>
    ''' A two-item S14F9 body, or an S14F11 without its attribute list, is answered with ack 5 and
    ''' an empty error list. The S14F10 reply carries an empty object name instead of CJ-9.
    ''' </summary>
    <Theory>
    <InlineData("S14F9 W <L <A ""CJ-9""> <L>>", "recv S14F10 <L <A """"> <L> <L <U1 5> <L>>>")>
    <InlineData("S14F11 W <L <A ""CJ-9"">>", "recv S14F12 <L <L> <L <U1 5> <L>>>")>
    Public Sub A_control_job_body_of_the_wrong_shape_gets_the_error_reply(ByVal msg As String, ByVal reply As String)
        Prog.Engine()
        Assert.Contains(reply, Prog.Host(0.5, msg))
    End Sub

    <Fact>
    Public Sub The_host_creates_and_dequeues_process_jobs()
        Dim p As Prog = Prog.Engine()
        ' Slots 22, 23 and 24 govern S16F11, S16F15 and S16F17, as the Theory at 192 pairs them.
        ' With code 1 the reply is BOOLEAN 1 with no errors.
        Ack(22, 1)
        Ack(23, 1)
        Ack(24, 1)
        Try
            Dim out As String = Prog.Host(0.5, PJ("PJ-1"))
            Assert.Contains("recv S16F12 <L <A ""PJ-1""> <L <BOOLEAN 1> <L>>>", out)
            Dim f As formPRJ = Open(Of formPRJ)(p, "btnPrj")
            Try
                Assert.Contains("PJ-1", Ids(f))
            Finally
                Prog.UI(Sub() f.Close())
            End Try

            ' One S16F15 creates two jobs. PJ-2 uses B 14 with material ids M-1 and M-2. PJ-3 uses
            ' B 13 with carrier CAR-B slot 1.
            out = Prog.Host(0.5, "S16F15 W <L <U4 2> <L " &
                "<L <A ""PJ-2""> <B 14> <L <A ""M-1""> <A ""M-2"">> <L <U1 1> <A ""RCP001""> <L>> <BOOLEAN 0> <L>> " &
                "<L <A ""PJ-3""> <B 13> <L <L <A ""CAR-B""> <L <U1 1>>>> <L <U1 1> <A ""RCP001""> <L>> <BOOLEAN 1> <L>>>>")
            Assert.Contains("recv S16F16 <L <L <A ""PJ-2""> <A ""PJ-3"">> <L <BOOLEAN 1> <L>>>", out)
            For Each id As String In {"PJ-2", "PJ-3"}
                ' get returns 0 for a job the engine holds, and -1 after the dequeue at 184.
                Assert.Equal(0, New DshEngClass.DshPrj().get(id))
            Next

            Dim skip As Integer = Prog.Log().Length
            out = Prog.Host(0.5, "S16F17 W <L <A ""PJ-1"">>")
            Assert.Contains("recv S16F18 <L <L <A ""PJ-1"">> <L <BOOLEAN 1> <L>>>", out)
            Assert.True(Prog.WaitLog("      0. prjid   = PJ-1", skip))
            Assert.Equal(-1, New DshEngClass.DshPrj().get("PJ-1"))
        Finally
            Ack(22, 0)
            Ack(23, 0)
            Ack(24, 0)
        End Try
    End Sub

    ''' <summary>
    ''' With code 1 the reply is BOOLEAN 1 with an empty error list. With code 0 it is BOOLEAN 0
    ''' plus a fixed error list whose length depends on the message: two for S16F6, three for
    ''' S16F12, five for S16F16, one for S16F28. A bodiless S16F5 gets error 5 "decode error" even
    ''' with code 1. An unknown id in S16F17 returns error 0 with that id as its text.
    ''' </summary>
    <Theory>
    <InlineData("S16F5 W <L <U4 1> <A ""PJ-1""> <A ""ABORT""> <L <L <A ""WHY""> <A ""TEST"">>>>", 22, 1,
        "recv S16F6 <L <A ""PJ-1""> <L <BOOLEAN 1> <L>>>")>
    <InlineData("S16F5 W <L <U4 1> <A ""PJ-1""> <A ""ABORT""> <L>>", 22, 0,
        "recv S16F6 <L <A ""PJ-1""> <L <BOOLEAN 0> <L <L <U4 1> <A ""err_text-0"">> <L <U4 2> <A ""err_text-1"">>>>>")>
    <InlineData("S16F5 W <L <A ""PJ-1"">>", 22, 1,
        "recv S16F6 <L <A """"> <L <BOOLEAN 0> <L <L <U4 5> <A ""decode error"">>>>>")>
    <InlineData("S16F11 W <L <U4 1> <A ""PJ-8""> <B 14> <L <A ""M-1"">> <L <U1 1> <A ""RCP001""> <L>> <BOOLEAN 0> <L>>", 22, 0,
        "recv S16F12 <L <A ""PJ-8""> <L <BOOLEAN 0> <L <L <U4 3> <A ""errtext-0"">> <L <U4 4> <A ""errtext-1"">> <L <U4 5> <A ""errtext-2"">>>>>")>
    <InlineData("S16F15 W <L <U4 1> <L>>", 23, 0,
        "recv S16F16 <L <L> <L <BOOLEAN 0> <L <L <U4 3> <A ""errtext-0"">> <L <U4 4> <A ""errtext-1"">> <L <U4 5> <A ""errtext-2"">> <L <U4 6> <A ""errtext-3"">> <L <U4 7> <A ""errtext-4"">>>>>")>
    <InlineData("S16F11 W <L <U4 1> <A ""PJ-9""> <B 14> <L <A ""M-1"">> <L <U1 1> <A ""RCP001""> <L>> <BOOLEAN 0> <L>>|S16F17 W <L <A ""PJ-9"">>", 24, 0,
        "recv S16F18 <L <L <A ""PJ-9"">> <L <BOOLEAN 0> <L <L <U4 5> <A ""TestError"">>>>>")>
    <InlineData("S16F17 W <L <A ""PJ-NONE"">>", 24, 1,
        "recv S16F18 <L <L> <L <BOOLEAN 0> <L <L <U4 0> <A ""PJ-NONE"">>>>>")>
    <InlineData("S16F27 W <L <A ""CJ-1""> <U1 3> <L <A ""WHY""> <U4 7>>>", 25, 1,
        "recv S16F28 <L <BOOLEAN 1> <L>>")>
    <InlineData("S16F27 W <L <A ""CJ-1""> <U1 3> <L>>", 25, 0,
        "recv S16F28 <L <BOOLEAN 0> <L <U4 1> <A ""errtext"">>>")>
    Public Sub ACKA_0_is_failure_with_errors_attached(ByVal msg As String, ByVal slot As Integer, ByVal code As Integer, ByVal reply As String)
        Prog.Engine()
        Ack(slot, code)
        Try
            ' A "|" in msg separates messages that are sent in order. In the PJ-9 row this creates
            ' the job before the dequeue.
            Assert.Contains(reply, Prog.Host(0.5, msg.Split("|"c)))
        Finally
            Ack(slot, 0)
        End Try
    End Sub

    <Fact>
    Public Sub Dequeue_of_an_empty_list_deletes_all_jobs()
        Prog.Engine()
        Ack(22, 1)
        Try
            Prog.Host(0.5, PJ("PJ-5"), PJ("PJ-6"))
            Dim ids(255) As String
            ' ids(255) holds 256 entries, matching the limit of 256. n is the number of ids the
            ' engine filled in, and the second array is a scratch buffer of the same size.
            Dim n As Integer = New DshEngClass.DshPrj().get_id_list(ids, New String(255) {}, 256)
            ' The list may also hold jobs left by earlier tests. That is why the expected reply at
            ' 231 is built from all n ids rather than only PJ-5 and PJ-6.
            Assert.Contains("PJ-6", ids)
            ' An S16F17 with an empty list dequeues every job. The reply must list them in the
            ' order get_id_list returned them.
            Dim out As String = Prog.Host(0.5, "S16F17 W <L>")
            Assert.Contains("recv S16F18 <L <L " & String.Join(" ", ids.Take(n).Select(Function(s) "<A """ & s & """>")) & "> <L <BOOLEAN 1> <L>>>", out)
            ' After the dequeue the engine reports no job ids at all.
            Assert.Equal(0, New DshEngClass.DshPrj().get_id_list(ids, New String(255) {}, 256))
        Finally
            Ack(22, 0)
        End Try
    End Sub
End Class
