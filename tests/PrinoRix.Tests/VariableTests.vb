Imports System.Drawing
Imports PrinoRix.PrinoRix

''' <summary>The EC, SV, DV and V windows, the grid, traces (S2F23, S6F1) and limits (S2F45).</summary>
<Collection("program")>
Public Class VariableTests

    ''' <summary>Opens a window of the main window by its button.</summary>
    Private Shared Function Open(ByVal p As Prog, ByVal button As String, ByVal form As String) As Form
        ' Form.GetType().Name is matched against the form argument, and Last picks the most
        ' recently opened form of that type if an earlier one is still in Application.OpenForms.
        Prog.Click(p.fm, button)
        Return Prog.UI(Function() Application.OpenForms.Cast(Of Form)().Last(Function(f) f.GetType().Name = form))
    End Function

    ''' <summary>Selects the combo item with this text.</summary>
    Private Shared Sub Choose(ByVal f As Form, ByVal combo As String, ByVal item As String)
        ' IndexOf returns -1 when the combo has no such item; the assert then fails with the item
        ' text as its message, instead of SetIndex getting an invalid index.
        Dim i As Integer = Prog.UI(Function() CType(Prog.Member(f, combo), ComboBox).Items.IndexOf(item))
        Assert.True(i >= 0, item)
        Prog.SetIndex(f, combo, i)
    End Sub

    ''' <summary>Clicks the button and returns what the log got.</summary>
    Private Shared Function Press(ByVal f As Form, ByVal button As String) As String
        ' The log's length is taken before the click, so the Substring returns only the text added
        ' after it and not earlier output from the same window.
        Dim skip As Integer = Prog.Log().Length
        Prog.Click(f, button)
        Return Prog.Log().Substring(skip)
    End Function

    Private Shared Function Text(ByVal f As Form, ByVal control As String) As String
        Return Prog.UI(Function() CType(Prog.Member(f, control), Control).Text)
    End Function

    <Theory>
    <InlineData("btnEc", "formEC", "Int4Test", "0", "mm", "I4", "-100000", "100000")>
    <InlineData("btnSv", "formSV", "Pressure", "101.3", "kPa", "F4", "0", "200")>
    <InlineData("btnDv", "formDV", "Temp1", "25", "degC", "F4", "-50", "300")>
    <InlineData("btnV", "formV", "TestValue", "10", "", "U1", "0", "100")>
    Public Sub A_variable_window_shows_the_value_and_logs_each_field(ByVal button As String, ByVal form As String, ByVal name As String,
                                                                     ByVal value As String, ByVal units As String, ByVal fmt As String,
                                                                     ByVal min As String, ByVal max As String)
        Dim p As Prog = Prog.Engine()
        Dim f As Form = Open(p, button, form)
        Try
            ' The main window's button stays disabled while its window is open; the check after
            ' Finally shows that btnQuit enables it again.
            Assert.False(Prog.Enabled(p.fm, button))
            Choose(f, "cbId", name)
            Assert.Equal(value, Text(f, "txtVal"))
            Assert.Contains("vname = " & name, Press(f, "btnGetName"))
            ' vbCrLf ends the match so that, for TestValue with empty units, "units = " must be
            ' followed directly by the line end, not by some other text.
            Assert.Contains("units = " & units & vbCrLf, Press(f, "btnGetUnits"))
            Assert.Contains("fmt = " & fmt, Press(f, "btnGetFormat"))
            Assert.Contains("size = 1", Press(f, "btnGetArraySize"))
            Assert.Contains("nominal = " & value, Press(f, "btnGetNominal"))
            Assert.Contains("min = " & min, Press(f, "btnGetMin"))
            Assert.Contains("max = " & max, Press(f, "btnGetMax"))
            ' btnGetAll writes every field in one block with padded names (fmt, size and value get
            ' extra spaces), and nominal is written without an equals sign, so the expected
            ' strings differ from the single-field ones above.
            Dim all As String = Press(f, "btnGetAll")
            For Each s As String In {"vname = " & name, "fmt   = " & fmt, "size  = 1", "value = " & value, "nominal " & value,
                                     "max   = " & max, "min   = " & min, "units = " & units}
                Assert.Contains(s, all)
            Next
            ' With index -1 and no item selected, pressing btnGetName must return without an
            ' exception; its log text is not checked.
            Prog.SetIndex(f, "cbId", -1)                    ' no item selected, as when the engine lists none
            Press(f, "btnGetName")
        Finally
            ' Quitting in Finally closes the window even when an assertion fails, and the button
            ' check after the Try needs the window closed.
            Prog.Click(f, "btnQuit")
        End Try
        Assert.True(Prog.Enabled(p.fm, button))
    End Sub

    <Fact>
    Public Sub A_value_in_range_is_set_and_reads_back_and_one_out_of_range_is_refused()
        Dim p As Prog = Prog.Engine()
        Dim f As Form = Open(p, "btnSv", "formSV")
        Try
            Choose(f, "cbId", "Speed")
            Prog.SetText(f, "txtVal", "-2500")
            ' Speed accepts -2500; the get output shows the value both on its own and on the line
            ' with the I4 format.
            Assert.Contains("set OK", Press(f, "btnSetVal"))
            Dim got As String = Press(f, "btnGetVal")
            Assert.Contains("value = -2500", got)
            Assert.Contains("I4        value = -2500", got)
            ' For Speed, -3001 is reported as "min < val" and 3001 as "val > max", and btnSetVal
            ' refuses both with "!! set error".
            For Each c As String() In {({"-3001", "min < val"}), ({"3001", "val > max"})}
                Prog.SetText(f, "txtVal", c(0))
                Assert.Contains(c(1), Press(f, "btnCheckVal"))
                Assert.Contains("!! set error", Press(f, "btnSetVal"))
            Next
        Finally
            Prog.Click(f, "btnQuit")
        End Try
        ' Reopening the window and choosing Speed again shows -2500 in txtVal, so the earlier set
        ' reached the engine and not only the text box.
        f = Open(p, "btnSv", "formSV")
        Try
            Choose(f, "cbId", "Speed")
            Assert.Equal("-2500", Text(f, "txtVal"))
            ' an id the engine does not know (the list was read before it changed)
            Dim ids As UInteger() = CType(Prog.Member(f, "id_list"), UInteger())
            ids(Prog.UI(Function() CType(Prog.Member(f, "cbId"), ComboBox).SelectedIndex)) = &HDEAD
            Assert.Contains("!! svid invalid", Press(f, "btnSetVal"))
        Finally
            Prog.Click(f, "btnQuit")
        End Try
    End Sub

    ''' <summary>The engine's min / max check of each numeric format, as the EC window's check button shows it.</summary>
    <Theory>
    <InlineData("InitControlState", "0", "2", "3")>
    <InlineData("Int1Test", "-101", "-100", "101")>
    <InlineData("Int2Test", "-1001", "1000", "1001")>
    <InlineData("Int4Test", "-100001", "-7", "100001")>
    <InlineData("SingleTest", "-10.5", "9.75", "10.01")>
    <InlineData("DoubleTest", "-0.001", "999.5", "1000.001")>
    Public Sub Check_tells_below_min_within_and_above_max(ByVal name As String, ByVal below As String, ByVal within As String, ByVal above As String)
        Dim p As Prog = Prog.Engine()
        Dim f As Form = Open(p, "btnEc", "formEC")
        Try
            Choose(f, "cbId", name)
            ' Each case checks one value just below min, one inside the range and one just above
            ' max. For Int4Test (range -100000 to 100000 in the theory above) that is -100001, -7
            ' and 100001.
            For Each c As String() In {({below, "min < val"}), ({within, "min >= val <= max"}), ({above, "val > max"})}
                Prog.SetText(f, "txtVal", c(0))
                Assert.Contains(c(1), Press(f, "btnCheckVal"))
            Next
        Finally
            Prog.Click(f, "btnQuit")
        End Try
    End Sub

    <Fact>
    Public Sub An_array_value_is_set_up_to_its_size_and_a_text_to_its_length()
        Dim p As Prog = Prog.Engine()
        Dim f As Form = Open(p, "btnEc", "formEC")
        Try
            Choose(f, "cbId", "BinTest")
            ' BinTest starts as four values shown space-separated; five values are refused because
            ' they exceed that size.
            Assert.Equal("1 2 3 4", Text(f, "txtVal"))
            Prog.SetText(f, "txtVal", "5 6 7 8 9")
            Assert.Contains("!! set error", Press(f, "btnSetVal"))
            Prog.SetText(f, "txtVal", "255 0")
            ' Two values are accepted, and the array size then reads 2. A shorter value changes
            ' the reported size instead of being padded to four.
            Assert.Contains("set OK", Press(f, "btnSetVal"))
            Assert.Contains("size = 2", Press(f, "btnGetArraySize"))
            Assert.Contains("value = 255 0", Press(f, "btnGetVal"))
            Choose(f, "cbId", "MDLN")
            ' A 21-character text for MDLN is refused by btnSetVal.
            Prog.SetText(f, "txtVal", New String("M"c, 21))
            Assert.Contains("!! set error", Press(f, "btnSetVal"))
            ' A DshEC used directly, outside the window, with id 1 reads "SIM-01", and get_value
            ' returns 6.
            Using ec As New DshEngClass.DshEC()
                Dim s As String = ""
                ec.set_id(1UI)
                Assert.Equal(6, ec.get_value(s))
                Assert.Equal("SIM-01", s)
            End Using
        Finally
            Prog.Click(f, "btnQuit")
        End Try
    End Sub

    <Fact>
    Public Sub The_grid_lists_every_id_and_closing_it_enables_the_button()
        Dim p As Prog = Prog.Engine()
        Dim f As Form = Open(p, "btnSv", "formSV")
        Try
            Prog.Click(f, "btnShowDgv")
            Assert.False(Prog.Enabled(f, "btnShowDgv"))
            Dim g As Form = Prog.UI(Function() Application.OpenForms.OfType(Of formDgv)().First())
            ' Each grid row becomes an array of trimmed cell texts; Convert.ToString turns a
            ' Nothing cell into "", so blank cells compare as "".
            Dim rows As String()() = Prog.UI(Function() CType(Prog.Member(g, "dgv"), DataGridView).Rows.Cast(Of DataGridViewRow)() _
                .Select(Function(r) r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) Convert.ToString(c.Value).Trim()).ToArray()).ToArray())
            ' Only rows with a non-empty name in column 1 are counted, so a blank row does not
            ' count; the count must equal id_count of a new DshSV.
            Assert.Equal(New DshEngClass.DshSV().id_count, rows.Count(Function(r) r(1) <> ""))
            ' Columns 1, 3 and 4 hold the name, format and value, as for Pressure with F4 and
            ' 101.3.
            Assert.Contains(rows, Function(r) r(1) = "Pressure" AndAlso r(3) = "F4" AndAlso r(4) = "101.3")
            Prog.UI(Sub() g.Close())
            ' Wait polls until the condition holds, because btnShowDgv is enabled again only once
            ' the grid form has closed.
            Assert.True(Prog.Wait(Function() Prog.Enabled(f, "btnShowDgv")))
        Finally
            Prog.Click(f, "btnQuit")
        End Try
    End Sub

    <Fact>
    Public Sub A_trace_set_in_the_window_sends_the_two_SV_values_to_the_host()
        Dim p As Prog = Prog.Engine()
        Dim f As Form = Open(p, "btnTrace", "formTRACE")
        Try
            ' DlgText provides the name "TR-W" that btnAlloc takes. cbId then shows it, and it is
            ' reset to Nothing in Finally.
            Prog.DlgText = "TR-W"
            Assert.Contains("alloc_id() ei = 0", Press(f, "btnAlloc"))
            Assert.Equal("TR-W", Text(f, "cbId"))
            ' With 2 samples, group size 2 and two SVIDs, one S6F1 carries both samples, so the
            ' Pressure (F4) and Speed (I4) pair appears twice in its list.
            Prog.SetText(f, "txtDsper", "100")
            Prog.SetText(f, "txtTotSmp", "2")
            Prog.SetText(f, "txtRepgsz", "2")
            Prog.SetText(f, "txtSvCount", "2")
            For Each sv As String In {"Pressure", "Speed"}
                Choose(f, "cbSvId", sv)
                Prog.Click(f, "btnAddSvid")
            Next
            Assert.Contains("set() ei=0", Press(f, "btnSet"))
            Dim got As String = Press(f, "btnGet")
            ' dsper 100 reads back as 00000100, padded to eight digits.
            For Each s As String In {"traceid      = TR-W", "dsper        = 00000100", "total_sample = 2", "group size   = 2", "svid_count   = 2", "Pressure", "Speed"}
                Assert.Contains(s, got)
            Next
            Dim host As Process = Prog.HostStart(3.5, "sleep 0")
            ' The trace is enabled only after the HSMS lamp turns lime, so the host process is
            ' connected when the report is sent.
            Assert.True(Prog.Wait(Function() Prog.Lamp(p.fm, "lampHSMS") = Color.Lime))
            Assert.Contains("enable() ei = 0", Press(f, "btnEnable"))
            Dim out As String = Prog.HostOut(host)
            ' The pattern allows extra digits after 101.3 in the F4 text and any signed integer
            ' for Speed, since Speed's value is not fixed here; the 16-digit field is matched by
            ' length only.
            Assert.Matches("recv S6F1 W <L <A ""TR-W""> <U2 2> <A ""\d{16}""> <L <F4 101.3\d*> <I4 -?\d+> <F4 101.3\d*> <I4 -?\d+>>>", out)
            Assert.Contains("send S6F2 <B 0>", out)
            Assert.Contains("delete() ei = 0", Press(f, "btnDel"))
            ' After delete, the trace list no longer names TR-W.
            Assert.DoesNotContain("TR-W", Press(f, "btnGetList"))
        Finally
            Prog.DlgText = Nothing
            Prog.Click(f, "btnQuit")
        End Try
    End Sub

    <Fact>
    Public Sub A_host_S2F23_is_logged_and_acked_and_its_trace_runs()
        Dim p As Prog = Prog.Engine()
        Dim skip As Integer = Prog.Log().Length
        ' The host defines TR-H with total 2 and group size 1, so two S6F1 reports are expected,
        ' marked <U2 1> and <U2 2>.
        Dim out As String = Prog.Host(3.5, "S2F23 W <L <A ""TR-H""> <A ""000001""> <U4 2> <U4 1> <L <U4 0x2000> <U4 0x2031>>>")
        Assert.True(Prog.WaitLog("S2F23 : Trace Condition Received", skip))
        Assert.True(Prog.WaitLog("traceid      = TR-H", skip))
        Assert.Contains("recv S2F24 <B " & formAckSet.get_ack_data(2) & ">", out)
        Assert.Matches("recv S6F1 W <L <A ""TR-H""> <U2 1> <A ""\d{16}""> <L <A ""\d{16}""> <U4 0>>>", out)
        Assert.Matches("recv S6F1 W <L <A ""TR-H""> <U2 2> ", out)
        Using t As New DshEngClass.DshTrace()
            ' delete returns 0 here, which shows the host-defined trace exists in the engine.
            ' Deleting it also keeps it out of later tests.
            Assert.Equal(0, t.delete("TR-H"))
        End Using
    End Sub

    <Fact>
    Public Sub A_trace_of_an_unknown_SVID_or_without_samples_is_refused()
        Prog.Engine()
        Using t As New DshEngClass.DshTrace("TR-X")
            t.set_parameter("000001", 1, 1)
            ' An SVID the engine does not know makes Set fail, and Get then finds no TR-X, so the
            ' refused set stored nothing.
            t.svid += &HDEADUI
            Assert.True(t.Set() < 0)
            Assert.True(t.Get("TR-X") < 0)
            t.clear()
            ' With 0 samples, Set succeeds but enable is refused. A first delete returns 0, and a
            ' second one fails because the trace is gone.
            t.set_parameter("000001", 0, 1)
            t.svid += &H2030UI
            Assert.Equal(0, t.Set())
            Assert.True(t.enable() < 0)
            Assert.Equal(0, t.delete("TR-X"))
            Assert.True(t.delete("TR-X") < 0)
        End Using
    End Sub

    ''' <summary>Fills row i of the LIMIT window (limit id, lower, upper).</summary>
    Private Shared Sub Row(ByVal f As Form, ByVal i As Integer, ByVal id As String, ByVal low As String, ByVal upp As String)
        Prog.UI(Sub()
                    CType(Prog.Member(f, "txtIdList"), TextBox())(i).Text = id
                    CType(Prog.Member(f, "txtLowList"), TextBox())(i).Text = low
                    CType(Prog.Member(f, "txtUppList"), TextBox())(i).Text = upp
                End Sub)
    End Sub

    Private Shared Function Rows(ByVal f As Form) As String
        ' Builds "id low upp" for each of the three rows, joined by ";". An empty row gives two
        ' spaces, as in "  ".
        Return Prog.UI(Function() String.Join(";", Enumerable.Range(0, 3).Select(Function(i) _
            CType(Prog.Member(f, "txtIdList"), TextBox())(i).Text & " " & CType(Prog.Member(f, "txtLowList"), TextBox())(i).Text & " " &
            CType(Prog.Member(f, "txtUppList"), TextBox())(i).Text)))
    End Function

    <Fact>
    Public Sub Limits_set_in_the_window_read_back_and_are_deleted()
        Dim p As Prog = Prog.Engine()
        Dim f As Form = Open(p, "btnLimit", "formLIMIT")
        Try
            Choose(f, "cbId", "Temp1")
            ' Index 2 of cbCount is logged as "limitid count  = 2", so only the first two rows are
            ' sent.
            Prog.SetIndex(f, "cbCount", 2)
            Row(f, 0, "1", "-10", "50.5")
            Row(f, 1, "2", "100", "200")
            Dim got As String = Press(f, "btnSetVLimit")
            Assert.Contains("obj_info.set() ei = 0", got)
            Assert.Contains("limitid count  = 2", got)
            got = Press(f, "btnGetVLimt")
            Assert.Contains("ei = 0", got)
            For Each s As String In {"1. limit id = 2", "upperdb  = 200", "lowerdb  = 100", "upperdb  = 50.5"}
                Assert.Contains(s, got)
            Next
            ' Choosing another variable and then Temp1 again makes the window reload Temp1's
            ' limits, so the rows show what the engine stored, not the typed text.
            Choose(f, "cbId", "Pressure")
            Choose(f, "cbId", "Temp1")
            Assert.Equal("1 -10 50.5;2 100 200;  ", Rows(f))
            Assert.Contains("obj_info.delete() ei = 0", Press(f, "btnDeVLimit"))
            ' Once the limits are deleted, btnGetVLimt no longer logs ei = 0.
            Assert.DoesNotContain("ei = 0", Press(f, "btnGetVLimt"))
        Finally
            Prog.Click(f, "btnQuit")
        End Try
    End Sub

    <Fact>
    Public Sub A_limit_with_lower_above_upper_or_on_a_text_variable_is_refused()
        Prog.Engine()
        Using l As New DshEngClass.DshLimit()
            ' The first string goes to up and the second to low. For &H2030 that makes upper 5
            ' lower than lower 6; for &H2009 the values are the text "A" and "B". Both sets must
            ' fail, and get then finds nothing.
            For Each c As Object() In {({&H2030UI, "5", "6"}), ({&H2009UI, "A", "B"})}
                l.set_id(CUInt(c(0)))
                Dim up As IntPtr = DshEngClass.DshLib.StringToFormatData(CStr(c(1)), l.format)
                Dim low As IntPtr = DshEngClass.DshLib.StringToFormatData(CStr(c(2)), l.format)
                l.add_limitid(1, up, low)
                Runtime.InteropServices.Marshal.FreeCoTaskMem(up)
                Runtime.InteropServices.Marshal.FreeCoTaskMem(low)
                Assert.True(l.set() < 0)
                Assert.True(l.get(CUInt(c(0))) < 0)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub A_host_S2F45_is_acked_and_the_LIMIT_window_shows_the_new_limits()
        Dim p As Prog = Prog.Engine()
        Dim f As Form = Open(p, "btnLimit", "formLIMIT")
        Try
            Dim skip As Integer = Prog.Log().Length
            ' The first S2F45 gives limit 1 upper 20 and lower 5, and limit 2 upper 25 and lower
            ' 21, read back as rows "1 5 20" and "2 21 25". The second gives limit 1 only an upper
            ' value and is answered with <B 1>.
            Dim out As String = Prog.Host(0.5, "S2F45 W <L <U4 1> <L <L <U4 0x2031> <L <L <B 1> <U4 20> <U4 5>> <L <B 2> <U4 25> <U4 21>>>>>>",
                                               "S2F45 W <L <U4 2> <L <L <U4 0x2031> <L <L <B 1> <U4 20>>>>>>")
            Assert.Contains("recv S2F46 <L <B " & formAckSet.get_ack_data(5) & "> <L>>", out)
            Assert.Contains("recv S2F46 <L <B 1> <L>>", out)
            Assert.True(Prog.WaitLog("S2F45 : Define Variable Limit Attributes Received", skip))
            Assert.True(Prog.WaitLog("lowerdb  = 21", skip))
            Choose(f, "cbId", "WaferCount")
            Assert.Equal("1 5 20;2 21 25;  ", Rows(f))
            ' An empty limit list for the same variable removes all its limits. Switching away and
            ' back shows three blank rows.
            Prog.Host(0.5, "S2F45 W <L <U4 3> <L <L <U4 0x2031> <L>>>>")
            Choose(f, "cbId", "Pressure")
            Choose(f, "cbId", "WaferCount")
            Assert.Equal("  ;  ;  ", Rows(f))
            ' Four limits are accepted, but the window has only three rows, so limit 4 (upper 35,
            ' lower 31) is not shown.
            Prog.Host(0.5, "S2F45 W <L <U4 4> <L <L <U4 0x2031> <L <L <B 1> <U4 20> <U4 5>> <L <B 2> <U4 25> <U4 21>> " &
                           "<L <B 3> <U4 30> <U4 26>> <L <B 4> <U4 35> <U4 31>>>>>>")
            Choose(f, "cbId", "Pressure")
            Choose(f, "cbId", "WaferCount")            ' four limits: the window shows its three rows
            Assert.Equal("1 5 20;2 21 25;3 26 30", Rows(f))
        Finally
            Prog.Click(f, "btnQuit")
        End Try
    End Sub

End Class
