Imports System.IO

''' <summary>The program opens, refuses a second start, keeps the 情報復旧 choice.</summary>
<Collection("program")>
Public Class StartupTests

    <Fact>
    Public Sub Opening_logs_the_serial_and_the_file_time_stamps()
        ' Start first stops and closes the shared engine if it is running.
        Dim p As Prog = Prog.Start()
        Try
            Assert.True(Prog.WaitLog("----- File Time Stamp -----"))
            Dim log As String = Prog.Log()
            Assert.Contains("SN : dsheng4 stand-in", log)
            ' The engine library shows a time, starting with a digit; dshdr2-64.dll shows N/A.
            Assert.Matches("eng4class64\.dll\s+: \d", log)
            Assert.Matches("dshdr2-64\.dll\s+: N/A", log)
            Assert.True(Prog.UI(Function() p.fm.Visible))
        Finally
            p.Close()
        End Try
    End Sub

    <Fact>
    Public Sub A_second_start_says_so_and_cannot_start_the_engine()
        Dim first As Prog = Prog.Start()
        Try
            ' The closer thread adds to Boxes, so clearing takes the same lock.
            SyncLock Prog.Boxes
                Prog.Boxes.Clear()
            End SyncLock
            ' The first instance still holds the mutex, so this start shows a message box that the
            ' closer thread records.
            Dim second As Prog = Prog.Start()
            Assert.True(Prog.Wait(Function() Prog.Boxes.Count > 0))
            Assert.Contains("二重起動", Prog.Boxes(0))
            Assert.False(Prog.Enabled(second.fm, "btnStart"))
            Assert.True(Prog.Enabled(first.fm, "btnStart"))
            ' The second instance is closed before the first, while the mutex still belongs to the
            ' first.
            second.Close()
        Finally
            first.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Closing_keeps_the_restore_choice_for_the_next_start()
        Dim p As Prog = Prog.Start()
        Prog.SetIndex(p.fm, "cbBkUp", 1)
        p.Close()
        ' The combo index is written to backup.txt when the window closes.
        Assert.Equal("1", File.ReadAllText(Path.Combine(Prog.BinDir, "backup.txt")))
        p = Prog.Start()
        Try
            Assert.Equal(1, Prog.UI(Function() CType(Prog.Member(p.fm, "cbBkUp"), ComboBox).SelectedIndex))
            ' Setting it back to 0 lets later starts begin with the first choice.
            Prog.SetIndex(p.fm, "cbBkUp", 0)
        Finally
            p.Close()
        End Try
    End Sub
End Class
