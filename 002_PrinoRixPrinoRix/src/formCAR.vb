''' <summary>
''' Test form for carrier records: edits one DshCar in memory, reads and writes it through the
''' engine, and logs each result.
''' </summary>
Public Class formCAR

    Private fm As formMain

    Private id_count As Integer
    Private Const MAX_ID As Integer = 256
    Private id_list(MAX_ID) As String
    Private name_list(MAX_ID) As String

    Private obj_info As DshEngClass.DshCar

    Private Const MAX_SLOT As Integer = 25

    Private car_slot_id(MAX_SLOT - 1) As Integer
    Private slot_text_blk(MAX_SLOT - 1) As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Order matters here: the slot text boxes must exist before setup_slotid writes to them, and
    ''' setup_list must fill id_count before refresh_val, which does nothing while id_count is 0.
    ''' </summary>
    Private Sub formCAR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fm = formid.fm

        Me.Top = 0
        Me.Left = fm.Left + fm.Width

        ' Starts with a placeholder carrier object so that the get and get_id_list calls below
        ' have an instance to work through before any ID is chosen.
        Me.obj_info = New DshEngClass.DshCar(" ")

        init_slot_text()
        ' Setting SelectedIndex to 0 inside setup_list raises SelectedIndexChanged, which loads
        ' the first record into the boxes. setup_slotid then resets the slot boxes to 1..25, and
        ' the closing refresh_val writes the record's slot IDs back.
        setup_list()

        setup_slotid()
        refresh_val()
    End Sub

    Private Sub formCAR_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Releases the carrier object, clears the shared form reference and re-enables the main
        ' form's carrier button, so the main form can open this form again.
        obj_info.Dispose()
        formid.fCAR = Nothing
        fm.btnCar.Enabled = True
        class_form_info.reset_form_info(12)
    End Sub

    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    Private Sub setup_list()
        ' get_id_list fills id_list and name_list and returns how many entries it wrote; the loop
        ' below uses that count, not the array length.
        id_count = obj_info.get_id_list(Me.id_list, Me.name_list, MAX_ID)

        cbId.Items.Clear()
        ' "----" is what the combo shows when no IDs come back; in that case no index is selected
        ' and no record is loaded.
        cbId.Text = "----"

        If id_count > 0 Then
            For i As Integer = 0 To id_count - 1
                cbId.Items.Add(id_list(i))
            Next
            cbId.SelectedIndex = 0
        End If
    End Sub


    Private Sub OutLog(ByVal str As String)
        DshLog.log(str & vbCrLf)
    End Sub

    Public Sub disp_obj_info()
        disp_car_info.disp_DshCar(Me.obj_info)
        OutLog("")
    End Sub

    Private Sub btnAlloc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlloc.Click
        Dim ret As Integer
        Dim str As String

        str = ""
        ' A return of 0 from the dialog is the only case that goes on to allocate; str then holds
        ' the entered ID.
        ret = dlg_id.DlgBox("Allocate CARID ", "AllocateするCARIDを入力してください。", "CARID001", str)
        If ret = 0 Then
            ret = obj_info.alloc_id(str)
            OutLog(" obj_info.alloc_id() ei = " & ret.ToString)
            ' The list is rebuilt from the engine, then the new ID is selected when it is present,
            ' which in turn refreshes the fields through SelectedIndexChanged.
            setup_list()

            For i As Integer = 0 To id_count - 1
                If id_list(i) = str Then
                    cbId.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub btnGetList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetList.Click
        Me.id_count = obj_info.get_id_list(Me.id_list, Me.name_list, MAX_ID)
        Me.OutLog(" GetList() id_count = " & id_count.ToString)
        For i As Integer = 0 To id_count - 1
            ' LeftPad widens the index to three characters, so the logged entries line up, e.g. "
            ' 7. = CARID007".
            Me.OutLog(" " & DshEngClass.DshLib.LeftPad(i.ToString, 3) & ". = " & id_list(i) & vbCrLf)
        Next

        setup_list()
    End Sub


    Private Sub btnSetInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetInfo.Click
        Dim ret As Integer

        ' Set Info builds a fresh carrier object for the selected ID, so values typed into the Set
        ' buttons earlier are replaced by the current text boxes.
        Me.obj_info = New DshEngClass.DshCar(cbId.Text)

        ' setup_car_info returns 0 on every path shown here; a bad number in a box raises a
        ' FormatException from Convert.ToInt32 rather than returning nonzero.
        ret = setup_car_info()
        If ret <> 0 Then Exit Sub

        ret = obj_info.set()
        OutLog(" obj_info.set() ei=" & ret.ToString)

        disp_obj_info()
    End Sub

    Private Sub btnGetInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetInfo.Click
        Dim ret As Integer
        ret = obj_info.get(cbId.Text)
        Me.OutLog(" obj_info.get() carid = " & cbId.Text & " ei=" & ret.ToString)

        ' Any nonzero result converts to True and skips the display, whereas refresh_val stops
        ' only on negative results.
        If ret Then Exit Sub

        disp_obj_info()
    End Sub

    Private Sub btnDelIno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelIno.Click
        Dim ret As Integer
        ret = obj_info.delete(cbId.Text)
        Me.OutLog(" obj_info.delete() ei=" & ret.ToString)

        ' Rebuilding the list after a delete drops the removed ID from the combo and selects the
        ' first remaining one.
        setup_list()
    End Sub

    Private Sub btnSetIdState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetIdState.Click
        ' The Set buttons change only the in-memory object; nothing reaches the engine until Set
        ' Info calls set().
        obj_info.id_status = Convert.ToInt32(txtIdStatus.Text)
        OutLog(" obj_info.id_status = " & obj_info.id_status.ToString)
    End Sub

    Private Sub btnGetState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetState.Click
        OutLog(" obj_info.id_status")
        OutLog(" IdStatus = " & obj_info.id_status.ToString)
    End Sub

    Private Sub btnSetMapStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetMapStatus.Click
        obj_info.map_status = Convert.ToInt32(txtMapStatus.Text)
        OutLog(" obj_info.map_status = " & obj_info.map_status.ToString)
    End Sub

    Private Sub btnGetMapStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetMapStatus.Click
        OutLog(" obj_info.map_status")
        OutLog(" MapStatus = " & obj_info.map_status.ToString)
    End Sub

    Private Sub btnSetAccStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetAccStatus.Click
        obj_info.acc_status = Convert.ToInt32(txtAccStatus.Text)
        OutLog(" obj_acc_status = " & obj_info.acc_status.ToString)
    End Sub

    Private Sub btnGetAccStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetAccStatus.Click
        OutLog(" obj_info.acc_status")
        OutLog(" AccessStatus = " & obj_info.acc_status.ToString)
    End Sub

    Private Sub btnSetLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetLocation.Click
        obj_info.location = txtLocation.Text
        OutLog(" obj_info.location = " & obj_info.location)
    End Sub

    Private Sub btnGetLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetLocation.Click
        OutLog(" obj_info.locatin")
        OutLog(" location = " & obj_info.location)
    End Sub

    Private Sub btnSetUsage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetUsage.Click
        obj_info.usage = txtUsage.Text
        OutLog(" obj_info.usage = " & obj_info.usage)
    End Sub

    Private Sub btnGetUsage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetUsage.Click
        OutLog(" obj_info.usage")
        OutLog(" usage = " & obj_info.usage)
    End Sub

    Private Sub btnSetSlotMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetSlotMap.Click
        Dim pos As Integer

        pos = get_slot_id()
        If pos = -1 Then Exit Sub

        ' car_slot_id is filled only by set_slot_id during Set Info, so this copies the value
        ' captured then, not what the slot box holds now.
        obj_info.slot_list(pos).id = car_slot_id(pos)

        disp_car_info.disp_slot_info(pos, obj_info.slot_list(pos))
    End Sub

    Private Sub btnGetSlotMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetSlotMap.Click
        Dim pos As Integer

        pos = get_slot_id()
        If pos = -1 Then Exit Sub

        OutLog(" obj_info.slot_list[" & pos.ToString & "]")
        disp_car_info.disp_slot_info(pos, obj_info.slot_list(pos))
    End Sub

    Private Sub btnSetContent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub btnGetContent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    Private Function setup_car_info() As Integer
        Dim acc_status As Integer
        Dim max_count As Integer
        Dim state As Integer
        Dim loc As String
        Dim map_status As Integer
        Dim slot_count As Integer

        ' Out-of-range counts fall back to MAX_SLOT, e.g. 0 or 30 becomes 25, and the box shows
        ' the corrected value.
        slot_count = Convert.ToInt32(txtSlotCount.Text)
        If slot_count <= 0 Or slot_count > MAX_SLOT Then
            slot_count = MAX_SLOT
            txtSlotCount.Text = slot_count.ToString
        End If

        ' All 25 slot boxes are read even when fewer slots are added; any non-numeric box throws
        ' here.
        set_slot_id()

        ' The capacity passed to init_set is always MAX_SLOT, independent of slot_count.
        max_count = MAX_SLOT
        Dim usage = txtUsage.Text
        loc = txtLocation.Text

        map_status = Convert.ToInt32(txtMapStatus.Text)

        state = Convert.ToInt32(txtIdStatus.Text)

        acc_status = Convert.ToInt32(txtAccStatus.Text)

        obj_info.init_set(cbId.Text, max_count, usage, map_status, state, acc_status, loc)

        ' Slot i takes its ID from slot box i+1, and every slot shares the same Mid, Substid and
        ' location text; with slot_count 3 only the first three boxes are used.
        For i As Integer = 0 To slot_count - 1
            Dim slot As DshEngClass.DshCarSlot

            slot = New DshEngClass.DshCarSlot(car_slot_id(i), txtMid.Text, txtSubstid.Text, txtLocation.Text)
            obj_info.add(slot)
        Next

        Return 0
    End Function

    Private Sub setup_slotid()
        For i As Integer = 0 To MAX_SLOT - 1
            slot_text_blk(i).Text = (i + 1).ToString
        Next
    End Sub

    Private Sub init_slot_text()
        Dim yCount As Integer
        Dim ForX As Integer
        Dim ForY As Integer
        Dim pt As Point

        pt = New Point

        yCount = 10

        ' The boxes are laid out ten per column: column i \ 10, row i Mod 10. For example, i = 13
        ' gives column 1, row 3, at X 277, Y 262, so 25 boxes fill three columns.
        For i As Integer = 0 To MAX_SLOT - 1
            slot_text_blk(i) = New System.Windows.Forms.TextBox
            Me.Controls.Add(slot_text_blk(i))
            slot_text_blk(i).Name = "txtSlot_" & (i + 1).ToString
            slot_text_blk(i).Text = (i + 1).ToString
            slot_text_blk(i).Width = 32

            ForX = i \ yCount
            ForY = i Mod yCount
            pt.X = 237 + ForX * 40
            pt.Y = 190 + ForY * 24

            slot_text_blk(i).Location = pt
            slot_text_blk(i).TextAlign = HorizontalAlignment.Right
        Next
    End Sub

    Private Sub set_slot_id()
        For i As Integer = 0 To MAX_SLOT - 1
            car_slot_id(i) = Convert.ToInt32(slot_text_blk(i).Text)
        Next

    End Sub

    Private Function get_slot_id() As Integer
        Dim pos As Integer

        pos = Convert.ToInt32(txtSlotPos.Text, 10)
        ' The upper bound is the loaded object's own slot_count, which can be smaller than the 25
        ' named in the log text; -1 tells both slot buttons to stop.
        If pos < 0 Or pos >= obj_info.slot_count Then
            OutLog(" !! slot pos error(0-24) " & vbCrLf)
            pos = -1
        End If

        Return pos
    End Function

    Private Sub cbId_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbId.SelectedIndexChanged
        refresh_val()
    End Sub

    Private Sub refresh_val()
        ' With no IDs listed there is nothing to load, and the fields keep their previous values.
        If Me.id_count = 0 Then Exit Sub

        Dim str As String
        Dim ret As Integer

        str = cbId.Text
        ' Loading replaces whatever the Set buttons changed in the in-memory object with the
        ' engine's copy of the selected ID.
        ret = obj_info.get(cbId.Text)
        If ret < 0 Then Exit Sub

        disp_info(obj_info)
    End Sub

    Public Sub disp_info(ByVal info As DshEngClass.DshCar)
        txtUsage.Text = info.usage
        txtIdStatus.Text = info.id_status.ToString
        txtAccStatus.Text = info.acc_status.ToString
        txtMapStatus.Text = info.map_status.ToString
        txtSlotCount.Text = info.slot_count.ToString

        txtLocation.Text = info.location

        ' Only the first slot_count boxes are rewritten; boxes past that keep their previous
        ' numbers, and set_slot_id reads them later.
        If info.slot_count > 0 Then
            For i As Integer = 0 To info.slot_count - 1
                slot_text_blk(i).Text = info.slot_list(i).id.ToString
            Next
        End If
    End Sub


End Class
