Imports System.IO
Imports PrinoRix.PrinoRix

''' <summary>Issue 10: the debug window (class counts, trace flags, options) and the log window.</summary>
<Collection("program")>
Public Class DebugLogTests

    Private Shared Function debug_window(ByVal p As Prog) As formDebug
        Prog.Click(p.fm, "btnDebug")
        Return CType(Prog.Member(p.fm, "f_debug"), formDebug)
    End Function

    Private Shared Function text(ByVal f As Form, ByVal box As String) As String
        Return Prog.UI(Function() CType(Prog.Member(f, box), Control).Text)
    End Function

    ''' <summary>Opens and closes the terminal message window: one DshTermMsg made and disposed.</summary>
    Private Shared Sub open_close_window(ByVal p As Prog)
        Prog.Click(p.fm, "btnTermMsg")
        Dim w As Form = Prog.UI(Function() Application.OpenForms.OfType(Of formS10F1)().First())
        Prog.Click(w, "btnCancel")
    End Sub

    <Fact>
    Public Sub Class_counts_show_the_objects_made_and_disposed()
        Dim p As Prog = Prog.Engine()
        Try
            Dim d As formDebug = debug_window(p)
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
            If Prog.UI(Function() CType(Prog.Member(d, "ckGemLibSendQ"), CheckBox).Checked) Then Prog.Click(d, "ckGemLibSendQ")
            Prog.Click(d, "ckGemLibSendQ")
            Assert.Equal(2, DshEngClass.DshEngine.engine_debug_mode)
            Prog.Click(d, "ckClassLogN")                ' new / dispose trace text to debug.log
            open_close_window(p)
            Prog.Click(d, "btnEnableAll")
            open_close_window(p)
            Prog.Click(d, "btnDisableAll")
            p.Close()

            Dim log As String = File.ReadAllText(Path.Combine(Prog.BinDir, "debug.log"))
            Assert.Equal(1, System.Text.RegularExpressions.Regex.Matches(log, "DshTermMsg : new").Count)
            Assert.Contains("opt_eng_send_recv_log" & vbCrLf & "2", File.ReadAllText(Path.Combine(Prog.BinDir, "opt.txt")))

            DshEngClass.DshEngine.engine_debug_mode = 0
            p = Prog.Start()
            d = CType(Prog.Member(p.fm, "f_debug"), formDebug)
            Assert.True(Prog.UI(Function() CType(Prog.Member(d, "ckGemLibSendQ"), CheckBox).Checked))
            Assert.Equal(2, DshEngClass.DshEngine.engine_debug_mode)
            Assert.False(DshEngClass.DshDebug.get_trace_flag(0))
        Finally
            p.Close()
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
            Prog.DlgAnswer = "btnOK"
            p.Close()
        End Try
    End Sub
End Class
