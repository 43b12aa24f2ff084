' Provides a form for inspecting and editing DV items through a DshEngClass.DshDV object, writing
' every result to the log through OutLog. On load the combo box is filled from get_id_list, and
' each button handler first calls get_id, which binds dv_class to the selected id, before reading
' or writing one of its properties. Writing and range checking convert txtVal text into unmanaged
' data for the item's format and free it afterwards. A child grid form is tracked in f_dgv. A
' window message drops that reference, and closing flags the child, disposes dv_class and clears
' the references held by formid and fm.
Imports DshEngClass
Imports DshEngClass.DshLib
Partial Public Class formDV

  Dim fm As formMain
#Region "*** global  vars ***"
  Dim id_count As Integer
  Const MAX_ID As Integer = 256
  ''' <summary>
  ''' id_list and name_list are parallel arrays: entry i holds an id and its name, and i is also the
  ''' cbId item index, so SelectedIndex maps straight into both. There is room for at most MAX_ID
  ''' (256) entries.
  ''' </summary>
  Dim id_list(MAX_ID - 1) As UInt32
  Dim name_list(MAX_ID - 1) As String
  Dim dv_class As DshEngClass.DshDV
#End Region
  ''' <summary>
  ''' Sentinel returned by get_id when nothing is selected or the selected id is rejected by
  ''' dv_class.
  ''' </summary>
  Public Const UNDEFID As UInt32 = UInt32.MaxValue
  Dim f_dgv As formDgv = Nothing
  Private disp_DshTMsg As disp_DshTMsg = Nothing

#Region "****** コンストラクタ　******"
  Public Sub New()
    ' この呼び出しはデザイナーで必要です。
    InitializeComponent()
    ' InitializeComponent() 呼び出しの後で初期化を追加します。
  End Sub
#End Region

#Region "****** load イベント　******"
  Private Sub formDV_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' fm must be read before positioning. The form goes to the top of the screen, just right of
    ' the main form; for example, a main form at Left 100 with Width 400 puts this one at Left
    ' 500.
    fm = formid.fm
    Me.Top = 0
    Me.Left = fm.Left + fm.Width
    dv_class = New DshEngClass.DshDV()
    ' get_id_list fills both arrays with up to MAX_ID entries and returns how many. The combo
    ' items are added in that same order so indexes stay aligned.
    id_count = dv_class.get_id_list(id_list, name_list, MAX_ID)
    cbId.Items.Clear()
    If id_count > 0 Then
      For i As Integer = 0 To id_count - 1
        cbId.Items.Add(name_list(i))
      Next
      ' Setting SelectedIndex raises SelectedIndexChanged, which already runs refresh_val. With an
      ' empty list, the refresh_val below returns early because get_id yields UNDEFID.
      cbId.SelectedIndex = 0
    End If
    refresh_val()
  End Sub
#End Region
#Region "****** close イベント　******"
  Private Sub formDV_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    ' Runs before Dispose so an open grid form is flagged while this form still exists.
    post_closing()
    dv_class.Dispose()
    ' Clearing formid.fDV and re-enabling fm.btnDv lets the main form open a new instance of this
    ' form.
    formid.fDV = Nothing
    fm.btnDv.Enabled = True
    class_form_info.reset_form_info(2)
  End Sub
#End Region
  '--------------------------
  Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
    Me.Close()
  End Sub
  Private Sub OutLog(ByVal str As String)
    ' Each log entry is terminated with CR LF.
    DshLog.log(str & Chr(13) & Chr(10))
  End Sub
  ''' <summary>
  ''' Returns the id at the combo index after set_id has bound dv_class to it. Validity is checked
  ''' only after set_id, and an invalid id is logged and reported as UNDEFID. Most callers test
  ''' dv_class.valid afterwards rather than the return value.
  ''' </summary>
  Private Function get_id() As UInt32
    If cbId.SelectedIndex < 0 Then
      Return UNDEFID
    End If
    Dim id As UInt32 = id_list(cbId.SelectedIndex)
    dv_class.set_id(id)
    If dv_class.valid = False Then
      OutLog("!! dvid invalid")
      Return UNDEFID
    End If
    OutLog("** dvid = " & id.ToString() & " " & name_list(cbId.SelectedIndex))
    Return id
  End Function
  '--------------------------------------------------------------
  Private Sub btnGetList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetList.Click
    OutLog("----- DVID List -----")
    Dim id As UInt32 = get_id()
    ' Re-reads the list into the same arrays, then logs each entry's index and id, padded by
    ' LeftPad to widths 3 and 5, followed by its name.
    Dim cnt As Integer = dv_class.get_id_list(id_list, name_list, MAX_ID)
    For j As Integer = 0 To cnt - 1
      OutLog("    " & DshEngClass.DshLib.LeftPad(j.ToString(), 3) & ". = " & DshEngClass.DshLib.LeftPad(id_list(j).ToString(), 5) & " " & name_list(j) & Chr(13) & Chr(10))
    Next
  End Sub
  '--------------------------------------------------------------
  Private Sub btnGetAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetAll.Click
    Dim id As UInt32 = get_id()
    ' disp_DshDV is called without checking dv_class.valid.
    disp_v_info.disp_DshDV(dv_class)
  End Sub
  '--------------------------------------------------------------
  Private Sub btnGetName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetName.Click
    Dim id As UInt32 = get_id()
    If dv_class.valid = False Then
      Return
    End If
    OutLog("    vname = " & dv_class.name)
  End Sub
  '--------------------------------------------------------------
  Private Sub btnSetVal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetVal.Click
    Dim id As UInt32 = get_id()
    If dv_class.valid = False Then
      Return
    End If
    Dim str As String = txtVal.Text
    ' StringToFormatData turns the text into unmanaged data laid out for the item's format. The
    ' pointer is freed below on both the success and the error path.
    Dim ptr As IntPtr = DshEngClass.DshLib.StringToFormatData(str, dv_class.format)
    ' A negative return from set_value means the write failed.
    If dv_class.set_value(ptr) < 0 Then
      OutLog(" !! set error")
    Else
      OutLog("    set OK")
    End If
    Runtime.InteropServices.Marshal.FreeCoTaskMem(ptr)
  End Sub
  '--------------------------------------------------------------
  Private Sub btnGetVal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetVal.Click
    Dim id As UInt32 = get_id()
    If dv_class.valid = False Then
      Return
    End If
    Dim val As String = DshEngClass.DshLib.ptr_to_string(dv_class.value, dv_class.format)
    OutLog("    value = " & val)
    ' A positive list_vcount means the value links to other items, whose ids are listed in
    ' list_vid_list; they are shown by disp_linked_var.
    If dv_class.list_vcount > 0 Then
      OutLog("      - LIST items - v count = " & dv_class.list_vcount.ToString())
      disp_v_info.disp_linked_var(dv_class.list_vcount, dv_class.list_vid_list, 0)
    End If

    ' Reads the same value again, this time through the typed get_value overloads.
    get_value_by_format()

  End Sub
  ''' <summary>
  ''' dvidの値を取得し、変数のフォーマットに応じた型変数を取得するテスト
  ''' </summary>
  Private Sub get_value_by_format()
    ' The Select picks the get_value overload whose out type matches dv_class.format. A format
    ' with no Case leaves result at 0, so it is reported as "value not set".
    Dim msg As String = ""
    Dim val_name As String = ""
    Dim val_str As String = ""
    Dim result As Integer = 0
    '------------------
    Dim val_l As Boolean = False
    Dim val_i1 As SByte = 0
    Dim val_u1 As Byte = 0
    Dim val_i2 As Int16 = 0
    Dim val_u2 As UInt16 = 0
    Dim val_i4 As Int32 = 0
    Dim val_u4 As UInt32 = 0
    Dim val_i8 As Int64 = 0
    Dim val_u8 As UInt64 = 0
    Dim val_f4 As Single = 0
    Dim val_f8 As Double = 0

    OutLog("==== get_value() method ====")
    Select Case dv_class.format
      Case DshEngClass.HSMS_ITEM_FORMAT.L
        val_name = "L"
        ' A list item is read into an Int32.
        result = dv_class.get_value(val_i4)
        val_str = val_i4.ToString()
      Case DshEngClass.HSMS_ITEM_FORMAT.A
        val_name = "A"
        result = dv_class.get_value(val_str)
      Case DshEngClass.HSMS_ITEM_FORMAT.B
        ' B and U1 both use the Byte overload.
        val_name = "B"
        result = dv_class.get_value(val_u1)
        val_str = val_u1.ToString()
      Case DshEngClass.HSMS_ITEM_FORMAT.U1
        val_name = "U1"
        result = dv_class.get_value(val_u1)
        val_str = val_u1.ToString()
      Case DshEngClass.HSMS_ITEM_FORMAT.I1
        val_name = "I1"
        result = dv_class.get_value(val_i1)
        val_str = val_i1.ToString()
      Case DshEngClass.HSMS_ITEM_FORMAT.U2
        val_name = "U2"
        result = dv_class.get_value(val_u2)
        val_str = val_u2.ToString()
      Case DshEngClass.HSMS_ITEM_FORMAT.I2
        val_name = "I2"
        result = dv_class.get_value(val_i2)
        val_str = val_i2.ToString()
      Case DshEngClass.HSMS_ITEM_FORMAT.U4
        val_name = "U4"
        result = dv_class.get_value(val_u4)
        val_str = val_u4.ToString()
      Case DshEngClass.HSMS_ITEM_FORMAT.I4
        val_name = "I4"
        result = dv_class.get_value(val_i4)
        val_str = val_i4.ToString()
      Case DshEngClass.HSMS_ITEM_FORMAT.U8
        val_name = "U8"
        result = dv_class.get_value(val_u8)
        val_str = val_u8.ToString()
      Case DshEngClass.HSMS_ITEM_FORMAT.I8
        val_name = "I8"
        result = dv_class.get_value(val_i8)
        val_str = val_i8.ToString()
      Case DshEngClass.HSMS_ITEM_FORMAT.F4
        val_name = "F4"
        result = dv_class.get_value(val_f4)
        val_str = val_f4.ToString()
      Case DshEngClass.HSMS_ITEM_FORMAT.F8
        val_name = "F8"
        result = dv_class.get_value(val_f8)
        val_str = val_f8.ToString()
      Case DshEngClass.HSMS_ITEM_FORMAT.BOOLEAN
        val_name = "BOOLEAN"
        result = dv_class.get_value(val_l)
        val_str = val_l.ToString()
    End Select
    ' result < 0 means a bad id or format, 0 means no value is stored, and anything above 0 is
    ' success.
    If result < 0 Then
      OutLog(" !! ID or format error ")
    ElseIf result = 0 Then
      OutLog(" >> value not set")
    Else
      ' PadRight(10) aligns the format names; for example, U2 with value 7 logs "U2" followed by 8
      ' spaces and then "value = 7".
      msg = "    " & val_name.PadRight(10) & "value = " & val_str
      OutLog(msg)
    End If
  End Sub
  '---------------------------------------------------------------
  Private Sub btnGetNominal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetNominal.Click
    Dim id As UInt32 = get_id()
    dv_class.set_id(id)
    If dv_class.valid = False Then
      Return
    End If
    Dim val As String = DshEngClass.DshLib.ptr_to_string(dv_class.nominal, dv_class.format)
    OutLog("    nominal = " & val)
  End Sub
  '--------------------------------------------------------------
  Private Sub btnGetMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetMin.Click
    Dim id As UInt32 = get_id()
    If dv_class.valid = False Then
      Return
    End If
    Dim val As String = DshEngClass.DshLib.ptr_to_string(dv_class.min_value, dv_class.format)
    OutLog("    min = " & val)
  End Sub
  '--------------------------------------------------------------
  Private Sub btnGetMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetMax.Click
    Dim id As UInt32 = get_id()
    If dv_class.valid = False Then
      Return
    End If
    Dim val As String = DshEngClass.DshLib.ptr_to_string(dv_class.max_value, dv_class.format)
    OutLog("    max = " & val)
  End Sub
  '---------------------------------------------------------------
  Private Sub btnGetFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetFormat.Click
    Dim id As UInt32 = get_id()
    dv_class.set_id(id)
    If dv_class.valid = False Then
      Return
    End If
    Dim msg As String
    msg = "   vname = " & dv_class.name
    OutLog(msg)
    ' get_ic_name turns the format code into its text name.
    msg = "   fmt = " & DshEngClass.HSMS.get_ic_name(dv_class.format)
    OutLog(msg)
  End Sub
  '---------------------------------------------------------------
  Private Sub btnGetArraySize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetArraySize.Click
    Dim id As UInt32 = get_id()
    If dv_class.valid = False Then
      Return
    End If
    OutLog("   size = " & dv_class.size.ToString())
  End Sub
  '--------------------------------------------------------------
  Private Sub btnCheckVal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckVal.Click
    Dim id As UInt32 = get_id()
    If dv_class.valid = False Then
      Return
    End If
    Dim str As String = txtVal.Text
    Dim ptr As IntPtr = DshEngClass.DshLib.StringToFormatData(str, dv_class.format)
    ' check_value returns 0 when the value is within min and max, -2 when it is below min, and -3
    ' when it is above max. Any other result is logged as an id error.
    Dim result As Integer = dv_class.check_value(ptr)
    If result = 0 Then
      OutLog("   min >= val <= max")
    ElseIf result = -2 Then
      OutLog("   min < val")
    ElseIf result = -3 Then
      OutLog("   val > max")
    Else
      OutLog("   !! id error")
    End If
    ' Freed only after check_value has finished with the buffer.
    Runtime.InteropServices.Marshal.FreeCoTaskMem(ptr)
  End Sub
  '------------------------------------------------------------
  Private Sub btnGetUnits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetUnits.Click
    Dim id As UInt32 = get_id()
    If dv_class.valid = False Then
      Return
    End If
    OutLog("    units = " & dv_class.units)
  End Sub
  '-----------------------------------------------------------
#Region "------ DVID selection ------"
  Private Sub cbId_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbId.SelectedIndexChanged
    refresh_val()
  End Sub
  '-----------------------------------------------------------
  Private Sub refresh_val()
    ' With no selection or an invalid id, txtVal keeps its previous text. Otherwise it shows the
    ' current value as text, so a set or check starts from that value.
    Dim id As UInt32 = get_id()
    If id = UNDEFID Then
      Return
    End If
    ' ptr_to_string decodes the unmanaged value according to the item's format.
    txtVal.Text = DshEngClass.DshLib.ptr_to_string(dv_class.value, dv_class.format)
  End Sub
#End Region
#Region "**** WndProc メソドRdGataACq　*****"
  '--------------------------------------------------------------
  <Security.Permissions.PermissionSet(Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
  Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
    ' On WM_dgv_tab the form forgets the grid form and re-enables btnShowDgv so a new one can be
    ' opened. All messages, including this one, are still passed on to MyBase.WndProc.
    Select Case m.Msg
      Case wm_msg.WM_dgv_tab
        btnShowDgv.Enabled = True
        f_dgv = Nothing
    End Select
    MyBase.WndProc(m)
  End Sub
#End Region
  '--------------------------------------------------------------
  Private Sub btnShowDgv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDgv.Click
    ' The grid form receives this form as f_caller. btnShowDgv stays disabled until WM_dgv_tab
    ' arrives, so only one grid form is opened at a time from here.
    f_dgv = New formDgv()
    f_dgv.f_caller = Me
    f_dgv.set_XDGV(2)
    btnShowDgv.Enabled = False
    f_dgv.Show()

  End Sub

  Private Sub post_closing()
    If f_dgv IsNot Nothing Then
      ' Sets close_flag on the open grid form instead of closing it directly. Nothing is done when
      ' no grid form is open.
      f_dgv.close_flag = 1
    End If
  End Sub
End Class
