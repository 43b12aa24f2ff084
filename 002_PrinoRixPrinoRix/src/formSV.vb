' Provides a window for inspecting and editing status variables through one DshSV object. On load
' it fills parallel id_list/name_list arrays from get_id_list and puts the names into cbId, so
' combo index i stands for id_list(i). Each button handler first calls get_id, which points
' sv_class at the selected id and checks valid, then reads or writes one attribute and logs it.
' sv_class lives from Load to FormClosing and is disposed there. A child formDgv can be opened
' once, and its reference is cleared when this form receives WM_dgv_tab.
Option Strict On
Imports DshEngClass

Public Class formSV
    Private fm As formMain
    ''' <summary>
    ''' Count of entries filled by get_id_list at load; cbId items 0 to id_count-1 match the same
    ''' indexes in id_list and name_list.
    ''' </summary>
    Private id_count As Integer

    Private Const MAX_ID As Integer = 256
    ''' <summary>
    ''' The two arrays are sized MAX_ID, and MAX_ID is also passed to get_id_list as their capacity,
    ''' so both must keep the same length.
    ''' </summary>
    Private id_list(MAX_ID - 1) As UInteger
    Private name_list(MAX_ID - 1) As String
    Private sv_class As DshSV

    ''' <summary>
    ''' Sentinel that get_id returns when nothing is selected or the selected id is not valid.
    ''' </summary>
    Public Const UNDEFID As UInteger = UInteger.MaxValue
    Private Enum DshFormName
        ''' <summary>
        ''' Ties this form to the FX_SV slot so that reset_form_info clears the right entry on
        ''' closing.
        ''' </summary>
        eSvForm = class_form_info.FX_SV
    End Enum
    ' -- call form --
    Private f_dgv As formDgv = Nothing
    '---------------------
    Private disp_DshTMsg As disp_DshTMsg = Nothing


   Private Sub formSV_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        fm = formid.fm
        Me.Top = 0
        ' Places the form at the top of the screen, against the right edge of the main form.
        Me.Left = fm.Left + fm.Width

        sv_class = New DshSV(0)
        ' Filling the combo and setting SelectedIndex to 0 fires SelectedIndexChanged, which runs
        ' refresh_val. The explicit call below repeats it; with an empty list the index stays -1
        ' and refresh_val returns early.
        id_count = sv_class.get_id_list(id_list, name_list, MAX_ID)

        cbId.Items.Clear()
        If id_count > 0 Then
            For i As Integer = 0 To id_count - 1
                cbId.Items.Add(name_list(i))
            Next i
            cbId.SelectedIndex = 0
        End If
        Call refresh_val()
    End Sub

    Private Sub formSV_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Child forms are flagged before sv_class is disposed. The main form's btnSv is then
        ' re-enabled so this form can be opened again.
        call post_closing()

        Call sv_class.Dispose()
        formid.fSV = Nothing
        fm.btnSv.Enabled = True
        call class_form_info.reset_form_info(DshFormName.eSvForm)

    End Sub
    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub


    Private Sub OutLog(ByVal str As String)
        DshLog.log(str + vbCrLf)
    End Sub

    ''' <summary>
    ''' Maps the combo index to its id and calls set_id, so later property reads on sv_class refer
    ''' to that id. sv_class stays on the id even when it proves invalid, which is why most callers
    ''' check sv_class.valid instead of the returned value.
    ''' </summary>
    Private Function get_id() As UInteger

        If cbId.SelectedIndex < 0 Then
            Return UNDEFID
        End If
        Dim id As UInteger = id_list(cbId.SelectedIndex)
        Call sv_class.set_id(id)
        If sv_class.valid = False Then
            OutLog("!! svid invalid")
            Return UNDEFID
        End If
        OutLog("** svid = " + id.ToString() + " " + name_list(cbId.SelectedIndex))
        Return id

    End Function
    Private Sub btnGetList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetList.Click
        OutLog("----- SVID List -----")

        Dim id As UInteger = Me.get_id()
        ' Re-reads the list into the same arrays get_id uses. The combo items are not rebuilt
        ' here.
        Dim count As Integer = sv_class.get_id_list(id_list, name_list, MAX_ID)

        For i As Integer = 0 To count - 1
            OutLog("    " + DshLib.LeftPad(i.ToString(), 3) + ". = " + DshLib.LeftPad(id_list(i).ToString(), 5) + " " + name_list(i) + vbCrLf)
        Next i

    End Sub

    Private Sub btnGetAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetAll.Click
        Dim id As UInteger = Me.get_id()
        ' Runs whether or not the selected id proved valid.
        Call disp_v_info.disp_DshSV(sv_class)
    End Sub

    Private Sub btnGetName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetName.Click
        Dim id As UInteger = Me.get_id()
        If sv_class.valid = False Then
            Return
        End If
        OutLog("    vname = " + sv_class.name)
    End Sub

    Private Sub btnSetVal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetVal.Click
        Dim id As UInteger = Me.get_id()
        If sv_class.valid = False Then
            Return
        End If
        Dim val_str As String = txtVal.Text
        ' StringToFormatData turns the text into a native buffer laid out for the variable's
        ' format. A negative set_value result is treated as failure, and the buffer is freed in
        ' either case.
        Dim p As IntPtr = DshLib.StringToFormatData(val_str, sv_class.format)
        If sv_class.set_value(p) < 0 Then
            OutLog(" !! set error")
        Else
            OutLog("    set OK")
        End If
        Runtime.InteropServices.Marshal.FreeCoTaskMem(p)
    End Sub

    Private Sub btnGetVal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetVal.Click
        Dim id As UInteger = Me.get_id()
        If sv_class.valid = False Then
            Return
        End If
        Dim str As String

        ' value is a native pointer rendered to text according to format.
        str = DshLib.ptr_to_string(sv_class.value, sv_class.format)
        OutLog("    value = " + str)

        ' -- list var --
        If sv_class.list_vcount > 0 Then
            OutLog("      - LIST items - v count = " & sv_class.list_vcount.ToString())
            ' A nonzero list_vcount means the variable carries linked variable ids, which are
            ' shown before the typed read.
            disp_v_info.disp_linked_var(sv_class.list_vcount, sv_class.list_vid_list, 0)
        End If

        Call get_value_by_format()


    End Sub

    ''' <summary>
    ''' Chooses the typed get_value overload from the numeric format code, then logs the result with
    ''' a type prefix. A format not listed leaves ret at 0, so it logs "value not set". For example,
    ''' format 44 reads a UInteger, and a positive ret logs "    U4" padded to ten characters, then
    ''' "value = " and the number.
    ''' </summary>
    Private Sub get_value_by_format()
        Dim u8 As Byte = 0
        Dim i8 As SByte = 0
        Dim u16 As UShort = 0
        Dim i16 As Short = 0
        Dim u32 As UInteger = 0
        Dim i32 As Integer = 0
        Dim u64 As ULong = 0
        Dim i64 As Long = 0
        Dim f4 As Single = 0
        Dim f8 As Double = 0
        Dim bool As Boolean = False
        Dim pre As String = ""
        Dim sval As String = ""
        Dim val_str As String = ""
        Dim ret As Integer = 0

        OutLog("==== get_value() method ====")

        '-------------------------------------
        '  Read value for all kind of formats
        '-------------------------------------

        Select Case sv_class.format
            ' Format 0 uses prefix L and is read into an Integer.
            Case 0
                pre = "L"
                ret = sv_class.get_value(i32)
                sval = i32.ToString()
            Case 16
                pre = "A"
                ' The string overload writes straight into sval, so no conversion follows.
                ret = sv_class.get_value(sval)
            Case 8
                pre = "B"
                ret = sv_class.get_value(u8)
                sval = u8.ToString()
            Case 41
                pre = "U1"
                ret = sv_class.get_value(u8)
                sval = u8.ToString()
            Case 25
                pre = "I1"
                ret = sv_class.get_value(i8)
                sval = i8.ToString()
            Case 42
                pre = "U2"
                ret = sv_class.get_value(u16)
                sval = u16.ToString()
            Case 26
                pre = "I2"
                ret = sv_class.get_value(i16)
                sval = i16.ToString()
            Case 44
                pre = "U4"
                ret = sv_class.get_value(u32)
                sval = u32.ToString()
            Case 28
                pre = "I4"
                ret = sv_class.get_value(i32)
                sval = i32.ToString()
            Case 40
                pre = "U8"
                ret = sv_class.get_value(u64)
                sval = u64.ToString()
            Case 24
                pre = "I8"
                ret = sv_class.get_value(i64)
                sval = i64.ToString()
            Case 36
                pre = "F4"
                ret = sv_class.get_value(f4)
                sval = f4.ToString()
            Case 32
                pre = "F8"
                ret = sv_class.get_value(f8)
                sval = f8.ToString()
            Case 9
                pre = "BOOLEAN"
                ret = sv_class.get_value(bool)
                sval = bool.ToString()
        End Select

        ' -- disp --
        If ret < 0 Then
            ' The sign of ret decides the message: negative is an id or format error, zero means
            ' no value is set, and positive means the read succeeded.
            OutLog(" !! ID or format error ")
        ElseIf ret = 0 Then
            OutLog(" >> value not set")
        Else
            val_str = "    " & pre.PadRight(10) & "value = " & sval
            OutLog(val_str)
        End If

    End Sub

    Private Sub btnGetNominal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetNominal.Click
        Dim id As UInteger = Me.get_id()
        Call sv_class.set_id(id)
        If sv_class.valid = False Then
            Return
        End If
        ' nominal is a native pointer rendered with the same format as value.
        Dim str As String = DshLib.ptr_to_string(sv_class.nominal, sv_class.format)
        OutLog("    nominal = " + str)
    End Sub

    Private Sub btnGetMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetMin.Click
        Dim id As UInteger = Me.get_id()
        If sv_class.valid = False Then
            Return
        End If
        ' min_value and max_value are rendered the same way as value.
        Dim str As String = DshLib.ptr_to_string(sv_class.min_value, sv_class.format)
        OutLog("    min = " + str)
    End Sub

    Private Sub btnGetMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetMax.Click
        Dim id As UInteger = Me.get_id()
        If sv_class.valid = False Then
            Return
        End If
        Dim str As String = DshLib.ptr_to_string(sv_class.max_value, sv_class.format)
        OutLog("    max = " + str)
    End Sub

    Private Sub btnGetFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetFormat.Click
        Dim id As UInteger = Me.get_id()
        Call sv_class.set_id(id)
        If sv_class.valid = False Then
            Return
        End If
        OutLog("    vname = " + sv_class.name)
        ' get_ic_name turns the numeric format code into a readable name.
        OutLog("    fmt = " + Hsms.get_ic_name(sv_class.format))
    End Sub

    Private Sub btnGetArraySize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetArraySize.Click
        Dim id As UInteger = Me.get_id()
        If sv_class.valid = False Then
            Return
        End If
        ' size is logged as reported by sv_class, with no conversion.
        OutLog("    size = " + sv_class.size.ToString())
    End Sub

    Private Sub btnCheckVal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckVal.Click
        Dim id As UInteger = Me.get_id()
        If sv_class.valid = False Then
            Return
        End If
        Dim val_str As String = txtVal.Text
        Dim p As IntPtr = DshLib.StringToFormatData(val_str, sv_class.format)
        ' Return codes: 0 is within range, -2 is below min, -3 is above max, and any other value
        ' is logged as an id error. The converted buffer is freed afterwards.
        Dim ret As Integer = sv_class.check_value(p)
        If ret = 0 Then
            OutLog("    min >= val <= max")
        ElseIf ret = -2 Then
            OutLog("    min < val")
        ElseIf ret = -3 Then
            OutLog("    val > max")
        Else
            OutLog("    !! id error")
        End If
        Runtime.InteropServices.Marshal.FreeCoTaskMem(p)
    End Sub

    Private Sub btnGetUnits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetUnits.Click
        Dim id As UInteger = Me.get_id()
        If sv_class.valid = False Then
            Return
        End If
        OutLog("    units = " + sv_class.units)
    End Sub

    Private Sub cbId_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbId.SelectedIndexChanged
        Call refresh_val()
    End Sub

    ''' <summary>
    ''' Puts the selected variable's current value into txtVal. If no valid id is selected, the text
    ''' is left unchanged.
    ''' </summary>
    Private Sub refresh_val()
        Dim id As UInteger = Me.get_id()
        If id = UNDEFID Then
            Return
        End If
        txtVal.Text = DshLib.ptr_to_string(sv_class.value, sv_class.format)
    End Sub
    '-------------------------------------------------------------
    '  Window message
    '-------------------------------------------------------------
    <Security.Permissions.PermissionSet(Security.Permissions.SecurityAction.Demand, Name := "FullTrust")> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            ' On WM_dgv_tab the child grid reference is dropped and its button re-enabled, so a
            ' new grid form can be opened. All messages still go on to the base handler.
            Case wm_msg.WM_dgv_tab
                btnShowDgv.Enabled = True
                f_dgv = Nothing

        End Select

        ' call default window message
        MyBase.WndProc(m)
    End Sub

    Private Sub btnShowDgv_Click(sender As Object, e As EventArgs) Handles btnShowDgv.Click
        ' Only one grid form exists at a time: the button stays disabled until WM_dgv_tab arrives.
        ' f_caller gives the child this form as its caller.
        f_dgv = New formDgv
        f_dgv.f_caller = Me
        call f_dgv.set_XDGV(1)
        btnShowDgv.Enabled = False
        f_dgv.Show()
    End Sub

    Private Sub post_closing()
        ' -- close relation forms --
        If f_dgv IsNot Nothing Then
            ' Tells an open grid form through close_flag that this form is closing; the reference
            ' itself is not cleared here.
            f_dgv.close_flag = 1
        End If

    End Sub


End Class
