Public Class SettingsTests

    <Fact>
    Sub StartWithSavedSettingsShowsTheRate()
        Using vmon As New Program("[Setting]", "IP=127.0.0.1", "Port=" & Program.ClosedPort(), "User=admin", "Pass=secret", "Rate=5000")
            Dim window As VMon.frmVMon = vmon.Window()
            Program.OnUI(window, Sub()
                                     Assert.Equal(5, window.tckReflash.Value)
                                     Assert.Equal("5秒", window.lblRate.Text)
                                 End Sub)
            Assert.Equal("Modem没有响应，请点击修改设置，修改设置再重试。", vmon.Answer())
        End Using
    End Sub

End Class
