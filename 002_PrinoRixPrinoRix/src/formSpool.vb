''' <summary>
''' Mirrors, for each stream number from 1 to 127, a list of function numbers and keeps it in step
''' with a DshSpool engine object. Load fills the local copy by reading each stream from the engine.
''' Add, Erase and Reset change the local copy and the engine together. Set rebuilds the engine's
''' stream from the local list and then calls set. Get copies the engine's list back into the local
''' copy. The stream acted on is the decimal number in the stream combo box's text. Closing disposes
''' the engine object and re-enables the main form's button.
''' </summary>
Public Class formSPOOL
    '-------------------------------------------------------------------------
    Private fm As formMain
    ''' <summary>
    ''' Created in Load and disposed in FormClosing; every engine call on this form goes through
    ''' this one instance.
    ''' </summary>
    Private req_class As DshEngClass.DshSpool

    ''' <summary>
    ''' Indexed directly by stream number; Load allocates f_list only for 1 to 127, so slot 0 has no
    ''' list.
    ''' </summary>
    Public s_f_list(127) As TSP_LIST
    '-------------------------------------------------------------------------
    Public Structure TSP_LIST
        Dim f_count As Integer
        Dim f_list() As Integer
    End Structure
    '-------------------------------------------------------------------------
    Private Sub formSPOOL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim s, f As Integer
        '----
        fm = formid.fm
        Me.Top = 0
        ' Places this form at the top of the screen, just right of the main form.
        Me.Left = fm.Left + fm.Width
        '----
        cbStream.SelectedIndex = 0
        cbFunction.SelectedIndex = 0
        req_class = New DshEngClass.DshSpool
        '----
        For s = 1 To 127
            s_f_list(s).f_count = 0
            ' Each stream keeps at most 128 functions locally (slots 0 to 127), as the engine does.
            ReDim s_f_list(s).f_list(127)
            ' get fills the array and returns a count; a negative return leaves f_count at 0,
            ' because only positive counts are stored.
            f = req_class.get(s, s_f_list(s).f_list)
            If f > 0 Then
                s_f_list(s).f_count = f
            End If
        Next s
    End Sub

    Private Sub formSPOOL_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        req_class.Dispose()
        formid.fSPOOL = Nothing
        fm.btnSpool.Enabled = True
        class_form_info.reset_form_info(17)
    End Sub
    '-------------------------------------------------------------------------
    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    Private Sub OutLog(ByVal str As String)
        DshLog.log(str + vbCrLf)
    End Sub
    '-------------------------------------------------------------------------
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim s, f, c As Integer
        lstFunction.Items.Add(cbFunction.Text)
        ' Both numbers are parsed as base 10 from the combo box text, so text that is not numeric
        ' throws FormatException.
        s = Convert.ToInt32(cbStream.Text, 10)
        f = Convert.ToInt32(cbFunction.Text, 10)
        ' The count doubles as the next free slot: with a count of 2, f goes into f_list(2) and
        ' the count becomes 3, and the engine gets the same function.
        c = s_f_list(s).f_count
        s_f_list(s).f_list(c) = f
        s_f_list(s).f_count += 1
        req_class.add_func(s, f)
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Dim i, s As Integer

        lstFunction.Items.Clear()
        s = Convert.ToInt32(cbStream.Text, 10)
        ' Lists the local copy, not the engine's, so Get must run first to show engine-side
        ' changes.
        For i = 0 To s_f_list(s).f_count - 1
            lstFunction.Items.Add(s_f_list(s).f_list(i).ToString())
        Next i
    End Sub

    Private Sub btnErase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnErase.Click
        Dim s As Integer

        lstFunction.Items.Clear()
        s = Convert.ToInt32(cbStream.Text, 10)
        ' Zeroing the count is enough locally, since later Adds overwrite the old slots.
        s_f_list(s).f_count = 0
        req_class.clear_stream(s)
    End Sub

    '-------------------------------------------------------------------------
    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        Dim ret_val, s As Integer
        s = Convert.ToInt32(cbStream.Text, 10)
        ' set is sent to the engine only when rebuilding the stream returns a non-negative value.
        ret_val = set_a_stream(s)
        If ret_val < 0 Then
            OutLog(" !! req_class.set() error")
        Else
            req_class.set(s)
            OutLog(" req_class.set() OK")
        End If
        ' Logs what the engine holds after the attempt, read back fresh by get.
        disp_spool_info(s)
    End Sub

    Private Function set_a_stream(ByVal s As Integer) As Integer
        Dim i, fc As Integer

        ' Clearing first makes the engine's stream match the local list exactly, instead of
        ' appending to what it already had.
        req_class.clear_stream(s)
        fc = s_f_list(s).f_count
        If (fc > 0) Then
            For i = 0 To (fc - 1)
                req_class.add_func(s, s_f_list(s).f_list(i))
                OutLog("** f = " + s_f_list(s).f_list(i).ToString())
            Next i
        End If
        Return 0
    End Function
    '-------------------------------------------------------------------------
    Private Sub btnGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGet.Click
        Dim ret_val, s As Integer
        Dim f_list(127) As Integer

        s = Convert.ToInt32(cbStream.Text, 10)
        ret_val = get_a_stream(s)
        If ret_val < 0 Then
            OutLog(" !! req_class.get() error ")
        Else
            OutLog(" req_class.get() OK")
            btnRefresh_Click(sender, e)
            disp_spool_info(s)
        End If
    End Sub

    Private Function get_a_stream(ByVal s As Integer) As Integer
        Dim f, i As Integer
        ' A temporary array is used so that a failed get (negative count) leaves the local list
        ' and count untouched; a count of 3 copies slots 0 to 2.
        Dim f_list(127) As Integer

        f = req_class.get(s, f_list)
        If f < 0 Then
            Return -1
        End If
        s_f_list(s).f_count = f
        If f > 0 Then
            For i = 0 To f - 1
                s_f_list(s).f_list(i) = f_list(i)
            Next i
        End If
        Return 0
    End Function
    '-------------------------------------------------------------------------
    Private Sub disp_spool_info(ByVal s As Integer)
        Dim fcount, i As Integer
        Dim f_list(127) As Integer

        ' Reads from the engine, not from s_f_list, so the log shows the engine's actual state.
        fcount = req_class.get(s, f_list)
        If (fcount < 0) Then
            OutLog("----- S" + s.ToString() + " - none")
        Else
            OutLog("----- S" + s.ToString() + " - Spool info -----")
            OutLog(" f count = " + fcount.ToString())
            If (fcount > 0) Then
                For i = 0 To fcount - 1
                    OutLog(" " + i.ToString + ". " + f_list(i).ToString())
                Next i
            End If
        End If
        OutLog("")
    End Sub
    '-------------------------------------------------------------------------
    Private Sub btnSetAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetAll.Click
        Dim i, n As Integer

        n = cbStream.SelectedIndex
        ' Walks the combo selection because the stream number comes from each item's text; the
        ' original selection is restored afterward.
        For i = 0 To cbStream.Items.Count - 1
            cbStream.SelectedIndex = i
            set_a_stream(Convert.ToInt32(cbStream.Text, 10))
            req_class.set(Convert.ToInt32(cbStream.Text, 10))
        Next i
        cbStream.SelectedIndex = n
    End Sub

    '-------------------------------------------------------------------------
    Private Sub btnGetAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetAll.Click
        Dim i, n As Integer

        n = cbStream.SelectedIndex
        For i = 0 To cbStream.Items.Count - 1
            cbStream.SelectedIndex = i
            ' Return values are ignored, so a stream whose get fails keeps its previous local
            ' list.
            get_a_stream(Convert.ToInt32(cbStream.Text, 10))
        Next i
        cbStream.SelectedIndex = n
    End Sub
    '-------------------------------------------------------------------------
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Dim s As Integer

        s = Convert.ToInt32(cbStream.Text, 10)
        ' Engine and local count are both cleared, and Refresh then shows an empty list.
        req_class.reset(s)
        s_f_list(s).f_count = 0
        OutLog(" req_class.reset() S=" + s.ToString())
        btnRefresh_Click(sender, e)
    End Sub

    Private Sub btnResetAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetAll.Click
        Dim i, n As Integer
        ' The parameterless reset applies to the engine as a whole, but local counts are zeroed
        ' only for streams listed in the combo box.
        req_class.reset()
        n = cbStream.SelectedIndex
        For i = 0 To cbStream.Items.Count - 1
            cbStream.SelectedIndex = i
            s_f_list(Convert.ToInt32(cbStream.Text, 10)).f_count = 0
        Next i
        cbStream.SelectedIndex = n
        btnRefresh_Click(sender, e)
    End Sub
    '-------------------------------------------------------------------------
End Class
