''' <summary>
''' Drives VMon's first-run and settings flows through its message and input boxes, then checks the
''' vmon.ini it writes and the rate it shows. Each test starts VMon in a fresh folder through
''' Program, either with no vmon.ini, so VMon asks for its settings, or with saved lines that point
''' at a port where nothing listens. Answer is called once per box, in the order VMon shows them, so
''' a missing or extra call would answer the wrong box or time out.
''' </summary>
Public Class SettingsTests

    <Fact>
    Sub FirstRunAsksForTheSettingsAndWritesThem()
        ' ClosedPort gives a port with no listener, so the second run's monitoring ends in the
        ' no-response box.
        Dim port As Integer = Program.ClosedPort()
        ' An empty entry shows its message, writes nothing and starts no monitoring.
        Using vmon As New Program()
            ' With no vmon.ini in the new folder, the welcome box comes first; Answer with no
            ' reply just presses OK.
            Assert.Equal("欢迎使用VMon监控程序，这次是你第一次启动，请输入你Modem的信息！", vmon.Answer())
            ' Answer returns the text of the box it closes; here that is the IP prompt, answered
            ' with an empty string.
            Assert.Equal("请输入Modem IP", vmon.Answer(""))
            Assert.Equal("IP地址未输入，请重新设置。", vmon.Answer())
            ' The Aborted flag on the Thread1 field is how the test sees that monitoring was
            ' stopped.
            Assert.True(CType(Program.Field(vmon.Window(), "Thread1"), Thread).ThreadState.HasFlag(Threading.ThreadState.Aborted))
            Assert.False(File.Exists(Path.Combine(vmon.Folder, "vmon.ini")))
        End Using
        Using vmon As New Program()
            ' The welcome text was already checked in the first run.
            vmon.Answer()
            Assert.Equal("请输入Modem IP", vmon.Answer("127.0.0.1"))
            Assert.Equal("请输入Modem Telnet端口（默认：23）", vmon.Answer(port.ToString()))
            vmon.Answer("admin")
            Assert.Equal("请输入Modem登陆密码", vmon.Answer("secret"))
            ' The saved port has no listener, so the monitor thread's no-response box follows the
            ' last prompt.
            Assert.Equal("Modem没有响应，请点击修改设置，修改设置再重试。", vmon.Answer())
            ' No rate is asked for, so 2000 is written after the four answers.
            Assert.Equal({"[Setting]", "IP=127.0.0.1", "Port=" & port, "User=admin", "Pass=secret", "Rate=2000"},
                         File.ReadAllLines(Path.Combine(vmon.Folder, "vmon.ini")))
            ' A rate of 2000 ms shows as 2 seconds.
            Assert.Equal("2秒", vmon.Window().lblRate.Text)
        End Using
    End Sub

    <Fact>
    Sub StartWithSavedSettingsShowsTheRate()
        ' A rate of 5000 ms gives slider value 5000 / 1000 = 5 and a label of 5 seconds.
        Using vmon As New Program("[Setting]", "IP=127.0.0.1", "Port=" & Program.ClosedPort(), "User=admin", "Pass=secret", "Rate=5000")
            Dim window As VMon.frmVMon = vmon.Window()
            ' Controls are read through OnUI because they belong to the window's thread.
            Program.OnUI(window, Sub()
                                     Assert.Equal(5, window.tckReflash.Value)
                                     Assert.Equal("5秒", window.lblRate.Text)
                                 End Sub)
            Assert.Equal("Modem没有响应，请点击修改设置，修改设置再重试。", vmon.Answer())
        End Using
    End Sub

    <Fact>
    Sub BadLinesShowTheirMessages()
        ' A rate out of range falls back to 2 seconds; a bad IP line ends the program.
        Using vmon As New Program("[Setting]", "IP=127.0.0.1", "Port=" & Program.ClosedPort(), "User=admin", "Pass=secret", "Rate=999")
            ' Rate=999 is out of range, and its warning comes before the monitor thread's box.
            Assert.Equal("错误的延迟数值，将以默认值启动（2秒）。", vmon.Answer())
            ' The monitor thread starts, and shows its box, only once Load has set the label.
            Assert.Equal("Modem没有响应，请点击修改设置，修改设置再重试。", vmon.Answer())
            Assert.Equal("2秒", vmon.Window().lblRate.Text)
        End Using
        ' IP=abc is not an address, so only the config-error box is shown, and then Sub Main
        ' returns.
        Using vmon As New Program("[Setting]", "IP=abc", "Port=23", "User=admin", "Pass=secret", "Rate=2000")
            Assert.Equal("配置文件出错，程序将会退出。", vmon.Answer())
            Assert.True(vmon.Ended())
        End Using
    End Sub

    <Fact>
    Sub ModifySettingsRewritesThemAndRestarts()
        ' A closed port, so the monitor thread's box appears first and is answered before the
        ' modify click.
        Dim saved As String() = {"[Setting]", "IP=127.0.0.1", "Port=" & Program.ClosedPort(), "User=admin", "Pass=secret", "Rate=5000"}
        Using vmon As New Program(saved)
            Dim ini As String = Path.Combine(vmon.Folder, "vmon.ini")
            ' VMon.exe here is the test's own script, which notes that it was started.
            Dim restarted As String = Path.Combine(vmon.Folder, "restarted")
            Program.Script(Path.Combine(vmon.Folder, "VMon.exe"), "touch """ & restarted & """")
            Dim window As VMon.frmVMon = vmon.Window()
            vmon.Answer()
            ' Raise does not wait for the click handler, which opens input boxes.
            Program.Raise(window, window.lblModify, "OnClick", EventArgs.Empty)
            ' A bad IP stops at the first prompt, so the next box is the error and the file stays
            ' as saved.
            vmon.Answer("no.such.modem")
            Assert.Equal("IP地址输入错误，请重新设置。", vmon.Answer())
            Assert.Equal(saved, File.ReadAllLines(ini))
            Program.Raise(window, window.lblModify, "OnClick", EventArgs.Empty)
            ' The answers go in the order VMon asks: IP, port, user, password.
            vmon.Answer("127.0.0.1")
            vmon.Answer("2323")
            vmon.Answer("root")
            vmon.Answer("pw")
            Assert.Equal("程序将重新启动以应用新的设置！", vmon.Answer())
            Assert.True(vmon.Ended())
            ' Rate keeps its saved 5000 because modifying never asks for it.
            Assert.Equal({"[Setting]", "IP=127.0.0.1", "Port=2323", "User=root", "Pass=pw", "Rate=5000"}, File.ReadAllLines(ini))
            Program.WaitFor(Function() File.Exists(restarted), "VMon.exe to start again")
        End Using
    End Sub

End Class
