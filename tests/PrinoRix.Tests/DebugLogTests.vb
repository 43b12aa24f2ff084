Imports System.IO
Imports System.Runtime.InteropServices
Imports PrinoRix.PrinoRix

''' <summary>The debug window (class counts, trace flags, options) and the log window.</summary>
<Collection("program")>
Public Class DebugLogTests

    ''' <summary>
    ''' Clicking btnDebug is what sets the main window's f_debug field, so the field is read only
    ''' after the click.
    ''' </summary>
    Private Shared Function debug_window(ByVal p As Prog) As formDebug
        Prog.Click(p.fm, "btnDebug")
        Return CType(Prog.Member(p.fm, "f_debug"), formDebug)
    End Function

    ''' <summary>
    ''' Read through Prog.UI because a WinForms control may only be touched on the thread that
    ''' created it.
    ''' </summary>
    Private Shared Function text(ByVal f As Form, ByVal box As String) As String
        Return Prog.UI(Function() CType(Prog.Member(f, box), Control).Text)
    End Function

    ''' <summary>Opens and closes the terminal message window: one DshTermMsg made and disposed.</summary>
    Private Shared Sub open_close_window(ByVal p As Prog)
        Prog.Click(p.fm, "btnTermMsg")
        Dim w As Form = Prog.UI(Function() Application.OpenForms.OfType(Of formS10F1)().First())
        Prog.Click(w, "btnCancel")
    End Sub

    ''' <summary>
    ''' Xlib is called directly because window stacking is kept by the X server, not by WinForms; a
    ''' null name takes the display from the DISPLAY variable.
    ''' </summary>
    <DllImport("libX11.so.6")> Private Shared Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' XQueryTree lists a window's children from bottom-most to top-most, which is what stacking
    ''' relies on.
    ''' </summary>
    <DllImport("libX11.so.6")> Private Shared Function XQueryTree(ByVal display As IntPtr, ByVal w As IntPtr, ByRef root As IntPtr,
                                                                ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
    End Function

    Private Shared ReadOnly display As IntPtr = XOpenDisplay(IntPtr.Zero)

    ''' <summary>The place of a form's window among the screen's top windows, higher in front.</summary>
    Private Shared Function stacking(ByVal f As Form) As Integer
        Dim w As IntPtr = Prog.UI(Function() f.Handle)
        Dim root, parent, children As IntPtr
        Dim count As Integer
        ' The window manager wraps each form in a frame, so the loop climbs to the ancestor whose
        ' parent is the root; that frame is what the root lists among its children.
        Do
            XQueryTree(display, w, root, parent, children, count)
            If parent = root Then Exit Do
            w = parent
        Loop
        ' A frame's index among the root's children is its place from the bottom: for [a,
        ' logFrame, ackFrame] the ack window gets 2 and the log window 1, so ack is in front; a
        ' frame not listed gives -1.
        XQueryTree(display, root, root, parent, children, count)
        Dim list(count - 1) As IntPtr
        Marshal.Copy(children, list, 0, count)
        Return Array.IndexOf(list, w)
    End Function

    <Fact>
    Public Sub Log_front_brings_the_log_window_in_front_of_a_window_over_it()
        Dim p As Prog = Prog.Engine()
        Dim lg As Form = CType(Prog.Member(p.fm, "fLog"), Form)
        Prog.Click(p.fm, "btnAck")
        Dim ack As Form = Prog.UI(Function() Application.OpenForms.OfType(Of formAckSet)().First())
        Try
            ' Checking first that the ack window starts over the log window makes the second check
            ' prove that btnFocusLog changed the order.
            Assert.True(Prog.Wait(Function() stacking(ack) > stacking(lg)))
            Prog.Click(p.fm, "btnFocusLog")
            Assert.True(Prog.Wait(Function() stacking(lg) > stacking(ack)))
        Finally
            ' Closed even on failure, since later tests find windows with OfType().First() and
            ' would pick up a leftover one.
            Prog.UI(Sub() ack.Close())
        End Try
    End Sub

    <Fact>
    Public Sub Class_counts_show_the_objects_made_and_disposed()
        Dim p As Prog = Prog.Engine()
        Try
            Dim d As formDebug = debug_window(p)
            ' Cleared first so that one open and close gives exactly new=1 and dis=1.
            Prog.Click(d, "btnClearAllCount")
            open_close_window(p)
            Prog.UI(Sub() CType(Prog.Member(d, "cbDbgX"), ComboBox).SelectedItem = "DshTermMsg")
            Prog.Click(d, "btnCount")
            Assert.Matches("DshTermMsg\s+new=\s+1\s+dis=\s+1", text(d, "txtLog"))
            Prog.Click(d, "btnErase")
            Prog.Click(d, "btnUse")
            Prog.Click(d, "btnNEQ")
            Dim shown As String = text(d, "txtLog")
            Assert.Matches("実績ｸﾗｽ表示>\s+DshTermMsg\s+new=\s+1", shown)
            ' [^<]* confines the match to the text after that marker, up to the next '<', so
            ' DshTermMsg in the earlier listing cannot satisfy it.
            Assert.DoesNotMatch("不一致表示>[^<]*DshTermMsg", shown)
        Finally
            Prog.Click(p.fm, "btnDebug")
            Prog.Click(CType(Prog.Member(p.fm, "f_debug"), Form), "btnClose")
        End Try
    End Sub

    <Fact>
    Public Sub Options_and_trace_flags_take_effect_and_are_restored_at_the_next_start()
        Dim p As Prog = Prog.Engine()
        Dim d As formDebug = debug_window(p)
        Try
            Prog.Click(d, "btnDisableAll")
            ' A click toggles the box, so clearing it first makes the next click always leave it
            ' checked, whatever state it started in.
            If Prog.UI(Function() CType(Prog.Member(d, "ckGemLibSendQ"), CheckBox).Checked) Then Prog.Click(d, "ckGemLibSendQ")
            Prog.Click(d, "ckGemLibSendQ")
            Assert.Equal(2, DshEngClass.DshEngine.engine_debug_mode)
            Prog.Click(d, "ckClassLogN")                ' new / dispose trace text to debug.log
            open_close_window(p)
            Prog.Click(d, "btnEnableAll")
            If Not Prog.UI(Function() CType(Prog.Member(d, "ckClassLogD"), CheckBox).Checked) Then Prog.Click(d, "ckClassLogD")
            open_close_window(p)
            Assert.Contains("DshTermMsg : new", text(d, "txtLog"))      ' and to the memo, with no line of a bare stamp
            Assert.DoesNotMatch("\.\d{3} \r", text(d, "txtLog"))
            Prog.Click(d, "ckClassLogD")
            Prog.Click(d, "btnDisableAll")
            p.Close()

            Dim log As String = File.ReadAllText(Path.Combine(Prog.BinDir, "debug.log"))
            ' The entry must end its line, with the next line starting with a time, and only one
            ' such entry is expected from the two open and close passes.
            Assert.Equal(1, System.Text.RegularExpressions.Regex.Matches(log, "\d\d\.\d{3} DshTermMsg : new\r\n\d\d:").Count)
            Assert.Contains("opt_eng_send_recv_log" & vbCrLf & "2", File.ReadAllText(Path.Combine(Prog.BinDir, "opt.txt")))

            ' Zeroed before restarting so the check below passes only if the start read the mode
            ' back from opt.txt.
            DshEngClass.DshEngine.engine_debug_mode = 0
            p = Prog.Start()
            d = CType(Prog.Member(p.fm, "f_debug"), formDebug)
            Assert.True(Prog.UI(Function() CType(Prog.Member(d, "ckGemLibSendQ"), CheckBox).Checked))
            Assert.Equal(2, DshEngClass.DshEngine.engine_debug_mode)
            Assert.False(DshEngClass.DshDebug.get_trace_flag(0))
        Finally
            p.Close()
            ' The option files and the static debug state are reset so later tests in the shared
            ' collection start with no saved options or trace flags.
            File.Delete(Path.Combine(Prog.BinDir, "opt.txt"))
            File.Delete(Path.Combine(Prog.BinDir, "class_enable.txt"))
            DshEngClass.DshEngine.engine_debug_mode = 0
            DshEngClass.DshDebug.init_DshDebug()
            DshEngClass.DshDebug.enable_trace_log(False)
        End Try
    End Sub

    <Fact>
    Public Sub File_resets_ask_first_and_start_the_files_anew()
        Dim p As Prog = Prog.Start()
        Try
            Dim d As formDebug = debug_window(p)
            Dim lg As Form = CType(Prog.Member(p.fm, "fLog"), Form)
            Assert.Matches("^\d{4}/\d\d/\d\d \d\d:\d\d:\d\d\.\d{3}   SN : ", Prog.Log())
            ' DlgAnswer picks the button the confirmation dialog gets: cancel leaves "File Time
            ' Stamp" in the log, while OK empties it.
            Prog.DlgAnswer = "btnCancel"
            Prog.Click(lg, "btnResetFile")
            Assert.Contains("File Time Stamp", Prog.Log())
            Prog.DlgAnswer = "btnOK"
            Prog.Click(lg, "btnResetFile")
            Assert.Equal("", Prog.Log())
            p.fm.OutLog("after reset")
            Assert.Matches("^\d{4}/\d\d/\d\d \d\d:\d\d:\d\d\.\d{3} after reset", Prog.Log())

            Prog.Click(lg, "btnErase")
            Assert.Equal("", text(lg, "txtLog"))

            Prog.Click(d, "btnResetFile")
            Assert.Equal(0, New FileInfo(Path.Combine(Prog.BinDir, "debug.log")).Length)
        Finally
            ' DlgAnswer is shared static state, so it is put back to btnOK whatever happened
            ' above.
            Prog.DlgAnswer = "btnOK"
            p.Close()
        End Try
    End Sub
End Class
