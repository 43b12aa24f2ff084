Imports System.Reflection
Imports PrinoRix.PrinoRix

''' <summary>
''' The CAR and Substrate windows, the host's carrier action (S3F17), port group and port
''' actions (S3F23, S3F25), change access (S3F27), reticle transfer job (S3F35) and reticle action
''' (S14F19), each answered to the host stand-in.
''' </summary>
<Collection("program")>
Public Class CarrierTests

    ''' <summary>
    ''' Builds the SML text of an S3F17 request: data id U4 1, the action, the carrier id, port U1
    ''' 1, then attrs inside the attribute list; S3F17("CarrierOut", "CAR17A", "") ends in "&lt;U1
    ''' 1&gt; &lt;L &gt;&gt;", an empty list.
    ''' </summary>
    Private Shared Function S3F17(ByVal action As String, ByVal carid As String, ByVal attrs As String) As String
        Return "S3F17 W <L <U4 1> <A """ & action & """> <A """ & carid & """> <U1 1> <L " & attrs & ">>"
    End Function

    ''' <summary>
    ''' Takes lot id and substrate id in pairs, Step 2 walking them two at a time, so the count must
    ''' be even or lot_subst(i + 1) runs past the end; ContentMap("LOT1", "W17-1") gives &lt;L &lt;A
    ''' "ContentMap"&gt; &lt;L &lt;L &lt;A "LOT1"&gt; &lt;A "W17-1"&gt;&gt;&gt;&gt;, and no
    ''' arguments give an empty inner &lt;L&gt;&gt;.
    ''' </summary>
    Private Shared Function ContentMap(ParamArray lot_subst() As String) As String
        Dim s As String = "<L <A ""ContentMap""> <L"
        For i As Integer = 0 To lot_subst.Length - 1 Step 2
            s &= " <L <A """ & lot_subst(i) & """> <A """ & lot_subst(i + 1) & """>>"
        Next
        Return s & ">>"
    End Function

    ''' <summary>Runs a with ack index set to code in the ack table (formAckSet), then puts it back.</summary>
    Private Shared Sub WithAck(ByVal index As Integer, ByVal code As Integer, ByVal a As Action)
        ' GetValue returns the array object itself, so writing into list changes the table that
        ' formAckSet.get_ack_data reads while the message is handled.
        Dim list As Integer() = CType(GetType(formAckSet).GetField("ack_list", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Integer())
        Dim old As Integer = list(index)
        list(index) = code
        Try
            a()
        Finally
            list(index) = old
        End Try
    End Sub

    ''' <summary>
    ''' Reads the status variable through the engine and turns its value pointer into text by its
    ''' format, so each check compares strings such as "LOT1".
    ''' </summary>
    Private Shared Function SV(ByVal id As UInteger) As String
        Dim v As New DshEngClass.DshSV(id)
        Return DshEngClass.DshLib.ptr_to_string(v.value(), v.format)
    End Function

    ''' <summary>
    ''' Clicks the named button of the main window and returns the first open form of type T, so T
    ''' must be the window that button opens.
    ''' </summary>
    Private Shared Function Open(Of T As Form)(ByVal p As Prog, ByVal button As String) As T
        Prog.Click(p.fm, button)
        Return Prog.UI(Function() Application.OpenForms.OfType(Of T)().First())
    End Function

    ''' <summary>
    ''' Drives formCAR as a user would: registers CARW1 through the id dialog, sets and reads back
    ''' every field, writes single attributes, then deletes the carrier.
    ''' </summary>
    <Fact>
    Public Sub CAR_window_registers_sets_reads_back_and_deletes_a_carrier()
        Dim p As Prog = Prog.Engine()
        Dim f As formCAR = Open(Of formCAR)(p, "btnCar")
        Try
            ' 新規ID登録: the id dialog
            Prog.UI(Sub() f.BeginInvoke(New Action(Sub() CType(Prog.Member(f, "btnAlloc"), Button).PerformClick())))
            ' The alloc click is posted with BeginInvoke so the UI call returns at once; the test
            ' then waits for formDLG to open, types the id and presses OK.
            Assert.True(Prog.Wait(Function() Prog.UI(Function() Application.OpenForms.OfType(Of formDLG)().Any())))
            Prog.UI(Sub()
                        Dim d As formDLG = Application.OpenForms.OfType(Of formDLG)().First()
                        CType(Prog.Member(d, "txtMsg"), TextBox).Text = "CARW1"
                        CType(Prog.Member(d, "btnOK"), Button).PerformClick()
                    End Sub)
            ' Waiting on cbId's text makes sure the window has taken the new id before its fields
            ' are filled.
            Assert.True(Prog.Wait(Function() Prog.UI(Function() CType(Prog.Member(f, "cbId"), ComboBox).Text) = "CARW1"))

            ' Each entry is textbox name=text, split at the equals sign.
            For Each kv In {"txtUsage=PRODUCT", "txtLocation=LP1", "txtMapStatus=1", "txtIdStatus=2",
                            "txtAccStatus=1", "txtSlotCount=3", "txtSubstid=W-A", "txtMid=M-A"}
                Prog.SetText(f, kv.Split("="c)(0), kv.Split("="c)(1))
            Next
            ' skip marks the log's length before a step, so the checks below read only the text
            ' that step writes.
            Dim skip As Integer = Prog.Log().Length
            Prog.Click(f, "btnSetInfo")
            Prog.Click(f, "btnGetInfo")
            Assert.True(Prog.WaitLog("obj_info.get() carid = CARW1 ei=0", skip))
            Dim log As String = Prog.Log().Substring(skip)
            ' The slice starts at the get line, so lines written by the set step are left out of
            ' the checks.
            log = log.Substring(log.IndexOf("obj_info.get()"))
            ' capacity 25 is not typed in the loop above; " 2. slotid = 3" is the zero-based entry
            ' 2, the third of the three slots.
            For Each s In {"capacity   = 25", "usage      = PRODUCT", "location   = LP1", "map status = 1",
                           "acc status = 1", "Id  status = 2", "slot count = 3", " 2. slotid     = 3",
                           "mid         = M-A", "substid     = W-A"}
                Assert.Contains(s, log)
            Next

            ' the single attributes, written through to the engine
            For Each kv In {"txtIdStatus=btnSetIdState=3", "txtMapStatus=btnSetMapStatus=2",
                            "txtAccStatus=btnSetAccStatus=0", "txtLocation=btnSetLocation=LP2", "txtUsage=btnSetUsage=DUMMY"}
                ' Each entry is textbox=button=value: the value is typed, then that one button
                ' writes only its attribute.
                Dim a As String() = kv.Split("="c)
                Prog.SetText(f, a(0), a(2))
                Prog.Click(f, a(1))
            Next
            ' A fresh DshCar for CARW1 shows what the engine holds, not what the window shows.
            Dim car As New DshEngClass.DshCar("CARW1")
            Assert.Equal({3, 2, 0}, {car.id_status, car.map_status, car.acc_status})
            Assert.Equal({"LP2", "DUMMY"}, {car.location, car.usage})
            skip = Prog.Log().Length
            Prog.Click(f, "btnGetState")
            Prog.Click(f, "btnGetUsage")
            Assert.True(Prog.WaitLog("usage = DUMMY", skip))
            Assert.Contains("IdStatus = 3", Prog.Log().Substring(skip))

            ' After delete, get for the id answers -5, the same code as for a carrier that was
            ' never stored in the unknown action test.
            Prog.Click(f, "btnDelIno")
            Assert.True(Prog.WaitLog("obj_info.delete() ei=0", skip))
            Assert.Equal(-5, New DshEngClass.DshCar().get("CARW1"))
        Finally
            Prog.UI(Sub() f.Close())
        End Try
        ' Closing the window in Finally must enable btnCar on the main window again.
        Assert.True(Prog.Enabled(p.fm, "btnCar"))
    End Sub

    ''' <summary>
    ''' ProceedWithCarrier with capacity, usage, location and a content map of three substrates in
    ''' two lots.
    ''' </summary>
    <Fact>
    Public Sub S3F17_ProceedWithCarrier_stores_the_carrier_its_substrates_and_the_SVs()
        Dim p As Prog = Prog.Engine()
        Dim out As String = Prog.Host(0.5, S3F17("ProceedWithCarrier", "CAR17",
            "<L <A ""Capacity""> <U1 5>> <L <A ""Usage""> <A ""TEST"">> <L <A ""LocationID""> <A ""LP1"">> " &
            ContentMap("LOT1", "W17-1", "LOT1", "W17-2", "LOT2", "W17-3")))
        ' Ack 0 comes with an empty error list.
        Assert.Contains("recv S3F18 <L <U1 0> <L>>", out)
        Dim car As New DshEngClass.DshCar("CAR17")
        ' Capacity 5 is taken from the attribute, while the slot count 3 comes from the three
        ' content map entries.
        Assert.Equal({5, 3}, {car.capacity, car.slot_count})
        Assert.Equal({"TEST", "LP1"}, {car.usage, car.location})
        ' Slot ids count from 1: list index 2 holds id 3 and W17-3, the third content map entry.
        Assert.Equal({3, 2}, {car.slot_list(2).id, car.slot_list(1).id})
        Assert.Equal("W17-3", car.slot_list(2).substid)
        Dim w As New DshEngClass.DshSubst()
        Assert.Equal(0, w.get("W17-3"))
        ' A substrate's location is carrier id, a dot and its slot id, here CAR17.3, and its lot
        ' is the one paired with it in the map.
        Assert.Equal({"LOT2", "CAR17.3"}, {w.lot_id, w.location})
        ' These SVs are expected to hold the first pair of the map, then the usage and the
        ' location.
        Assert.Equal({"LOT1", "W17-1", "TEST", "LP1"}, {SV(8207), SV(8208), SV(8211), SV(8212)})
        ' An empty content map is still acked 0 and the carrier is stored, as get returning 0
        ' shows.
        Assert.Contains("recv S3F18 <L <U1 0> <L>>", Prog.Host(0.5, S3F17("ProceedWithCarrier", "CAR17E", ContentMap())))
        Assert.Equal(0, New DshEngClass.DshCar().get("CAR17E"))
        Dim f As formCAR = Open(Of formCAR)(p, "btnCar")
        ' The CAR window's id list, filled on load, includes the carrier the host created.
        Assert.Contains("CAR17", Prog.UI(Function() CType(Prog.Member(f, "cbId"), ComboBox).Items.Cast(Of String)().ToArray()))
        Prog.UI(Sub() f.Close())
    End Sub

    ''' <summary>
    ''' Ack table index 7 is the S3F18 CAACK entry, used for carrier actions.
    ''' </summary>
    <Fact>
    Public Sub S3F17_answers_the_ack_of_the_table_and_logs_an_unknown_action()
        Prog.Engine()
        ' Set to 4, the CarrierOut reply is expected to carry three error entries with codes 1, 3
        ' and 5.
        WithAck(7, 4, Sub()
                          Assert.Contains("recv S3F18 <L <U1 4> <L <L <U2 1> <A ""err_text0"">> <L <U2 3> <A ""err_text1"">> <L <U2 5> <A ""err_text2"">>>>",
                                          Prog.Host(0.5, S3F17("CarrierOut", "CAR17A", "")))
                      End Sub)
        Dim skip As Integer = Prog.Log().Length
        ' With the table put back, an action the handler does not know is answered with ack 1,
        ' logged as unknown, and stores no carrier, so get gives -5.
        Assert.Contains("recv S3F18 <L <U1 1> <L <L <U2 1>", Prog.Host(0.5, S3F17("FlyAway", "CAR17A", "")))
        Assert.True(Prog.WaitLog("??? action 不明", skip))
        Assert.Equal(-5, New DshEngClass.DshCar().get("CAR17A"))
    End Sub

    ''' <summary>The attributes of ProceedWithCarrier: capacity bounds the content map, the slot map gives each slot's state, an unknown attribute is passed over.</summary>
    <Theory>
    <InlineData("CAR17B", "<L <A ""Capacity""> <U2 2>>", 2, "0 0")>
    <InlineData("CAR17C", "<L <A ""SlotMap""> <L <U1 3> <U1 1> <U1 0>>>", 3, "3 1 0")>
    <InlineData("CAR17D", "<L <A ""Colour""> <A ""red"">>", 3, "0 0 0")>
    Public Sub S3F17_attributes(ByVal carid As String, ByVal attr As String, ByVal slots As Integer, ByVal states As String)
        ' Every case sends a content map of three substrates; only the attribute before it
        ' changes.
        Prog.Engine()
        Assert.Contains("recv S3F18 <L <U1 0> <L>>",
            Prog.Host(0.5, S3F17("ProceedWithCarrier", carid, attr & " " & ContentMap("L", carid & "-1", "L", carid & "-2", "L", carid & "-3"))))
        Dim car As New DshEngClass.DshCar(carid)
        ' Capacity 2 bounds the map to two slots; SlotMap and an unknown attribute leave the count
        ' at the map's three.
        Assert.Equal(slots, car.slot_count)
        ' Slot states default to 0; SlotMap sets them in slot order, giving "3 1 0".
        Assert.Equal(states, String.Join(" ", car.slot_list.Select(Function(s) s.state)))
        ' The substrate of the last kept slot, carid-2 or carid-3, must be stored.
        Assert.Equal(0, New DshEngClass.DshSubst().get(carid & "-" & slots))
    End Sub

    ''' <summary>
    ''' Stores CARS1 with two substrates through S3F17, then reads WS-2 through formSUBST.
    ''' </summary>
    <Fact>
    Public Sub Substrate_window_lists_the_substrates_and_shows_one_with_its_location_history()
        Dim p As Prog = Prog.Engine()
        Prog.Host(0.5, S3F17("ProceedWithCarrier", "CARS1", ContentMap("LOTS", "WS-1", "LOTS", "WS-2")))
        Dim f As formSUBST = Open(Of formSUBST)(p, "btnSubst")
        Try
            Dim items As String() = Prog.UI(Function() CType(Prog.Member(f, "cbId"), ComboBox).Items.Cast(Of String)().ToArray())
            Assert.Contains("WS-2", items)
            ' Selecting the item sets cbId's text, which btnGetInfo passes to get.
            Prog.UI(Sub() CType(Prog.Member(f, "cbId"), ComboBox).SelectedItem = "WS-2")
            Dim skip As Integer = Prog.Log().Length
            Prog.Click(f, "btnGetInfo")
            ' The test waits for "TimeOut" in the new log before taking the slice.
            Assert.True(Prog.WaitLog("TimeOut", skip))
            Dim log As String = Prog.Log().Substring(skip)
            ' WS-2 is the second map entry, so its location is CARS1.2, and its history holds that
            ' one location.
            For Each s In {"substid = WS-2 ei=0", "name            = WS-2", "lot_id          = LOTS",
                           "location        = CARS1.2", "hist count = 1", "0. Location = CARS1.2"}
                Assert.Contains(s, log)
            Next
        Finally
            Prog.UI(Sub() f.Close())
        End Try
        Assert.True(Prog.Enabled(p.fm, "btnSubst"))
    End Sub

    ''' <summary>
    ''' Port group (S3F23) and port (S3F25) actions with the table ack set to 0 or a non-zero code;
    ''' a non-zero ack adds one error entry with code 3.
    ''' </summary>
    <Theory>
    <InlineData(0, "S3F23 W <L <A ""ChangeServiceStatus""> <A ""GRP1""> <L <L <A ""ServiceStatus""> <U1 1>>>>", "group name = GRP1", "recv S3F24 <L <U1 0> <L>>")>
    <InlineData(2, "S3F23 W <L <A ""ChangeServiceStatus""> <A ""GRP1""> <L <L <A ""ServiceStatus""> <U1 1>>>>", "group name = GRP1", "recv S3F24 <L <U1 2> <L <L <U2 3> <A ""ErrText-0"">>>>")>
    <InlineData(0, "S3F25 W <L <A ""ChangeServiceStatus""> <U1 2> <L <L <A ""ServiceStatus""> <U1 1>>>>", "port       = 2", "recv S3F26 <L <U1 0> <L>>")>
    <InlineData(3, "S3F25 W <L <A ""ChangeServiceStatus""> <U1 2> <L <L <A ""ServiceStatus""> <U1 1>>>>", "port       = 2", "recv S3F26 <L <U1 3> <L <L <U2 3> <A ""ErrText-0"">>>>")>
    Public Sub S3F23_and_S3F25_log_the_action_and_answer_the_ack(ByVal ack As Integer, ByVal msg As String, ByVal shown As String, ByVal reply As String)
        Prog.Engine()
        Dim skip As Integer = Prog.Log().Length
        ' S3F23 uses ack index 8 and S3F25 index 9, the S3F24 and S3F26 CAACK entries of the
        ' table.
        WithAck(If(msg.StartsWith("S3F23"), 8, 9), ack, Sub() Assert.Contains(reply, Prog.Host(0.5, msg)))
        ' The parameter value line is awaited before the log is read; then the action, the group
        ' or port and the parameter name are checked.
        Assert.True(Prog.WaitLog("para val  = 1", skip))
        Dim log As String = Prog.Log().Substring(skip)
        Assert.Contains("action     = ChangeServiceStatus", log)
        Assert.Contains(shown, log)
        Assert.Contains("0. para name = ServiceStatus", log)
    End Sub

    ''' <summary>
    ''' Access mode change for port 1: first accepted with ack 0, then refused with the table ack
    ''' set to 2.
    ''' </summary>
    <Fact>
    Public Sub S3F27_sets_the_access_mode_SV_and_the_monitor_and_answers_the_ack()
        Dim p As Prog = Prog.Engine()
        Dim m As formMonitor = Open(Of formMonitor)(p, "btnMonitor")
        Try
            Assert.Contains("recv S3F28 <L <U1 0> <L>>", Prog.Host(0.5, "S3F27 W <L <U1 1> <L <U1 1>>>"))
            ' The accepted request sets SV 8221 to "1" and the open monitor shows AUTO.
            Assert.Equal("1", SV(8221))
            Assert.True(Prog.Wait(Function() Prog.UI(Function() CType(Prog.Member(m, "txtAcc"), TextBox).Text) = "AUTO"))
        Finally
            Prog.UI(Sub() m.Close())
        End Try
        ' Index 10 is S3F28 CAACK; with 2 the reply lists port 1 with error code 3, and the SV is
        ' expected to stay "1" though mode 0 was asked.
        WithAck(10, 2, Sub()
                           Assert.Contains("recv S3F28 <L <U1 2> <L <L <U1 1> <U2 3> <A ""ErrText-0"">>>>",
                                           Prog.Host(0.5, "S3F27 W <L <U1 0> <L <U1 1>>>"))
                       End Sub)
        Assert.Equal("1", SV(8221))
    End Sub

    ''' <summary>
    ''' ProceedWithPod is handled as a pod action under the same ack index 7 as carrier actions, and
    ''' its reply carries the table ack with an empty error list.
    ''' </summary>
    <Fact>
    Public Sub S3F17_pod_action_is_logged_and_answers_the_ack_of_the_table_or_the_format_error()
        Prog.Engine()
        Dim skip As Integer = Prog.Log().Length
        Dim msg As String = "S3F17 W <L <U4 5> <A ""ProceedWithPod""> <A ""POD-01""> <U1 2> " &
            "<L <L <A ""Capacity""> <U1 6>> <L <A ""ContentMap""> <L <A ""R1""> <A ""R2"">>> <L <A ""LocationID""> <A ""LP2"">>>>"
        WithAck(7, 2, Sub() Assert.Contains("recv S3F18 <L <U1 2> <L>>", Prog.Host(0.5, msg)))
        ' attrdata = LP2 is the last attribute, so waiting for it means the whole action has been
        ' logged.
        Assert.True(Prog.WaitLog("attrdata = LP2", skip))
        Dim log As String = Prog.Log().Substring(skip)
        For Each s In {"action_obj=1", "S3F17 : Pod Action Control", "dataid=5", "action=ProceedWithPod", "podid=POD-01",
                       "ptn=2", "attr_count=3", "attrdata = 6", "slotid = R2"}
            Assert.Contains(s, log)
        Next
        skip = Prog.Log().Length
        ' Without port and attributes the reply is ack 1 with error 99, but the pod action header
        ' is still logged.
        Assert.Contains("recv S3F18 <L <U1 1> <L <L <U2 99> <A ""Msg Format Error"">>>>", Prog.Host(0.5, "S3F17 W <L <U4 6> <A ""PodOut""> <A ""POD-01"">>"))
        Assert.True(Prog.WaitLog("S3F17 : Pod Action Control", skip))
    End Sub

    ''' <summary>
    ''' A reticle transfer job for a pod, with capacity, content map and slot map attributes, one
    ''' remove entry with its own attribute and one place entry.
    ''' </summary>
    <Fact>
    Public Sub S3F35_logs_the_reticle_transfer_job_and_answers_the_ack()
        Prog.Engine()
        Dim skip As Integer = Prog.Log().Length
        Dim msg As String = "S3F35 W <L <A ""RESERVEATPORT""> <A ""POD1""> <U1 1> <U1 2> " &
            "<L <L <A ""Capacity""> <U1 6>> <L <A ""ContentMap""> <L <A ""R1""> <A ""R2"">>> <L <A ""SlotMap""> <L <U1 3> <U1 1>>>> " &
            "<L <L <A ""R1""> <A ""REMOVE""> <L <L <A ""LocationID""> <A ""S1"">>>>> <L <L <A ""R2""> <A ""PLACE"">>>>"
        ' Index 26 is the S3F36 RPMACK entry; the reply carries the table ack and an empty list.
        WithAck(26, 2, Sub() Assert.Contains("recv S3F36 <L <U1 2> <L>>", Prog.Host(0.5, msg)))
        ' place_count = 1 is awaited as the point where the whole job has been logged.
        Assert.True(Prog.WaitLog("place_count = 1", skip))
        Dim log As String = Prog.Log().Substring(skip)
        For Each s In {"jobaction = RESERVEATPORT", "podid = POD1", "attr_count = 3", "attrdata = 6", "slotid = R2",
                       "slotmap = 3", "remove count= 1", "attrdata = S1", " PLACE"}
            Assert.Contains(s, log)
        Next
    End Sub

    ''' <summary>
    ''' A reticle action on RTC1 with two service parameters, answered with the table's S14F20 ack
    ''' and empty lists.
    ''' </summary>
    <Fact>
    Public Sub S14F19_logs_the_reticle_action_and_answers_S14F20()
        Prog.Engine()
        Dim skip As Integer = Prog.Log().Length
        Dim out As String = Prog.Host(0.5, "S14F19 W <L <U4 1> <U4 7> <A ""RTC1""> <A ""ReticleNotification""> " &
            "<L <L <A ""ReticleID""> <A ""R1"">> <L <A ""ExposureCount""> <U4 12>>>>")
        Assert.Contains("recv S14F20 <L <U1 0> <U4 0> <L> <L <U1 0> <L>>>", out)
        ' The last parameter value is awaited so all parameter lines are in the log.
        Assert.True(Prog.WaitLog("sp_val = 12", skip))
        Dim log As String = Prog.Log().Substring(skip)
        For Each s In {"Reticle Action", "opid = 7", "objspec = RTC1", "action = ReticleNotification",
                       "sp_count = 2", "sp_name = ReticleID", "sp_val = R1"}
            Assert.Contains(s, log)
        Next
    End Sub

    ''' <summary>
    ''' Object OBJ1 with service Clean is logged under the generic service heading; index 17, S14F20
    ''' SVCACK, sets the reply's ack to 2.
    ''' </summary>
    <Fact>
    Public Sub S14F19_of_another_service_is_logged_as_a_generic_service()
        Prog.Engine()
        Dim skip As Integer = Prog.Log().Length
        WithAck(17, 2, Sub()
                           Assert.Contains("recv S14F20 <L <U1 2> <U4 0> <L> <L <U1 0> <L>>>",
                                           Prog.Host(0.5, "S14F19 W <L <U4 1> <U4 8> <A ""OBJ1""> <A ""Clean""> <L <L <A ""Level""> <I2 -3>>>>"))
                       End Sub)
        ' The I2 value -3 is logged with its sign.
        Assert.True(Prog.WaitLog("sp_val = -3", skip))
        Dim log As String = Prog.Log().Substring(skip)
        For Each s In {"Generic Service Information", "opid = 8", "svcname = Clean", "sp_name = Level"}
            Assert.Contains(s, log)
        Next
    End Sub

    ''' <summary>
    ''' Each body lacks items the handler needs: S3F17 then answers ack 1 with error 99, S3F23,
    ''' S3F25 and S3F27 answer ack 5 with DecodeError, and S3F35 and S14F19 answer ack 1 with no
    ''' error text.
    ''' </summary>
    <Theory>
    <InlineData("S3F17 W <L <U4 1> <A ""ProceedWithCarrier""> <A ""CAR17A"">>", "recv S3F18 <L <U1 1> <L <L <U2 99> <A ""Msg Format Error"">>>>")>
    <InlineData("S3F23 W <L <A ""X"">>", "recv S3F24 <L <U1 5> <L <L <U2 3> <A ""DecodeError"">>>>")>
    <InlineData("S3F25 W <L <A ""X""> <A ""1""> <L>>", "recv S3F26 <L <U1 5> <L <L <U2 3> <A ""DecodeError"">>>>")>
    <InlineData("S3F27 W <L <U1 1> <U1 1>>", "recv S3F28 <L <U1 5> <L <L <U1 0> <U2 3> <A ""DecodeError"">>>>")>
    <InlineData("S3F35 W <L <A ""RESERVEATPORT"">>", "recv S3F36 <L <U1 1> <L>>")>
    <InlineData("S14F19 W <L <U4 1> <U4 8> <A ""OBJ1"">>", "recv S14F20 <L <U1 1> <U4 0> <L> <L <U1 0> <L>>>")>
    Public Sub A_body_of_the_wrong_shape_is_answered_with_the_decode_error(ByVal msg As String, ByVal reply As String)
        Prog.Engine()
        ' Only the reply is checked here, not the log.
        Assert.Contains(reply, Prog.Host(0.5, msg))
    End Sub

End Class
