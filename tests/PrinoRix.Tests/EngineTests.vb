Imports System.Drawing
Imports System.IO
Imports PrinoRix.PrinoRix

''' <summary>The engine's start and stop, HSMS to the host, enable / cancel / disable, S1F15 / S1F17.</summary>
<Collection("program")>
Public Class EngineTests

    <Theory>
    <InlineData(0, 0)>
    <InlineData(1, 1)>
    Public Sub Start_connects_to_the_host_and_enables_GEM_communication(ByVal restore As Integer, ByVal fmt As Integer)
        ' restore and fmt are indexes into the main window's cbBkUp and cbFormat; fmt 0 is
        ' expected to put U4 items in the log and fmt 1 U2 items.
        Dim p As Prog = Prog.Start()
        Try
            Prog.SetIndex(p.fm, "cbBkUp", restore)
            Prog.SetIndex(p.fm, "cbFormat", fmt)
            Prog.Click(p.fm, "btnStart")
            Assert.True(Prog.WaitLog("Engine Started successfully"))
            ' Before any host runs the HSMS lamp is black; it turns lime once the host process
            ' connects.
            Assert.Equal(Color.Black, Prog.Lamp(p.fm, "lampHSMS"))
            Dim host As Process = Prog.HostStart(3)
            Assert.True(Prog.Wait(Function() Prog.Lamp(p.fm, "lampGEMconnection") = Color.Lime))
            Assert.True(Prog.Wait(Function() Prog.Lamp(p.fm, "lampHSMS") = Color.Lime))
            ' Once communication is enabled, only btnDisable of the three buttons stays usable.
            Assert.False(Prog.Enabled(p.fm, "btnEnable"))
            Assert.False(Prog.Enabled(p.fm, "btnCancel"))
            Assert.True(Prog.Enabled(p.fm, "btnDisable"))
            Assert.Contains("recv S1F13 W <L <A ""SIM-01""> <A ""1.0.0"">>", Prog.HostOut(host))
            ' The HSMS lamp is waited back to black so the engine is not stopped while the lamp
            ' still shows a session.
            Assert.True(Prog.Wait(Function() Prog.Lamp(p.fm, "lampHSMS") = Color.Black))
            Assert.Contains(If(fmt = 0, "U4", "U2"), Prog.Log())
            Prog.Click(p.fm, "btnStop")
        Finally
            p.Close()
        End Try
    End Sub

    <Theory>
    <InlineData("MODE = PASSIVE", "no valid PORT")>
    <InlineData(Nothing, "cannot open")>
    Public Sub A_start_without_a_port_says_why_and_can_be_tried_again(ByVal comm As String, ByVal reason As String)
        ' The program starts from a temporary bin whose sibling cnf holds a copied equip.cnf and a
        ' comm.def written per case: no file gives "cannot open", and a PASSIVE mode with no PORT
        ' line gives "no valid PORT".
        Dim dir As String = Path.Combine(Path.GetTempPath(), "prinorix-test", "bin")
        Dim cnf As String = Path.Combine(dir, "..", "cnf")
        Directory.CreateDirectory(dir)
        Directory.CreateDirectory(cnf)
        File.Copy(Path.Combine(Prog.Root, "cnf", "equip.cnf"), Path.Combine(cnf, "equip.cnf"), True)
        File.Delete(Path.Combine(cnf, "comm.def"))
        If comm IsNot Nothing Then File.WriteAllText(Path.Combine(cnf, "comm.def"), comm & vbLf)
        ' Cleared under the same lock its other users take, so the start error becomes entry 0.
        SyncLock Prog.Boxes
            Prog.Boxes.Clear()
        End SyncLock
        Dim p As Prog = Prog.Start(dir)
        Try
            Prog.Click(p.fm, "btnStart")
            Assert.True(Prog.Wait(Function() Prog.Boxes.Count > 0))
            Assert.StartsWith("start error : ", Prog.Boxes(0))
            Assert.Contains(reason, Prog.Boxes(0))
            ' After the failed start btnStart is usable again, so the start can be retried.
            Assert.True(Prog.Enabled(p.fm, "btnStart"))
        Finally
            p.Close()
            ' The working directory is set back to BinDir so later tests resolve their files from
            ' there again.
            Environment.CurrentDirectory = Prog.BinDir
        End Try
    End Sub

    <Fact>
    Public Sub Disable_enable_and_cancel_follow_the_host()
        Dim p As Prog = Prog.Engine()
        Prog.Click(p.fm, "btnDisable")
        Assert.True(Prog.Wait(Function() Prog.Lamp(p.fm, "lampGEMconnection") = Color.Black))
        Assert.True(Prog.Enabled(p.fm, "btnEnable"))
        Assert.False(Prog.Enabled(p.fm, "btnDisable"))

        Prog.Click(p.fm, "btnEnable")               ' no host: enable waits
        Assert.True(Prog.Enabled(p.fm, "btnCancel"))
        ' Cancel ends the pending enable, and btnEnable comes back after a short wait.
        Prog.Click(p.fm, "btnCancel")
        Assert.True(Prog.Wait(Function() Prog.Enabled(p.fm, "btnEnable")))
        Assert.False(Prog.Enabled(p.fm, "btnCancel"))

        Prog.Click(p.fm, "btnEnable")
        Dim host As Process = Prog.HostStart(2)
        Assert.True(Prog.Wait(Function() Prog.Lamp(p.fm, "lampGEMconnection") = Color.Lime))
        Assert.True(Prog.Enabled(p.fm, "btnDisable"))
        Assert.Contains("recv S1F13 W", Prog.HostOut(host))
    End Sub

    <Fact>
    Public Sub Stop_ends_the_engine_and_closes_the_windows_and_start_works_again()
        Dim p As Prog = Prog.Engine()
        SyncLock Prog.Boxes
            Prog.Boxes.Clear()
        End SyncLock
        Prog.UI(Sub() p.fm.Close())                  ' refused while the engine runs
        ' Boxes was cleared above so the refusal message is entry 0; the form must still be alive
        ' after it.
        Assert.True(Prog.Wait(Function() Prog.Boxes.Count > 0))
        Assert.Contains("停止してから終了", Prog.Boxes(0))
        Assert.False(Prog.UI(Function() p.fm.IsDisposed))

        Prog.Click(p.fm, "btnTermMsg")
        Dim w As Form = Prog.UI(Function() Application.OpenForms.OfType(Of formS10F1)().First())
        ' skip is the log length before the stop, so WaitLog looks only at text written after it
        ' and not at earlier engine messages.
        Dim skip As Integer = Prog.Log().Length
        Prog.Click(p.fm, "btnStop")
        Assert.True(Prog.WaitLog("Engine Stopped", skip))
        ' Stopping the engine also disposes the open formS10F1 window.
        Assert.True(Prog.UI(Function() w.IsDisposed))
        Assert.Equal(Color.Black, Prog.Lamp(p.fm, "lampHSMS"))
        Assert.Equal(Color.Black, Prog.Lamp(p.fm, "lampGEMconnection"))
        Assert.True(Prog.Enabled(p.fm, "btnStart"))

        skip = Prog.Log().Length
        Prog.Click(p.fm, "btnStart")
        Assert.True(Prog.WaitLog("Engine Started successfully", skip))
        Prog.Click(p.fm, "btnStop")
        p.Close()
    End Sub

    <Fact>
    Public Sub Offline_and_online_requests_are_answered_with_the_ack_codes_of_the_ack_window()
        ' Deleting ack.txt before starting means default codes, 0 for both S1F16 and S1F18.
        File.Delete(Path.Combine(Prog.BinDir, "ack.txt"))
        Dim p As Prog = Prog.Engine()
        Dim skip As Integer = Prog.Log().Length
        Dim out As String = Prog.Host(0.5, "S1F15 W")
        Assert.Contains("recv S1F16 <B 0>", out)
        Assert.True(Prog.WaitLog("S1F15 : Offline Request", skip))
        ' The control state reads 0 after the accepted offline request and 1 after the online one.
        Assert.Equal(0, control_state())
        Assert.Contains("recv S1F18 <B 0>", Prog.Host(0.5, "S1F17 W"))
        Assert.Equal(1, control_state())

        Prog.Click(p.fm, "btnAck")
        Dim ack As formAckSet = Prog.UI(Function() Application.OpenForms.OfType(Of formAckSet)().First())
        ' Row 0 holds the S1F15 code and row 1 the S1F17 code, as the replies B 3 and B 4 below
        ' show.
        set_ack(ack, 0, "3")
        set_ack(ack, 1, "4")
        out = Prog.Host(0.5, "S1F15 W", "S1F17 W")
        Assert.Contains("recv S1F16 <B 3>", out)
        Assert.Contains("recv S1F18 <B 4>", out)
        Prog.UI(Sub() ack.Close())
        Assert.True(Prog.Enabled(p.fm, "btnAck"))

        p = Prog.Start()                            ' the program again: the codes are kept
        Try
            Prog.Click(p.fm, "btnAck")
            ack = Prog.UI(Function() Application.OpenForms.OfType(Of formAckSet)().First())
            ' Column 2 is the Ack column that set_ack wrote to.
            Assert.Equal("3", Prog.UI(Function() CStr(grid(ack).Rows(0).Cells(2).Value)))
            Assert.Equal("4", Prog.UI(Function() CStr(grid(ack).Rows(1).Cells(2).Value)))
            Prog.UI(Sub() ack.Close())
        Finally
            p.Close()
            File.Delete(Path.Combine(Prog.BinDir, "ack.txt"))
        End Try
    End Sub

    ''' <summary>SV 8194, the control state.</summary>
    Private Shared Function control_state() As Integer
        ' Starts at -1 so a value that get_value does not fill cannot pass for state 0 or 1; Using
        ' disposes the DshSV.
        Dim v As Integer = -1
        Using sv As New DshEngClass.DshSV(8194)
            sv.get_value(v)
        End Using
        Return v
    End Function

    Private Shared Function grid(ByVal ack As formAckSet) As DataGridView
        Return CType(Prog.Member(ack, "dgvAck"), DataGridView)
    End Function

    ''' <summary>Types a code into the row's Ack cell, as the user does.</summary>
    Private Shared Sub set_ack(ByVal ack As formAckSet, ByVal row As Integer, ByVal code As String)
        ' Going through the editing control rather than setting Value runs the grid's edit-end
        ' handling as a typed entry would; BeginEdit(True) selects the old text so it is replaced.
        Prog.UI(Sub()
                    Dim g As DataGridView = grid(ack)
                    g.CurrentCell = g.Rows(row).Cells(2)
                    g.BeginEdit(True)
                    g.EditingControl.Text = code
                    g.EndEdit()
                End Sub)
    End Sub
End Class
