Public Class MonitorTests
    Implements IDisposable

    Private ReadOnly modemSettings As String = Path.GetTempFileName()
    Private modem As Process
    Private port As Integer

    Private Sub ModemReports(ByVal nat As String, Optional ByVal version As String = "2.3.1")
        File.WriteAllLines(modemSettings, {"Version=" & version, "User=admin", "Pass=secret", "Cpu=7", "Nat=" & nat, "Rx=2048000", "Tx=1024000"})
    End Sub

    Sub New()
        ModemReports("12")
        modem = Program.StartModem(modemSettings, port)
    End Sub

    ' Each run points VMon at the modem stand-in.
    Private Function Run(Optional ByVal pass As String = "secret") As Program
        Return New Program("[Setting]", "IP=127.0.0.1", "Port=" & port, "User=admin", "Pass=" & pass, "Rate=2000")
    End Function

    Sub Dispose() Implements IDisposable.Dispose
        modem.Kill()
        File.Delete(modemSettings)
    End Sub

    <Fact>
    Sub MonitorShowsWhatTheModemReports()
        Using vmon As Program = Run()
            Dim window As VMon.frmVMon = vmon.Window()
            Program.WaitFor(Function() window.lblSend.Text <> "", "the first pass")
            Assert.Equal("2.3.1 ", window.lblVersion.Text)
            Assert.Equal(" 7%", window.lblUtil.Text)
            Assert.Equal("  12", window.lblNat.Text)
            Assert.Equal("2000.000", window.lblReceive.Text)
            Assert.Equal("1000.000", window.lblSend.Text)
            Assert.Equal("VMon" & vbCr & "Util:7%" & vbCr & "NAT:12" & vbCr & "接收:2000.000KB" & vbCr & "发送:1000.000KB",
                         Program.WaitFor(Function() If(window.NotifyIcon1.Text.StartsWith("VMon" & vbCr), window.NotifyIcon1.Text, Nothing)))
            ' Each new value is set on the window's own thread.
            Dim offThread As Boolean = False
            AddHandler window.lblNat.TextChanged, Sub() offThread = offThread Or window.InvokeRequired
            ModemReports("30")
            Program.WaitFor(Function() window.lblNat.Text = "  30", "the next pass")
            Assert.False(offThread)
            ' A NAT reply without its count shows the timeout text, in the tooltip too.
            ModemReports("")
            Program.WaitFor(Function() window.NotifyIcon1.Text.Contains("NAT:超时"), "a pass without NAT")
        End Using
        ' A banner without its release line shows an unknown version, and monitoring goes on.
        ModemReports("12", "")
        Using vmon As Program = Run()
            Dim window As VMon.frmVMon = vmon.Window()
            Program.WaitFor(Function() window.lblSend.Text <> "", "the first pass")
            Assert.Equal("未知版本", window.lblVersion.Text)
        End Using
    End Sub

    <Fact>
    Sub ClosingStopsMonitoringAndEnds()
        Using vmon As Program = Run()
            Dim window As VMon.frmVMon = vmon.Window()
            Program.WaitFor(Function() window.lblSend.Text <> "", "the first pass")
            Dim monitor As Thread = CType(Program.Field(window, "Thread1"), Thread)
            Program.OnUI(window, Sub() window.tckReflash.Value = 10)
            Program.Raise(window, window.tckReflash, "OnScroll", EventArgs.Empty)
            Program.OnUI(window, Sub() window.Close())
            Assert.True(vmon.Ended())
            Assert.True(monitor.Join(5000))
            ' The settings are saved on close, with the new interval.
            Assert.Equal("Rate=10000", File.ReadAllLines(Path.Combine(vmon.Folder, "vmon.ini")).Last())
        End Using
    End Sub

    <Fact>
    Sub WrongPasswordShowsLoginFailed()
        Using vmon As Program = Run("wrong")
            Dim window As VMon.frmVMon = vmon.Window()
            Assert.Equal("登陆失败！程序将会退出。", vmon.Answer())
            ' The monitor thread sleeps a second before it goes on with the closed socket; closing
            ' the window stops it first.
            Program.OnUI(window, Sub() window.Close())
        End Using
    End Sub

End Class
