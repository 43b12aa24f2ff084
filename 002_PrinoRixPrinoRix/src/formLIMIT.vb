' Lets the user pick a V id and then read, write or delete up to three limit entries for it
' through a DshLimit object, with results written to the log. On load, the id and name lists are
' filled from DshV and three rows of text boxes are built in code. Selecting an id reads its
' stored limits into those rows. The set, get and delete buttons all call get_id first, which also
' stores the chosen id in obj_info. Closing disposes both engine objects and clears the shared
' formid slot.
#Region "Imports statements"

Imports DshEngClass
Imports System.Runtime.InteropServices
Imports PrinoRix.PrinoRix.DshLog
Imports PrinoRix.PrinoRix.class_form_info
Imports PrinoRix.PrinoRix.disp_limit_info


#End Region
Partial Public Class formLIMIT
    Private fm As formMain
    Private id As UInt32 = 0
    Private id_count As Integer
    Private Const MAX_ID = 256
    ''' <summary>
    ''' Parallel to name_list and indexed by position in cbId; only the first id_count entries are
    ''' filled.
    ''' </summary>
    Private id_list(MAX_ID - 1) As UInt32
    Private name_list(MAX_ID - 1) As String
    Private obj_info As DshLimit
    Public Const UNDEFID As Int32 = -1
    Private vid_info As DshV
    Private Enum FORM_INDEX
        LIMIT = FX_LIMIT
    End Enum
    ''' <summary>
    ''' Number of limit rows built in code, which also caps how many stored limits are shown or
    ''' sent.
    ''' </summary>
    Private Const MAX_LMTID = 3
    Private Const W_TEXT_LMT = 40
    Private Const H_TEXT_LMT = 19
    Private Const W_TEXT2_LMT = 64
    ''' <summary>
    ''' Pixel layout for the generated rows: row i sits at y = LY_ID + i * DY_TEXT_LMT, so the third
    ''' row (i = 2) is at 54 + 48 = 102.
    ''' </summary>
    Private Const LX_ID = 25
    Private Const LX_LOW = 89
    Private Const LX_UPP = 177
    Private Const LY_ID = 54
    Private Const DY_TEXT_LMT = 24
    Private txtIdList(MAX_LMTID - 1) As TextBox
    Private txtLowList(MAX_LMTID - 1) As TextBox
    Private txtUppList(MAX_LMTID - 1) As TextBox

    Private Sub formLIMIT_Load(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles Me.Load
        fm = formid.fm
        Me.Top = 0
        ' Docks this form against the right edge of the main form.
        Me.Left = fm.Left + fm.Width
        obj_info = New DshLimit()
        vid_info = New DshV()
        ' The returned count bounds the valid part of id_list and name_list and fills cbId below.
        id_count = vid_info.get_id_list(id_list, name_list, MAX_ID)
        ' Must run before cbId gets a selection: setting SelectedIndex raises
        ' SelectedIndexChanged, and refresh_val then writes into these text boxes, which would
        ' still be Nothing.
        init_limit_control()

        Me.cbId.Items.Clear()
        ' refresh_val overrides this as soon as an id is selected below.
        Me.cbCount.SelectedIndex = 1
        If (id_count > 0) Then
            For i = 0 To id_count - 1
                Me.cbId.Items.Add(name_list(i))
            Next
            Me.cbId.SelectedIndex = 0
        End If
        OutLog("")
    End Sub

    Private Sub formLIMIT_FormClosing(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.FormClosingEventArgs) _
    Handles Me.FormClosing
        obj_info.Dispose()
        vid_info.Dispose()
        ' Clearing the shared reference and re-enabling btnLimit lets the main form open a fresh
        ' instance later.
        formid.fLIMIT = Nothing
        fm.btnLimit.Enabled = True
        reset_form_info(FORM_INDEX.LIMIT)
    End Sub

    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    Private Sub OutLog(ByVal str As String)
        log(str & vbCrLf)
    End Sub

    ''' <summary>
    ''' get id value 
    ''' </summary>
    Private Function get_id() As UInt32

        ' Needs an item selected in cbId; with SelectedIndex at -1 it returns UInt32.MaxValue. Also
        ' stores the id in obj_info.
        If cbId.SelectedIndex < 0 Then
            Return UInt32.MaxValue
        End If
        ' Items were added to cbId in id_list order, so the combo index maps straight to the id.
        id = id_list(cbId.SelectedIndex)
        obj_info.set_id(id)
        OutLog("** vid = " & id.ToString & " " & _
                 name_list(cbId.SelectedIndex))
        Return id
    End Function

    Private Sub disp_info()
        disp_DshLimit(obj_info)
        OutLog("")
    End Sub

    Private Function set_limit_info() As Int32
        Dim ret As Int32 = 0

        ' Empty or non-numeric text is reported as an error. The same applies to each LimitID
        ' box below.
        Dim limit_count As Integer
        ' The count must be 1 to MAX_LMTID; for example, "4" or "0" returns -1 before anything is
        ' changed.
        If Not Integer.TryParse(cbCount.Text, limit_count) OrElse limit_count <= 0 OrElse limit_count > MAX_LMTID Then
            Return -1
        End If
        ' Clearing first keeps entries from an earlier get or set out of what is sent.
        obj_info.clear()
        Dim fmt As Int32 = obj_info.format
        For i As Integer = 0 To limit_count - 1
            Dim lmt_id As Int32
            If Not Int32.TryParse(txtIdList(i).Text, lmt_id) Then
                Return -1
            End If
            ' Upper and lower text are converted according to the object's current format into
            ' unmanaged buffers. These are freed right after add_limitid, so the code relies on
            ' obj_info not keeping these pointers.
            Dim upper_data As IntPtr = DshLib.StringToFormatData(txtUppList(i).Text, fmt)
            Dim lower_data As IntPtr = DshLib.StringToFormatData(txtLowList(i).Text, fmt)
            obj_info.add_limitid(lmt_id, upper_data, lower_data)
            Marshal.FreeCoTaskMem(upper_data)
            Marshal.FreeCoTaskMem(lower_data)
        Next
        Return ret
    End Function

    Private Sub btnSetVLimit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetVLimit.Click
        If (get_id() = UInt32.MaxValue) Then
            Return
        End If
        If set_limit_info() < 0 Then
            OutLog(" !! set error")
            Return
        End If
        ' set() works on the id that get_id stored in obj_info and the entries added by
        ' set_limit_info.
        Dim ei As Int32 = obj_info.set()
        OutLog(" obj_info.set() ei = " & ei.ToString)
        disp_info()
    End Sub

    Private Sub btnGetVLimt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetVLimt.Click
        If (get_id() = UInt32.MaxValue) Then
            Return
        End If
        ' Uses the id field that get_id has just updated.
        Dim ei As Int32 = obj_info.get(id)
        OutLog(" ojb_info.get() ei = " & ei.ToString)
        If (ei = DSH_ENG_ERR.DSH_ENG_ERR_OK) Then
            disp_info()
        End If
    End Sub

    Private Sub btnDeVLimit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeVLimit.Click
        If (get_id() = UInt32.MaxValue) Then
            Return
        End If

        Dim ei As Int32 = obj_info.delete(id)
        OutLog(" obj_info.delete() ei = " & ei.ToString)
        OutLog(" vid = " & Me.cbId.Text & " limit data deleted")
        OutLog("")
    End Sub

    Private Sub init_limit_control()

        Dim loc As Point

        loc = New Point()
        ' Each row holds an id box, a lower box and an upper box, named with a 1-based suffix
        ' (txtId1 to txtId3, and so on).
        For i As Int32 = 0 To MAX_LMTID - 1
            txtIdList(i) = New TextBox()
            txtIdList(i).Name = "txtId" & (i + 1).ToString
            txtIdList(i).Width = W_TEXT_LMT
            txtIdList(i).Height = H_TEXT_LMT
            txtIdList(i).TextAlign = HorizontalAlignment.Center
            loc.X = LX_ID
            loc.Y = LY_ID + i * DY_TEXT_LMT
            txtIdList(i).Location = loc
            grpSet.Controls.Add(txtIdList(i))

            txtLowList(i) = New TextBox()
            txtLowList(i).Name = "txtLow" & (i + 1).ToString
            txtLowList(i).Width = W_TEXT2_LMT
            txtLowList(i).Height = H_TEXT_LMT
            txtLowList(i).TextAlign = HorizontalAlignment.Center
            loc.X = LX_LOW
            loc.Y = LY_ID + i * DY_TEXT_LMT
            txtLowList(i).Location = loc
            grpSet.Controls.Add(txtLowList(i))

            txtUppList(i) = New TextBox()
            txtUppList(i).Name = "txtUpp" & (i + 1).ToString
            txtUppList(i).Width = W_TEXT_LMT
            txtUppList(i).Height = H_TEXT_LMT
            txtUppList(i).TextAlign = HorizontalAlignment.Center
            loc.X = LX_UPP
            loc.Y = LY_ID + i * DY_TEXT_LMT
            txtUppList(i).Location = loc
            grpSet.Controls.Add(txtUppList(i))
        Next
    End Sub

    Private Sub cbId_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbId.SelectedIndexChanged
        refresh_val()
    End Sub

    Private Sub refresh_val()
        ' Resetting first leaves the count at index 0 when no id is selected and the method
        ' returns early.
        Me.cbCount.SelectedIndex = 0
        Dim fmt As Int32
        Dim id As UInt32 = get_id()
        If (id = UInt32.MaxValue) Then
            Return
        End If

        Dim ei As Int32 = obj_info.get(id)
        ' Caps the rows shown: if five limits are stored, only the first three are shown and
        ' cbCount is set to index 3.
        Dim lmt_cnt As Integer = Math.Min(obj_info.count, MAX_LMTID)
        Me.cbCount.SelectedIndex = lmt_cnt
        ' Empties every row so rows past lmt_cnt don't keep values from the previously selected
        ' id.
        clear_limit_text()
        fmt = obj_info.format
        For i As Integer = 0 To lmt_cnt - 1

            txtIdList(i).Text = obj_info.id_list(i).ToString
            txtUppList(i).Text = DshLib.DshPtrToFmtDataString(obj_info.upper_db(i), fmt, 1)
            txtLowList(i).Text = DshLib.DshPtrToFmtDataString(obj_info.lower_db(i), fmt, 1)
        Next

    End Sub

    Private Sub clear_limit_text()
        For i As Int32 = 0 To MAX_LMTID - 1
            txtIdList(i).Text = ""
            txtLowList(i).Text = ""
            txtUppList(i).Text = ""
        Next
    End Sub


End Class
