''' <summary>
''' Checks the main window's own controls (the expand arrow and interval slider, the about label and
''' menu, the tray icon and menu, and the link) in a VMon whose modem port has no listener. Each
''' test takes the window, then answers the monitor thread's no-response box, so that a later Answer
''' finds the box the control opens rather than that one. Clicks and scrolls go through Raise, so
''' that handlers which open boxes do not block the test, and control state is read through OnUI on
''' the window's thread.
''' </summary>
Public Class WindowTests

    ' Each run points VMon at a port where no modem listens, and first answers the message that
    ' the monitor thread shows for it.
    Private Shared Function Run() As Program
        Return New Program("[Setting]", "IP=127.0.0.1", "Port=" & Program.ClosedPort(), "User=admin", "Pass=secret", "Rate=2000")
    End Function

    <Fact>
    Sub ArrowShowsTheSliderThatSetsTheInterval()
        Using vmon As Program = Run()
            Dim window As VMon.frmVMon = vmon.Window()
            vmon.Answer()
            ' The first arrow click widens the window to 344; the second one narrows it back to
            ' 288.
            Program.Raise(window, window.picExpand, "OnClick", EventArgs.Empty)
            Program.OnUI(window, Sub()
                                     Assert.Equal(344, window.Width)
                                     ' Setting Value does not raise Scroll, so OnScroll is raised
                                     ' next to make the handler read the new value.
                                     window.tckReflash.Value = 60
                                 End Sub)
            Program.Raise(window, window.tckReflash, "OnScroll", EventArgs.Empty)
            Program.OnUI(window, Sub()
                                     Assert.Equal("60秒", window.lblRate.Text)
                                     ' A slider value of 60 gives a Rate of 60 × 1000 = 60000 ms
                                     ' and sets Count to 10.
                                     Assert.Equal(60000, Program.Field(window, "Rate"))
                                     Assert.Equal(10, Program.Field(window, "Count"))
                                 End Sub)
            Program.Raise(window, window.picExpand, "OnClick", EventArgs.Empty)
            Program.OnUI(window, Sub() Assert.Equal(288, window.Width))
        End Using
    End Sub

    <Fact>
    Sub AboutLabelAndMenuShowTheAboutBox()
        Using vmon As Program = Run()
            Dim window As VMon.frmVMon = vmon.Window()
            vmon.Answer()
            Program.Raise(window, window.Label7, "OnClick", EventArgs.Empty)
            ' The label and the menu item show the same about box, whose text starts with the
            ' title padded to 35 characters; each box is answered before the next click.
            Assert.StartsWith("VMon监控程序 V1.2".PadLeft(35), vmon.Answer())
            Program.Raise(window, window.MenuItem6, "OnClick", EventArgs.Empty)
            Assert.StartsWith("VMon监控程序 V1.2".PadLeft(35), vmon.Answer())
        End Using
    End Sub

    <Fact>
    Sub TrayShowsHidesAndExits()
        Using vmon As Program = Run()
            Dim window As VMon.frmVMon = vmon.Window()
            vmon.Answer()
            ' MenuItem2 hides the window; Shown checks a screen pixel rather than Visible.
            Program.OnUI(window, Sub() window.MenuItem2.PerformClick())
            Assert.False(Program.Shown(window))
            ' A double-click on the tray icon shows the window again.
            Program.Raise(window, window.NotifyIcon1, "OnDoubleClick", EventArgs.Empty)
            Assert.True(Program.Shown(window))
            Program.OnUI(window, Sub() window.MenuItem2.PerformClick())
            Assert.False(Program.Shown(window))
            ' MenuItem1 also shows it, and leaves it in the normal state.
            Program.OnUI(window, Sub() window.MenuItem1.PerformClick())
            Assert.True(Program.Shown(window))
            Assert.Equal(FormWindowState.Normal, window.WindowState)
            ' A minimized window does not count as shown.
            Program.OnUI(window, Sub() window.WindowState = FormWindowState.Minimized)
            Assert.False(Program.Shown(window))
            ' MenuItem3 exits, and Ended confirms that Sub Main returned.
            Program.OnUI(window, Sub() window.MenuItem3.PerformClick())
            Assert.True(vmon.Ended())
        End Using
    End Sub

    <Fact>
    Sub LinkHandsTheWebSiteToExplorer()
        ' PATH is kept so that it can be put back after the run.
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        Using vmon As Program = Run()
            ' explorer here is the test's own script, first on PATH, that notes what it is handed.
            Dim opened As String = IO.Path.Combine(vmon.Folder, "opened")
            Program.Script(IO.Path.Combine(vmon.Folder, "explorer"), "echo ""$@"" > """ & opened & """")
            ' With the folder placed first on PATH, VMon's start of explorer finds the script.
            Environment.SetEnvironmentVariable("PATH", vmon.Folder & ":" & path)
            Dim window As VMon.frmVMon = vmon.Window()
            vmon.Answer()
            ' The event args carry the label's first link, as a real click would.
            Program.Raise(window, window.LinkLabel1, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(window.LinkLabel1.Links(0)))
            Program.WaitFor(Function() File.Exists(opened), "explorer")
            ' The file can exist before echo has written to it, hence the second wait; Trim drops
            ' echo's newline.
            Assert.Equal("http://www.pelrevia.net/", Program.WaitFor(Function() File.ReadAllText(opened).Trim(), "the address"))
        End Using
        Environment.SetEnvironmentVariable("PATH", path)
    End Sub

End Class
