' A WinForms tool form for inspecting and editing the entries that a DshEc object exposes. On load
' it fetches the id and name lists into two parallel arrays and shows the names in cbId. Nearly
' every button handler first calls get_id, which sets the selected id on the shared ec_class. The
' handler then reads or writes properties of that object and logs the result through DshLog.
' Closing disposes ec_class, flags any open formDgv child, and hands control back to the main
' form.
Imports DshEngClass

Public Class formEC
    ''' <summary>
    ''' Main form, taken from formid on load and used for positioning and for re-enabling its btnEc
    ''' on close.
    ''' </summary>
    Dim fm As formMain
    Dim id_count As Integer
    Const MAX_ID As Integer = 256
    ''' <summary>
    ''' id_list and name_list are parallel: index i in both matches item i of cbId, so the combo
    ''' index maps directly to an id.
    ''' </summary>
    Dim id_list(MAX_ID - 1) As UInt32
    Dim name_list(MAX_ID - 1) As String
    ''' <summary>
    ''' Shared engine object. Each handler's set_id call changes which entry every later property
    ''' read returns.
    ''' </summary>
    Dim ec_class As DshEc

    ''' <summary>
    ''' Sentinel returned by get_id when nothing is selected or the selected id is rejected.
    ''' </summary>
    Public Const UNDEFID As UInt32 = UInt32.MaxValue

    ''' <summary>
    ''' Places the form at the top of the screen, flush against the right edge of the main form. If
    ''' get_id_list returns 0, the combo stays empty and no value is loaded into txtVal.
    ''' </summary>
    Private Sub formEC_Load(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
                            Handles MyBase.Load
        Dim i As Integer

        fm = formid.fm

        Me.Top = 0
        Me.Left = fm.Left + fm.Width
        ec_class = New DshEngClass.DshEC
        ' get_id_list fills at most MAX_ID entries and returns how many were filled, so id_count
        ' stays within the array bounds.
        id_count = ec_class.get_id_list(id_list, name_list, MAX_ID)
        cbId.Items.Clear()
        If id_count > 0 Then
            For i = 0 To id_count - 1
                cbId.Items.Add(name_list(i))
            Next

            ' Selecting the first item makes later get_id calls resolve to id_list(0) instead of
            ' UNDEFID.
            cbId.SelectedIndex = 0
            refresh_val()
        End If
    End Sub

    ''' <summary>
    ''' The order matters. The child grid form is flagged while f_dgv is still set, ec_class is
    ''' released, and formid.fEC is cleared so the main form's re-enabled button can create a fresh
    ''' instance.
    ''' </summary>
    Private Sub formEC_FormClosing(ByVal sender As Object, _
                                   ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                   Handles MyBase.FormClosing

        post_closing()

        ec_class.Dispose()
        formid.fEC = Nothing
        fm.btnEc.Enabled = True

        class_form_info.reset_form_info(0)

    End Sub

    Private Sub btnQuit_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) _
                              Handles btnQuit.Click
        Me.Close()
    End Sub

    Private Sub OutLog(ByVal str As String)
        DshLog.log(str + vbCrLf)
    End Sub

    ''' <summary>
    ''' Returns UNDEFID when there is no selection or when ec_class.valid is False after set_id.
    ''' Handlers below test ec_class.valid, so they act on whatever id the latest set_id call left
    ''' in ec_class.
    ''' </summary>
    Private Function get_id() As UInt32
        Dim id As UInt32
        If cbId.SelectedIndex < 0 Then
            Return UNDEFID
        End If

        id = id_list(cbId.SelectedIndex)
        ec_class.set_id(id)
        If ec_class.valid = False Then
            OutLog("!! ecid invalid")
            Return UNDEFID
        End If

        OutLog("** ecid = " + id.ToString + " " + name_list(cbId.SelectedIndex))
        Return id
    End Function

    ''' <summary>
    ''' Refetches the list into the same arrays that back cbId, then logs each index, id and name.
    ''' The combo items themselves are not rebuilt.
    ''' </summary>
    Private Sub btnGetList_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles btnGetList.Click

        Dim id As UInt32, n As Integer
        Dim i As Integer

        OutLog("----- ECID List -----")
        id = get_id()
        n = ec_class.get_id_list(id_list, name_list, MAX_ID)

        For i = 0 To n - 1
            OutLog("    " + DshLib.LeftPad(i.ToString, 3) + _
                                      ". = " + DshLib.LeftPad(id_list(i).ToString, 5) + _
                                      " " + name_list(i) + vbCrLf)
        Next


    End Sub

    ''' <summary>
    ''' Passes ec_class to disp_v_info without checking valid, so the display shows whatever state
    ''' set_id left behind.
    ''' </summary>
    Private Sub btnGetAll_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnGetAll.Click

        Dim id As UInt32

        id = get_id()
        disp_v_info.disp_DshEC(ec_class)

    End Sub

    Private Sub btnGetName_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles btnGetName.Click

        Dim id As UInt32

        id = get_id()
        If Not ec_class.valid Then
            Exit Sub
        End If

        OutLog("    vname = " + ec_class.name)

    End Sub

    ''' <summary>
    ''' Converts txtVal's text into a native buffer laid out for the entry's format, and hands it to
    ''' set_value, where a negative result means failure. The buffer must stay alive until set_value
    ''' returns, and it is freed with FreeCoTaskMem afterwards.
    ''' </summary>
    Private Sub btnSetVal_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnSetVal.Click

        Dim id As UInt32
        Dim p As IntPtr
        Dim str As String

        id = get_id()
        If Not ec_class.valid Then
            Exit Sub
        End If

        str = txtVal.Text
        p = DshEngClass.DshLib.StringToFormatData(str, _
                                                  ec_class.format)
        If ec_class.set_value(p) < 0 Then
            OutLog(" !! set error")
        Else
            OutLog("    set OK")
        End If

        System.Runtime.InteropServices.Marshal.FreeCoTaskMem(p)

    End Sub

    ''' <summary>
    ''' Logs the raw value as text. If the entry has linked list items, it also logs their count and
    ''' ids, then repeats the read through the typed get_value overloads.
    ''' </summary>
    Private Sub btnGetVal_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnGetVal.Click

        Dim id As UInt32
        Dim str As String

        id = get_id()
        If Not ec_class.valid Then
            Exit Sub
        End If

        str = DshEngClass.DshLib.ptr_to_string(ec_class.value, _
                                               ec_class.format)
        OutLog("    value = " + str)
        If ec_class.list_vcount > 0 Then
            OutLog("      - LIST items - v count = " + ec_class.list_vcount.ToString)
            disp_v_info.disp_linked_var(ec_class.list_vcount, ec_class.list_vid_list, 0)
        End If

        get_value_by_format()

    End Sub

    ''' <summary>
    ''' Maps ec_class.format to a short label and to the get_value overload whose argument type
    ''' matches. For example, 44 reads into a UInt32 labelled U4, and 16 reads a String. A format
    ''' code not listed leaves valid at 0, which is reported as "value not set".
    ''' </summary>
    Private Sub get_value_by_format()
        Dim valid As Integer
        Dim s1 As String = ""
        Dim fmt_name As String = ""
        Dim val_str As String = ""
        Dim u_char As Byte = 0
        Dim i_char As SByte = 0
        Dim u_short As UInt16 = 0
        Dim i_short As Int16 = 0
        Dim u_long As UInt32 = 0
        Dim i_long As Int32 = 0
        Dim u_longlong As UInt64 = 0
        Dim i_longlong As Int64 = 0
        Dim v_float As Single = 0
        Dim v_double As Double = 0
        Dim v_boolean As Boolean = False

        valid = 0

        OutLog("==== get_value() method ====")

        Select Case ec_class.format
            Case 0
                fmt_name = "L"
                valid = ec_class.get_value(i_long)
                val_str = i_long.ToString
            Case 16
                fmt_name = "A"
                valid = ec_class.get_value(val_str)
            Case 8
                fmt_name = "B"
                valid = ec_class.get_value(u_char)
                val_str = u_char.ToString
            Case 41
                fmt_name = "U1"
                valid = ec_class.get_value(u_char)
                val_str = u_char.ToString
            Case 25
                fmt_name = "I1"
                valid = ec_class.get_value(i_char)
                val_str = i_char.ToString
            Case 42
                fmt_name = "U2"
                valid = ec_class.get_value(u_short)
                val_str = u_short.ToString
            Case 26
                fmt_name = "I2"
                valid = ec_class.get_value(i_short)
                val_str = i_short.ToString
            Case 44
                fmt_name = "U4"
                valid = ec_class.get_value(u_long)
                val_str = u_long.ToString
            Case 28
                fmt_name = "I4"
                valid = ec_class.get_value(i_long)
                val_str = i_long.ToString
            Case 40
                fmt_name = "U8"
                valid = ec_class.get_value(u_longlong)
                val_str = u_longlong.ToString
            Case 24
                fmt_name = "I8"
                valid = ec_class.get_value(i_longlong)
                val_str = i_longlong.ToString
            Case 36
                fmt_name = "F4"
                valid = ec_class.get_value(v_float)
                val_str = v_float.ToString
            Case 32
                fmt_name = "F8"
                valid = ec_class.get_value(v_double)
                val_str = v_double.ToString
            Case 9
                fmt_name = "BOOLEAN"
                valid = ec_class.get_value(v_boolean)
                val_str = v_boolean.ToString
        End Select

        ' get_value's result is read as: negative means error, 0 means no value is set, and
        ' positive means the value was read.
        If valid < 0 Then
            OutLog(" !! ID or format error ")
            Exit Sub
        End If

        If valid = 0 Then
            OutLog(" >> value not set")
            Exit Sub
        End If

        ' The label is padded to 10 characters. For format 44 holding 7, this prints four spaces,
        ' "U4" plus eight spaces, then "value = 7".
        s1 = "    " + fmt_name.PadRight(10) + _
             "value = " + val_str

        OutLog(s1)
    End Sub

    Private Sub btnGetNominal_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
                                    Handles btnGetNominal.Click

        Dim id As UInt32
        Dim str As String

        id = get_id()
        ' set_id is applied a second time with the id that get_id returned, which is UNDEFID when
        ' nothing is selected.
        ec_class.set_id(id)
        If Not ec_class.valid Then
            Exit Sub
        End If

        str = DshEngClass.DshLib.ptr_to_string(ec_class.nominal, _
                                               ec_class.format)
        OutLog("    nominal = " + str)

    End Sub

    Private Sub btnGetMin_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnGetMin.Click

        Dim id As UInt32
        Dim str As String

        id = get_id()


        If Not ec_class.valid Then
            Exit Sub
        End If

        str = DshEngClass.DshLib.ptr_to_string(ec_class.min_value, _
                                               ec_class.format)
        OutLog("    min = " + str)

    End Sub

    Private Sub btnGetMax_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnGetMax.Click

        Dim id As UInt32
        Dim str As String

        id = get_id()

        If Not ec_class.valid Then
            Exit Sub
        End If

        str = DshEngClass.DshLib.ptr_to_string(ec_class.max_value, _
                                               ec_class.format)
        OutLog("    max = " + str)

    End Sub

    Private Sub btnGetFormat_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) _
                                   Handles btnGetFormat.Click

        Dim id As UInt32

        id = get_id()
        ec_class.set_id(id)
        If Not ec_class.valid Then
            Exit Sub
        End If

        OutLog("    vname = " + ec_class.name)
        ' HSMS.get_ic_name turns the numeric format code into its display name.
        OutLog("    fmt = " + DshEngClass.HSMS.get_ic_name(ec_class.format))


    End Sub

    Private Sub btnGetArraySize_Click(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) _
                                      Handles btnGetArraySize.Click

        Dim id As UInt32

        id = get_id()
        If Not ec_class.valid Then
            Exit Sub
        End If

        OutLog("    size = " + ec_class.size.ToString)

    End Sub

    ''' <summary>
    ''' Parses txtVal the same way as set, then maps check_value's result to a log line: 0 means in
    ''' range, -2 means below min, -3 means above max, and any other value is logged as an id error.
    ''' The buffer is freed afterwards.
    ''' </summary>
    Private Sub btnCheckVal_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) _
                                  Handles btnCheckVal.Click

        Dim id As UInt32, str As String
        Dim p As IntPtr, ret As Integer

        id = get_id()
        If Not ec_class.valid Then
            Exit Sub
        End If

        str = txtVal.Text
        p = DshEngClass.DshLib.StringToFormatData(str, _
                                                  ec_class.format)
        ret = ec_class.check_value(p)

        If ret = 0 Then
            OutLog("    min >= val <= max")
        ElseIf ret = -2 Then
            OutLog("    min < val")
        ElseIf ret = -3 Then
            OutLog("    val > max")
        Else
            OutLog("    !! id error")
        End If

        System.Runtime.InteropServices.Marshal.FreeCoTaskMem(p)

    End Sub

    Private Sub btnGetUnits_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) _
                                  Handles btnGetUnits.Click
        Dim id As UInt32

        id = get_id()
        If Not ec_class.valid Then
            Exit Sub
        End If

        OutLog("    units = " + ec_class.units)

    End Sub

    ''' <summary>
    ''' Each new selection reloads txtVal, so set and check start from the entry's current value.
    ''' </summary>
    Private Sub cbId_SelectedIndexChanged(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) _
                                          Handles cbId.SelectedIndexChanged
        refresh_val()
    End Sub

    ''' <summary>
    ''' Fills txtVal with the selected entry's value as text, and does nothing when get_id yields
    ''' UNDEFID.
    ''' </summary>
    Private Sub refresh_val()
        Dim id As UInt32

        id = get_id()
        If id = UNDEFID Then : Exit Sub : End If

        txtVal.Text = DshEngClass.DshLib.ptr_to_string(ec_class.value, ec_class.format)
    End Sub

    ''' <summary>
    ''' Watches for WM_DGV_CLOSING so the grid form can be reopened. The local value 3019 must match
    ''' whatever value the grid form sends. Every message, handled or not, still goes to the base
    ''' WndProc.
    ''' </summary>
    <Security.Permissions.PermissionSet(Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        Const WM_DGV_CLOSING As Integer = 3019

        Select Case m.Msg
            Case WM_DGV_CLOSING
                btnShowDgv.Enabled = True
                f_dgv = Nothing
        End Select

        MyBase.WndProc(m)

    End Sub

    ''' <summary>
    ''' Holds at most one grid form, because btnShowDgv stays disabled from the moment it opens
    ''' until the closing message arrives.
    ''' </summary>
    Private f_dgv As formDgv = Nothing
    Private Sub btnShowDgv_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles btnShowDgv.Click
        ' Gives the grid form a reference back to this form before showing it, and calls
        ' set_XDGV(0) on it.
        f_dgv = New formDgv
        f_dgv.f_caller = Me
        f_dgv.set_XDGV(0)

        btnShowDgv.Enabled = False
        f_dgv.Show()
    End Sub

    ''' <summary>
    ''' Only sets close_flag on the child grid form; it does not close that form here.
    ''' </summary>
    Private Sub post_closing()
        If f_dgv IsNot Nothing Then
            f_dgv.close_flag = 1
        End If
    End Sub

    Private disp_DshTMsg As disp_DshTMsg = Nothing

End Class
