' A Windows Forms panel that lists the V items a DshV instance reports, lets the user pick one in
' cbId, and writes its name, value, nominal value, limits, format, size and units to DshLog. On
' load it fills id_list and name_list in parallel and shows the selected item's value in txtVal.
' Each button handler first calls get_id, which points the one shared v_class at the selected ID
' and tests valid before anything is read. Text from txtVal is turned into an unmanaged buffer for
' DshV and freed after use. Closing disposes v_class, clears formid.fV, re-enables the main form's
' btnV and sets close_flag on an open formDgv.
Option Strict Off
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports DshEngClass
Imports DshList
Imports DshDefine
Imports PrinoRix.PrinoRix.class_form_info
Imports PrinoRix.PrinoRix.disp_v_info

Public Class formV

    Public Sub New()
        MyBase.New()

        '-- この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Main form, taken from formid.fm on load; used to place this form and to re-enable its btnV
    ''' when this form closes.
    ''' </summary>
    Private fm As formMain
    ''' <summary>
    ''' Capacity of id_list and name_list (indices 0 to 255); it is also passed to get_id_list as
    ''' the largest count it may fill.
    ''' </summary>
    Const MAX_ID As Integer = 256   ' max id count
    ''' <summary>
    ''' Count returned by get_id_list at load; combo box index i selects id_list(i) and
    ''' name_list(i).
    ''' </summary>
    Private id_count As Integer
    Private id_list(MAX_ID - 1) As UInteger
    Private name_list(MAX_ID - 1) As String
    ''' <summary>
    ''' One DshV shared by every handler; set_id changes which item its properties describe, so each
    ''' handler calls get_id before reading them.
    ''' </summary>
    Private v_class As DshV
    ''' <summary>
    ''' Value get_id returns when no item is selected or the selected ID is rejected.
    ''' </summary>
    Public Const UNDEFID As UInteger = UInteger.MaxValue
    ''' <summary>
    ''' Key for this form in reset_form_info and formDgv.set_XDGV.
    ''' </summary>
    Private Enum Mform
        _V = FX_V
    End Enum

#Region " form itself operation "
    Private Sub formV_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles MyBase.Load
        fm = formid.fm
        ' Places the form at the top of the screen against the main form's right edge, e.g.
        ' fm.Left 100 and fm.Width 400 give Left 500.
        Me.Top = 0
        Me.Left = fm.Left + fm.Width

        v_class = New DshV(0)
        id_count = v_class.get_id_list(id_list, name_list, MAX_ID)
        cbId.Items.Clear()
        ' With no items the combo box stays empty, SelectedIndex stays -1, and refresh_val finds
        ' UNDEFID and leaves txtVal unchanged.
        If id_count > 0 Then
            Dim i As Integer
            For i = 0 To id_count - 1
                cbId.Items.Add(name_list(i))
            Next
            ' Moving SelectedIndex from -1 to 0 raises SelectedIndexChanged, which already runs
            ' refresh_val once before the call below runs it again.
            cbId.SelectedIndex = 0
        End If
        refresh_val()
    End Sub

    Private Sub formV_FormClosing(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                Handles MyBase.FormClosing
        ' The grid form is flagged before v_class is disposed, and this form is then removed from
        ' the parent's list of open forms.
        post_closing()
        v_class.Dispose()
        formid.fV = Nothing
        fm.btnV.Enabled = True
        reset_form_info(Mform._V)      ' 親formの管理リストから削除
    End Sub

    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        Me.Close()    ' form close event occur
    End Sub

#End Region

#Region " control operations "
    Private Sub OutLog(ByVal str As String)
        DshLog.log(str & vbCrLf)    ' cr lf
    End Sub
    ''' <summary>
    ''' Maps the combo box index to a stored ID, points v_class at it and logs the result; a
    ''' rejected ID returns UNDEFID after logging the error.
    ''' </summary>
    Private Function get_id() As UInteger
        Dim vid As UInteger
        If cbId.SelectedIndex < 0 Then
            Return UNDEFID
        End If
        vid = id_list(cbId.SelectedIndex)
        v_class.set_id(vid)
        ' valid is read only after set_id, so it reflects the ID just chosen.
        If v_class.valid = False Then
            Call OutLog("!! vid invalid")
            Return UNDEFID
        End If
        Call OutLog("** vid = " & vid.ToString & " " & name_list(cbId.SelectedIndex))
        Return vid
    End Function

    Private Sub btnGetList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetList.Click
        Dim vid As UInteger
        OutLog("----- VID List -----")
        vid = get_id()
        Dim id_cnt, i As Integer
        ' Refills the shared arrays without rebuilding the combo box items, so later selections
        ' index into this newer list.
        id_cnt = v_class.get_id_list(id_list, name_list, MAX_ID)
        For i = 0 To id_cnt - 1
            Call OutLog("    " & DshLib.LeftPad(i.ToString, 3) & ". = " & DshLib.LeftPad(id_list(i).ToString, 5) & " " & name_list(i) & vbCrLf)
        Next
    End Sub

    Private Sub btnGetAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetAll.Click
        Dim vid As UInteger
        vid = get_id()
        disp_DshV(v_class)
    End Sub

    Private Sub btnGetName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetName.Click
        Dim vid As UInteger
        vid = get_id()
        ' The check uses v_class.valid rather than the returned vid, so it depends on the last
        ' set_id call.
        If v_class.valid = False Then Exit Sub
        Call OutLog("    vname = " & v_class.name)
    End Sub

    Private Sub btnSetVal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetVal.Click
        Dim vid As UInteger
        vid = get_id()
        If v_class.valid = False Then Exit Sub
        Dim str As String
        Dim ptr As IntPtr
        str = txtVal.Text
        ' The text is converted into a buffer in the item's own format; it is released with
        ' FreeCoTaskMem below whether or not set_value succeeds.
        ptr = DshLib.StringToFormatData(str, v_class.format)
        ' A negative return from set_value means the value was not accepted.
        If v_class.set_value(ptr) < 0 Then
            Call OutLog(" !! set error")
        Else
            Call OutLog("    set OK")
        End If
        FreeCoTaskMem(ptr)
    End Sub

    Private Sub btnGetVal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetVal.Click
        Dim vid As UInteger
        vid = get_id()
        If v_class.valid = False Then Exit Sub
        Dim str As String = DshLib.ptr_to_string(v_class.value, v_class.format)
        Call OutLog("    value = " & str)
        ' A positive list_vcount means the item carries linked items, whose IDs come from
        ' list_vid_list.
        If v_class.list_vcount > 0 Then
            OutLog("      - LIST items - v count = " & v_class.list_vcount.ToString)
            disp_linked_var(v_class.list_vcount, v_class.list_vid_list, 0)
        End If
        ' Reads the same value again through the typed get_value overloads, as a second path
        ' beside the pointer read above.
        get_value_by_format()
    End Sub

    ''' <summary>
    ''' Picks the get_value overload matching the item's format and turns the result into text; ret
    ''' below zero means an ID or format error, zero means no value yet, and above zero means
    ''' success.
    ''' </summary>
    Private Sub get_value_by_format()
        Dim str As String = ""
        Dim ret As Integer = 0

        Dim vU1 As Byte = Nothing
        Dim vI1 As SByte = Nothing
        Dim vU2 As UInt16 = Nothing
        Dim vI2 As Int16 = Nothing
        Dim vU4 As UInt32 = Nothing
        Dim vI4 As Int32 = Nothing
        Dim vU8 As UInt64 = Nothing
        Dim vI8 As Int64 = Nothing
        Dim vF4 As Single = Nothing
        Dim vF8 As Double = Nothing
        Dim vBoolean As Boolean = Nothing
        Dim fmt, sval As String
        fmt = "" : sval = ""

        OutLog("==== get_value() method ====")

        ' B is read as a Byte like U1, and L as an Int32 like I4; a format with no case leaves ret
        ' at 0 and is logged as "value not set".
        Select Case v_class.format
            Case DshV.IC_Format.L
                fmt = "L"
                ret = v_class.get_value(vI4)
                sval = vI4.ToString

            Case DshV.IC_Format.A
                fmt = "A"
                ret = v_class.get_value(sval)

            Case DshV.IC_Format.B
                fmt = "B"
                ret = v_class.get_value(vU1)
                sval = vU1.ToString

            Case DshV.IC_Format.U1
                fmt = "U1"
                ret = v_class.get_value(vU1)
                sval = vU1.ToString
            Case DshV.IC_Format.I1
                fmt = "I1"
                ret = v_class.get_value(vI1)
                sval = vI1.ToString
            Case DshV.IC_Format.U2
                fmt = "U2"
                ret = v_class.get_value(vU2)
                sval = vU2.ToString
            Case DshV.IC_Format.I2
                fmt = "I2"
                ret = v_class.get_value(vI2)
                sval = vI2.ToString
            Case DshV.IC_Format.U4
                fmt = "U4"
                ret = v_class.get_value(vU4)
                sval = vU4.ToString
            Case DshV.IC_Format.I4
                fmt = "I4"
                ret = v_class.get_value(vI4)
                sval = vI4.ToString
            Case DshV.IC_Format.U8
                fmt = "U8"
                ret = v_class.get_value(vU8)
                sval = vU8.ToString
            Case DshV.IC_Format.I8
                fmt = "I8"
                ret = v_class.get_value(vI8)
                sval = vI8.ToString
            Case DshV.IC_Format.F4
                fmt = "F4"
                ret = v_class.get_value(vF4)
                sval = vF4.ToString
            Case DshV.IC_Format.F8
                fmt = "F8"
                ret = v_class.get_value(vF8)
                sval = vF8.ToString

            Case DshV.IC_Format.Flag
                fmt = "BOOLEAN"
                ret = v_class.get_value(vBoolean)
                sval = vBoolean.ToString

        End Select
        If ret < 0 Then
            OutLog(" !! ID or format error ")
            Exit Sub
        End If
        If ret = 0 Then
            OutLog(" >> value not set")
            Exit Sub
        End If

        ' PadRight(10) lines up the values, e.g. fmt "U4" with value 42 logs "    U4        value
        ' = 42".
        str = "    " & fmt.PadRight(10) & "value = " & sval
        OutLog(str)
    End Sub


    Private Sub btnGetNominal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetNominal.Click
        Dim vid As UInteger
        vid = get_id()
        v_class.set_id(vid)
        If v_class.valid = False Then Exit Sub
        Dim str As String
        str = DshLib.ptr_to_string(v_class.nominal, v_class.format)
        Call OutLog("    nominal = " & str)
    End Sub

    Private Sub btnGetMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetMin.Click
        Dim vid As UInteger
        vid = get_id()
        If v_class.valid = False Then Exit Sub
        Dim str As String = DshLib.ptr_to_string(v_class.min_value, v_class.format)
        Call OutLog("    min = " & str)
    End Sub

    Private Sub btnGetMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetMax.Click
        Dim vid As UInteger
        vid = get_id()
        If v_class.valid = False Then Exit Sub
        Dim str As String = DshLib.ptr_to_string(v_class.max_value, v_class.format)
        Call OutLog("    max = " & str)
    End Sub

    Private Sub btnGetFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetFormat.Click
        Dim vid As UInteger
        vid = get_id()
        v_class.set_id(vid)
        If v_class.valid = False Then Exit Sub
        Call OutLog("    vname = " & v_class.name)
        ' HSMS.get_ic_name turns the numeric format code into its name for the log.
        Call OutLog("    fmt = " & HSMS.get_ic_name(v_class.format))
    End Sub

    Private Sub btnGetArraySize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetArraySize.Click
        Dim vid As UInteger
        vid = get_id()
        If v_class.valid = False Then Exit Sub
        Call OutLog("    size = " & v_class.size.ToString)
    End Sub

    Private Sub btnCheckVal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckVal.Click
        Dim ret As Integer
        Dim vid As UInteger
        vid = get_id()
        If v_class.valid = False Then Exit Sub
        Dim str As String
        str = txtVal.Text
        Dim ptr As IntPtr = DshLib.StringToFormatData(str, v_class.format)
        ' check_value returns 0 when the value lies within the limits, -2 when it is below min and
        ' -3 when it is above max; any other code is logged as an ID error.
        ret = v_class.check_value(ptr)
        If ret = 0 Then
            OutLog("    min >= val <= max")
        ElseIf ret = -2 Then
            OutLog("    min < val")
        ElseIf ret = -3 Then
            OutLog("    val > max")
        Else
            OutLog(" !! id error")
        End If
        FreeCoTaskMem(ptr)
    End Sub

    Private Sub btnGetUnits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetUnits.Click
        Dim vid As UInteger
        vid = get_id()
        If v_class.valid = False Then Exit Sub
        Call OutLog("    units = " & v_class.units)
    End Sub

    Private Sub cbId_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbId.SelectedIndexChanged
        refresh_val()
    End Sub

    Private Sub refresh_val()
        Dim vid As UInteger
        vid = get_id()
        ' get_id returns UNDEFID when the selected ID is rejected, and this test skips the text box
        ' update in that case.
        If vid = UNDEFID Then Exit Sub
        ' Shows the current value as text in the item's own format, so a later Set can start from
        ' it.
        txtVal.Text = DshLib.ptr_to_string(v_class.value, v_class.format)
    End Sub

    ''' <summary>
    ''' The open grid form, or Nothing; btnShowDgv stays disabled while it is set, so only one grid
    ''' is open at a time.
    ''' </summary>
    Private f_dgv As formDgv = Nothing
    <System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' WM_dgv_tab is handled by re-enabling btnShowDgv and dropping the grid reference; every
        ' message still goes on to the base WndProc.
        Select Case m.Msg
            Case wm_msg.WM_dgv_tab
                btnShowDgv.Enabled = True
                f_dgv = Nothing
        End Select
        MyBase.WndProc(m)
    End Sub

    '-- disp_DshTMsg
    Private disp_DshTMsg As disp_DshTMsg = Nothing

    Private Sub btnShowDgv_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowDgv.Click
        ' f_caller gives the grid form this window, and set_XDGV tells it which form kind it
        ' serves.
        f_dgv = New formDgv()
        f_dgv.f_caller = Me
        f_dgv.set_XDGV(Mform._V)
        btnShowDgv.Enabled = False
        f_dgv.Show()
    End Sub

    ''' <summary>
    ''' Only a grid form that is still referenced gets close_flag set to 1.
    ''' </summary>
    Private Sub post_closing()
        If f_dgv IsNot Nothing Then
            f_dgv.close_flag = 1
        End If
    End Sub
#End Region

End Class
