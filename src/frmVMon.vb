' A Windows Forms tray monitor that logs in to a modem over a Telnet-style TCP session and shows
' its CPU load, NAT translation count and ATM receive and send byte counters. Settings come from
' vmon.ini in frmVMon_Load, or from input boxes on first run and through lblModify, and writeIni
' saves them back in the line order the loader expects. Load then starts Thread1, which runs
' readInfo. Its first pass checks the banner and logs in, and later passes send commands, sleep,
' and cut fixed offsets out of each reply, handing the results to the labels and tray text through
' Invoke. The trackbar changes Rate and Count while the thread runs, and closing, exiting or
' changing settings aborts the thread.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Runtime.InteropServices

Public Class frmVMon

#Region " Windows スキーマの設定 "

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        Me.NotifyIcon1.Icon = Me.Icon
        picExpand.BackgroundImage = Me.imgLst.Images(0)

    End Sub

    ''' <summary>
    ''' Connection settings, filled by frmVMon_Load or inputDetail and read by readInfo and
    ''' writeIni.
    ''' </summary>
    Private txtIP, user, pass As String
    ''' <summary>
    ''' Rate is the pause in milliseconds after each poll pass; Count is the number of passes
    ''' between CPU-load polls, recomputed whenever Rate changes.
    ''' </summary>
    Private Port As Integer, Rate As Integer = 2000, Count As Integer = 150
    ''' <summary>
    ''' False until readInfo has checked the banner and logged in; that first pass then sets it so
    ''' later passes only poll.
    ''' </summary>
    Private checkVer As Boolean = False
    ''' <summary>
    ''' The single monitoring thread; frmVMon_Load starts it once, and the close, exit and settings
    ''' paths abort it.
    ''' </summary>
    Private Thread1 As New System.Threading.Thread(AddressOf Me.readInfo)
    ''' <summary>
    ''' Blocks the calling thread; readInfo uses it to give the modem time to answer before each
    ''' Receive.
    ''' </summary>
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

#End Region

#Region "托盘菜单触发事件"

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        showForm()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Me.WindowState = FormWindowState.Minimized
        ' ShowInTaskbar before Hide: under Mono its change re-creates the handle, which shows the
        ' window again.
        Me.ShowInTaskbar = False
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The tray icon is disposed before exit so it does not stay in the notification area, and the
    ''' monitor thread is stopped first.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Me.NotifyIcon1.Dispose()
        Thread1.Abort()
        Application.Exit()
    End Sub

    Private Sub NotifyIcon1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon1.DoubleClick
        showForm()
    End Sub

#End Region

#Region "显示窗体"

    ''' <summary>
    ''' Shows the window again from the tray and puts it back in the taskbar; used by the tray menu
    ''' and a double-click on the icon.
    ''' </summary>
    Private Sub showForm()
        Me.Show()
        Me.Focus()
        Me.WindowState = FormWindowState.Normal
        Me.ShowInTaskbar = True
    End Sub

#End Region

#Region "后台监控线程"

    ''' <summary>
    ''' Runs on Thread1 for the life of the monitor over one socket that is connected once and then
    ''' kept. It waits with Sleep rather than parsing until the reply is complete, so each Receive
    ''' takes whatever arrived in that time. All label updates go through Me.Invoke, which waits, so
    ''' info is not cleared for the next command until the window has read it.
    ''' </summary>
    Private Sub readInfo()

        Dim ServerAddr As IPAddress
        Dim EndPoint As IPEndPoint
        Dim i, j As Integer
        Dim Socket As System.Net.Sockets.Socket
        ServerAddr = IPAddress.Parse(txtIP)     'IP
        EndPoint = New IPEndPoint(ServerAddr, Port)   'port
        Socket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        Dim info As Byte()
        Dim receivePack, sendPack As Double
        i = 0
        ' Loops until the thread is aborted or an empty banner leaves the loop.
        While (1)
            ' New Byte(1024) gives 1025 bytes, since VB takes the upper bound; only the first 1024
            ' are decoded and cleared.
            info = New Byte(1024) {}

            Try
                If checkVer = False Then
                    ' Only the first pass connects; checkVer keeps later passes from connecting
                    ' again.
                    Socket.Connect(EndPoint)
                    If Socket.Connected <> True Then
                        MsgBox("Modem没有响应，请检查设置！程序将会退出。", MsgBoxStyle.Exclamation, "错误")
                        Socket.Close()
                        Application.Exit()
                    End If
                    Sleep(500)
                    Socket.Receive(info, info.Length, SocketFlags.None)
                    ' Each marker is tried in turn, and j stays -1 only if none of the five
                    ' appears in the banner.
                    j = Encoding.ASCII.GetString(info, 0, 1024).IndexOf("VIK")
                    If j = -1 Then
                        j = Encoding.ASCII.GetString(info, 0, 1024).IndexOf("GlobespanVirata")
                    End If
                    If j = -1 Then
                        j = Encoding.ASCII.GetString(info, 0, 1024).IndexOf("Software Release V")
                    End If
                    If j = -1 Then
                        j = Encoding.ASCII.GetString(info, 0, 1024).IndexOf("Software Release 2.")
                    End If
                    If j = -1 Then
                        j = Encoding.ASCII.GetString(info, 0, 1024).IndexOf("Conexant Inc.,")
                    End If
                    ' A banner of only NUL bytes means nothing arrived in the 500 ms wait, and
                    ' this path leaves the loop, which ends the thread.
                    If Encoding.ASCII.GetString(info, 0, 1024).Trim(vbNullChar) = "" Then
                        MsgBox("Modem服务不存在，或者Modem正在繁忙，请稍后重试……", MsgBoxStyle.Exclamation, "错误")
                        Socket.Close()
                        Exit While
                    End If

                    If j = -1 Then
                        MsgBox("此Modem不是使用Viking系列芯片！（或者使用了非标准的版权信息），程序将会退出。", MsgBoxStyle.Exclamation, "错误")
                        Socket.Close()
                        Application.Exit()
                    End If

                    ' Points just past "Release" and the character after it: "Release" at 100
                    ' gives j = 108; if absent, j is 7.
                    j = Encoding.ASCII.GetString(info, 0, 1024).IndexOf("Release") + 8
                    ' The window's controls are set on the window's own thread. Under Mono a label's
                    ' new text lays out the whole window, which from this thread raced with painting
                    ' and ended the program.
                    Me.Invoke(New MethodInvoker(Sub()
                        ' A banner without "Release", or without "Copyright" after it, leaves the label
                        ' empty, which shows as an unknown version.
                        If j >= 8 And Encoding.ASCII.GetString(info, 0, 1024).IndexOf("Copyright") >= j Then
                            lblVersion.Text = Encoding.ASCII.GetString(info, 0, 1024).Substring(j, Encoding.ASCII.GetString(info, 0, 1024).IndexOf("Copyright") - j)
                        End If
                        If lblVersion.Text.Trim.Equals("") Then
                            lblVersion.Text = "未知版本"
                        End If
                    End Sub))
                    ' The prompt must appear after position 0; a prompt at the very start counts
                    ' as absent.
                    If Encoding.ASCII.GetString(info, 0, 1024).IndexOf("login:") > 0 Then
                        Socket.Send(Encoding.ASCII.GetBytes(user + vbCrLf))
                        Array.Clear(info, 0, 1024)
                        Sleep(500)
                        Socket.Receive(info, info.Length, SocketFlags.None)
                        If Encoding.ASCII.GetString(info, 0, 1024).IndexOf("password:") > 0 Then
                            Socket.Send(Encoding.ASCII.GetBytes(pass + vbCrLf))
                            Array.Clear(info, 0, 1024)
                            Sleep(500)
                            Socket.Receive(info, info.Length, SocketFlags.None)
                            ' The login counts as failed unless the reply has an "L" after its
                            ' first character.
                            If Encoding.ASCII.GetString(info, 0, 1024).IndexOf("L") <= 0 Then
                                MsgBox("登陆失败！程序将会退出。", MsgBoxStyle.Exclamation, "错误")
                                Socket.Close()
                                Application.Exit()
                            End If
                        Else
                            MsgBox("Modem没有响应，请检查设置！程序将会退出。", MsgBoxStyle.Exclamation, "错误")
                            Application.Exit()
                        End If
                    Else
                        MsgBox("Modem没有响应，请检查设置！程序将会退出。", MsgBoxStyle.Exclamation, "错误")
                        Application.Exit()
                    End If
                    ' Setting checkVer and continuing ends the login pass, so the first poll pass
                    ' starts with i = 0 and polls CPU load at once.
                    checkVer = True
                    Sleep(1000)
                    Continue While
                End If

                ' CPU load is polled only on the first pass and every Count passes after that,
                ' which matches the 10-minute label on the form. A slider move that lowers Count
                ' below the passes already counted polls at once.
                If i = 0 Or i >= Count Then
                    Array.Clear(info, 0, 1024)
                    ' The reply is read after a 1000 ms wait, so with Rate this pass takes Rate +
                    ' 3000 ms in all.
                    Socket.Send(Encoding.ASCII.GetBytes("get rmon idletime numentries 1" & vbCrLf))
                    Sleep(1000)
                    Socket.Receive(info, info.Length, SocketFlags.None)
                    Me.Invoke(New MethodInvoker(Sub()
                        If Encoding.ASCII.GetString(info, 0, 1024).IndexOf("600") > 0 Then
                            ' Takes the two characters 18 past the start of "600", drops a
                            ' trailing line feed and adds "%".
                            lblUtil.Text = Encoding.ASCII.GetString(info, 0, 1024).Substring(Encoding.ASCII.GetString(info, 0, 1024).IndexOf("600") + 18, 2).Trim(vbLf) + "%"
                        Else
                            lblUtil.Text = "未知"
                        End If
                    End Sub))

                    ' Resetting i starts the next span of Count passes.
                    i = 0
                End If


                Array.Clear(info, 0, 1024)
                Socket.Send(Encoding.ASCII.GetBytes("get nat status" & vbCrLf))
                Sleep(1000)
                Socket.Receive(info, info.Length, SocketFlags.None)
                Me.Invoke(New MethodInvoker(Sub()
                    If Encoding.ASCII.GetString(info, 0, 1024).IndexOf("Translations :") > 0 Then
                        ' Takes four characters starting 15 past "Translations :", so it skips the
                        ' 14-character label and one more character; the tray text later parses
                        ' these as a number.
                        lblNat.Text = Encoding.ASCII.GetString(info, 0, 1024).Substring(Encoding.ASCII.GetString(info, 0, 1024).IndexOf("Translations :") + 15, 4)
                    Else
                        lblNat.Text = "超时"
                    End If
                End Sub))


                Array.Clear(info, 0, 1024)
                Socket.Send(Encoding.ASCII.GetBytes("get atm stats" & vbCrLf))
                Sleep(1000)
                Socket.Receive(info, info.Length, SocketFlags.None)
                Me.Invoke(New MethodInvoker(Sub()
                    If Encoding.ASCII.GetString(info, 0, 1024).IndexOf("Rx Bytes") > 0 Then
                        ' Reads 12 characters 28 past "Rx Bytes" as a byte count and divides by
                        ' 1024: "      524288" gives 512.000 KB with the "f3" format.
                        receivePack = Convert.ToDouble(Encoding.ASCII.GetString(info, 0, 1024).Substring(Encoding.ASCII.GetString(info, 0, 1024).IndexOf("Rx Bytes") + 28, 12)) / 1024
                        lblReceive.Text = receivePack.ToString("f3")
                    Else
                        lblReceive.Text = "超时"
                    End If
                    If Encoding.ASCII.GetString(info, 0, 1024).IndexOf("Tx Bytes") > 0 Then
                        ' The same conversion for sent bytes, with the number 24 past "Tx Bytes".
                        sendPack = Convert.ToDouble(Encoding.ASCII.GetString(info, 0, 1024).Substring(Encoding.ASCII.GetString(info, 0, 1024).IndexOf("Tx Bytes") + 24, 12)) / 1024
                        lblSend.Text = sendPack.ToString("f3")
                    Else
                        lblSend.Text = "超时"
                    End If

                    ' NotifyIcon.Text is limited to 63 characters and longer text throws. Chr(13)
                    ' separates the lines. A NAT count shows without its padding, and the timeout text
                    ' as it is.
                    NotifyIcon1.Text = "VMon" + Chr(13) + "Util:" + lblUtil.Text.Trim(" ").Trim(vbLf) + Chr(13) + "NAT:" + If(IsNumeric(lblNat.Text), Convert.ToInt64(lblNat.Text).ToString(), lblNat.Text) + Chr(13) + "接收:" + lblReceive.Text + "KB" + Chr(13) + "发送:" + lblSend.Text + "KB"
                End Sub))


                ' Counts ordinary passes toward the next CPU-load poll.
                i += 1


                ' With two 1000 ms reply waits per pass, a pass lasts Rate + 2000 ms, which is why
                ' Count is 600000 / (Rate + 2000).
                Sleep(Rate)
            Catch ex As SocketException
                ' No reconnect is tried; the socket is closed and Thread1, which is this thread,
                ' aborts itself.
                MsgBox("Modem没有响应，请点击修改设置，修改设置再重试。", MsgBoxStyle.Exclamation, "错误")
                Socket.Close()
                Thread1.Abort()
            End Try
        End While

    End Sub

#End Region

#Region "窗体加载"

    ''' <summary>
    ''' Reads vmon.ini by position: the first line is skipped as the header, then IP, Port, User,
    ''' Pass and Rate must follow in that order, as writeIni writes them. A missing file leads to
    ''' first-run input instead.
    ''' </summary>
    Private Sub frmVMon_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Mono raises Load again whenever the handle is re-created, as a ShowInTaskbar change does;
        ' the settings are read and Thread1 started only the first time.
        If Thread1.ThreadState <> ThreadState.Unstarted Then Return
        Dim para As String
        Dim IP As String
        Dim iniFile As StreamReader = Nothing
        Try
            iniFile = File.OpenText("vmon.ini")
            ' The first ReadLine only skips the [Setting] header line.
            para = iniFile.ReadLine()
            para = iniFile.ReadLine()
            ' ReadLine gives Nothing at end of file, and VB compares Nothing as equal to "", so a
            ' missing line takes the error path.
            If para <> "" Then
                para = para.Substring(para.IndexOf("IP=") + 3)
                IP = para.Replace(".", "")
                If IsNumeric(IP) Then
                    If Convert.ToInt64(IP) < 255255255255 And Convert.ToInt64(IP) > 1001 Then
                        txtIP = para
                    Else
                        MsgBox("配置文件出错，程序将会退出。", MsgBoxStyle.Exclamation, "错误")
                        Thread1.Abort()
                        Application.Exit()
                    End If
                Else
                    MsgBox("配置文件出错，程序将会退出。", MsgBoxStyle.Exclamation, "错误")
                    Thread1.Abort()
                    Application.Exit()
                End If
            Else
                MsgBox("配置文件出错，程序将会退出。", MsgBoxStyle.Exclamation, "错误")
                Thread1.Abort()
                Application.Exit()
            End If

            para = iniFile.ReadLine()
            If para <> "" Then
                para = para.Substring(para.IndexOf("Port=") + 5)
                ' A non-numeric port throws here and reaches the general Exception handler, which
                ' reports a bad file and exits.
                Port = Convert.ToInt32(para)
                If Port > 65535 Or Port < 0 Then
                    MsgBox("配置文件出错，程序将会退出。", MsgBoxStyle.Exclamation, "错误")
                    Thread1.Abort()
                    Application.Exit()
                End If
            Else
                MsgBox("配置文件出错，程序将会退出。", MsgBoxStyle.Exclamation, "错误")
                Thread1.Abort()
                Application.Exit()
            End If

            para = iniFile.ReadLine()
            If para <> "" Then
                user = para.Substring(para.IndexOf("User=") + 5)
            Else
                MsgBox("配置文件出错，程序将会退出。", MsgBoxStyle.Exclamation, "错误")
                Thread1.Abort()
                Application.Exit()
            End If


            para = iniFile.ReadLine()
            If para <> "" Then
                pass = para.Substring(para.IndexOf("Pass=") + 5)
            Else
                MsgBox("配置文件出错，程序将会退出。", MsgBoxStyle.Exclamation, "错误")
                Thread1.Abort()
                Application.Exit()
            End If
            ' A bad or missing rate keeps the 2000 ms default and the program still starts, unlike
            ' the other settings.
            para = iniFile.ReadLine()
            If para <> "" Then
                para = para.Substring(para.IndexOf("Rate=") + 5)
                If IsNumeric(para) Then
                    ' Rate must lie between 1000 and 600000 ms inclusive.
                    If Convert.ToInt32(para) > 600000 Or Convert.ToInt32(para) < 1000 Then
                        MsgBox("错误的延迟数值，将以默认值启动（2秒）。", MsgBoxStyle.Exclamation, "错误")
                        Rate = 2000
                    Else
                        Rate = Convert.ToInt32(para)
                    End If

                Else
                    MsgBox("错误的延迟数值，将以默认值启动（2秒）。", MsgBoxStyle.Exclamation, "错误")
                    Rate = 2000
                End If

            Else
                MsgBox("错误的延迟数值，将以默认值启动（2秒）。", MsgBoxStyle.Exclamation, "错误")
                Rate = 2000
            End If
            ' Rate / 1000 is a Double and Convert.ToInt32 rounds half to even, so 2500 becomes 2.
            ' A rate beyond the trackbar's 2 to 60 range shows at its nearest end.
            tckReflash.Value = Math.Min(Math.Max(Convert.ToInt32(Rate / 1000), tckReflash.Minimum), tckReflash.Maximum)
            lblRate.Text = tckReflash.Value.ToString() + "秒"
            ' Count follows Rate, as in tckReflash_Scroll.
            Count = Convert.ToInt32(600000 / (Rate + 2000))

        Catch ex As FileNotFoundException
            MsgBox("欢迎使用VMon监控程序，这次是你第一次启动，请输入你Modem的信息！", MsgBoxStyle.Information, "VMon监控程序")
            ' On first run the entered settings are written at once, before Thread1 starts, so
            ' writeIni finds no running thread to abort.
            If inputDetail() Then
                writeIni()
            Else
                ' Without settings there is nothing to monitor; 修改设置 asks for them again.
                Thread1.Abort()
            End If
        Catch ex As IOException
            MsgBox("配置文件已被其它软件打开，请关闭其他程序再试！", MsgBoxStyle.Exclamation, "错误")
            Thread1.Abort()
            Application.Exit()
        Catch ex As Exception
            MsgBox("配置文件出错，请删除配置文件再启动，程序将会退出。", MsgBoxStyle.Exclamation, "错误")
            Thread1.Abort()
            Application.Exit()
        Finally
            ' Closes the reader on every path, including the error paths.
            If iniFile IsNot Nothing Then iniFile.Close()
        End Try


        ' Every path through Load that does not return early reaches this line, including the
        ' first-run and error paths.
        Thread1.Start()
    End Sub

#End Region

#Region "用户输入参数"

    ''' <summary>
    ''' Asks for IP, port, user and password in that order and stops at the first bad answer,
    ''' showing a message and returning False. Answers given before that stay in the fields, and the
    ''' failing one is cleared. True means all four are set and may be written by writeIni.
    ''' </summary>
    Private Function inputDetail() As Boolean

        txtIP = InputBox("请输入Modem IP", "输入IP", "192.168.1.1")
        If txtIP.Trim() <> "" Then
            Dim IP As String = txtIP.Replace(".", "")
            If IsNumeric(IP) Then
                ' The same dotted-digit bounds check as frmVMon_Load; the empty Then branch means
                ' the address is accepted as typed.
                If Convert.ToInt64(IP) < 255255255255 And Convert.ToInt64(IP) > 1001 Then
                Else
                    txtIP = ""
                    MsgBox("IP地址输入错误，请重新设置。", MsgBoxStyle.Exclamation, "错误")
                    Return False
                End If
            Else
                txtIP = ""
                MsgBox("IP地址输入错误，请重新设置。", MsgBoxStyle.Exclamation, "错误")
                Return False
            End If
        Else
            txtIP = ""
            MsgBox("IP地址未输入，请重新设置。", MsgBoxStyle.Exclamation, "错误")
            Return False
        End If

        Dim strPort As String = InputBox("请输入Modem Telnet端口（默认：23）", "输入端口", "23")
        If strPort.Trim() <> "" Then
            If IsNumeric(strPort) Then
                ' The port entered here must lie between 1 and 65534.
                If Convert.ToInt32(strPort) < 65535 And Convert.ToInt32(strPort) > 0 Then
                    Port = Convert.ToInt32(strPort)
                Else
                    Port = 0
                    MsgBox("Telnet端口输入错误，请重新设置。", MsgBoxStyle.Exclamation, "错误")
                    Return False
                End If
            Else
                Port = 0
                MsgBox("Telnet端口输入错误，请重新设置。", MsgBoxStyle.Exclamation, "错误")
                Return False
            End If
        Else
            MsgBox("Telnet端口未输入，请重新设置。", MsgBoxStyle.Exclamation, "错误")
            Return False
        End If


        ' User and password are only checked for being blank; they are kept untrimmed.
        user = InputBox("请输入Modem登陆用户名", "输入用户名", "")

        If user.Trim() = "" Then
            user = ""
            MsgBox("Modem登陆用户名未输入，请重新设置。", MsgBoxStyle.Exclamation, "错误")
            Return False
        End If


        pass = InputBox("请输入Modem登陆密码", "输入密码", "")

        If pass.Trim() = "" Then
            pass = ""
            MsgBox("Modem登陆密码未输入，请重新设置。", MsgBoxStyle.Exclamation, "错误")
            Return False
        End If

        lblRate.Text = "2秒"
        Return True
    End Function

#End Region

#Region "关闭事件"

    Private Sub frmVMon_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Saves only when all four settings are set, so closing after a cancelled first-run setup
        ' writes no file. VB treats a Nothing string as equal to "".
        If txtIP <> "" And Port <> 0 And user <> "" And pass <> "" Then
            writeIni()
        End If
    End Sub
#End Region


    Private Sub writeIni()

        Try
            ' Deleting first and recreating means the file always holds exactly the six lines
            ' written below.
            File.Delete("vmon.ini")
            Dim ini As StreamWriter = File.CreateText("vmon.ini")
            ini.WriteLine("[Setting]")
            ini.WriteLine("IP=" + txtIP)
            ini.WriteLine("Port=" & Port)

            ini.WriteLine("User=" + user)
            ini.WriteLine("Pass=" + pass)
            ini.WriteLine("Rate=" & Rate)
            ini.Close()
        Catch ex As Exception
            MsgBox("配置文件写入失败，请重新启动程序。", MsgBoxStyle.Exclamation, "错误")
        End Try

        ' Saving settings stops monitoring; the settings path restarts the program so the new
        ' values are used.
        If Thread1.IsAlive Then
            Thread1.Abort()
        End If
    End Sub

    Private Sub frmVMon_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        hideMe()
    End Sub
    ''' <summary>
    ''' Hides the form when it is minimized or not visible, so minimizing sends it to the tray.
    ''' </summary>
    Private Sub hideMe()
        ' Minimizing the window hides it to the tray and removes it from the taskbar, ShowInTaskbar
        ' first for Mono, as in MenuItem2_Click.
        If Not Me.Visible Or Not Me.WindowState = FormWindowState.Normal Then
            Me.ShowInTaskbar = False
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Keeps Rate and Count in step with the trackbar while Thread1 runs: 10 seconds gives Rate
    ''' 10000 and Count 600000 / 12000 = 50.
    ''' </summary>
    Private Sub tckReflash_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tckReflash.Scroll
        lblRate.Text = tckReflash.Value.ToString() + "秒"
        Rate = tckReflash.Value * 1000
        Count = Convert.ToInt32(600000 / (Rate + 2000))
    End Sub


#Region "label修改"
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Shell("explorer http://www.pelrevia.net/")
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        about()
    End Sub

    Private Sub about()
        MsgBox("VMon监控程序 V1.2".PadLeft(35) + Chr(13) + Chr(13) + _
            "本软件适用于监控Viking系列芯片ADSL Modem在路由模式下的信息。" + Chr(13) + Chr(13) + _
            "提供接收、发送的流量信息，活动的连接数和Modem处理负载信息。" + Chr(13) + Chr(13) + _
            "软件制作：Ixmedor " + Chr(13) + Chr(13) + _
            "版权所有，演示社区 - 示例网站", MsgBoxStyle.Information, _
            "关于VMon监控程序")
    End Sub

    ''' <summary>
    ''' Stops monitoring before asking again. If the input is accepted, it saves the settings,
    ''' starts VMon.exe from the current directory and exits. If the input is refused, the window
    ''' stays open with monitoring stopped.
    ''' </summary>
    Private Sub lblModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblModify.Click
        Thread1.Abort()
        If inputDetail() Then
            writeIni()
            MsgBox("程序将重新启动以应用新的设置！", MsgBoxStyle.Information, "提示")
            If File.Exists("VMon.exe") Then
                Shell("VMon.exe")
            Else
                MsgBox("程序重启失败，请手动启动VMon以应用新设置！", MsgBoxStyle.Exclamation, "错误")
            End If


            Application.Exit()
        End If
    End Sub


    Private Sub lblModify_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblModify.MouseEnter
        lblModify.BackColor = Color.Yellow
    End Sub

    Private Sub lblModify_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblModify.MouseLeave
        lblModify.BackColor = Me.BackColor
    End Sub

    Private Sub LinkLabel1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkLabel1.MouseEnter
        LinkLabel1.BackColor = Color.Yellow

    End Sub

    Private Sub LinkLabel1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkLabel1.MouseLeave
        LinkLabel1.BackColor = Me.BackColor

    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        about()

    End Sub

    Private Sub Label7_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label7.MouseEnter
        Label7.BackColor = Color.Yellow
    End Sub

    Private Sub Label7_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label7.MouseLeave
        Label7.BackColor = Me.BackColor
    End Sub
#End Region

    ''' <summary>
    ''' Disposes the tray icon and aborts the thread before the base call raises Closing, which runs
    ''' frmVMon_Closing and may save the settings.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        Me.NotifyIcon1.Dispose()
        Thread1.Abort()
        MyBase.OnClosing(e)
    End Sub

    ''' <summary>
    ''' Moving up-left by one pixel on enter and back on leave gives a raised look; the two moves
    ''' must stay paired.
    ''' </summary>
    Private Sub picExpand_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picExpand.MouseEnter
        picExpand.Top -= 1
        picExpand.Left -= 1
    End Sub
    Private Sub picExpand_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picExpand.MouseLeave
        picExpand.Top += 1
        picExpand.Left += 1
    End Sub

    Private Sub picExpand_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picExpand.MouseDown
        picExpand.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub picExpand_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picExpand.MouseUp
        picExpand.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' Toggles between the narrow 288 and wide 344 widths and swaps the arrow image to match; any
    ''' width other than 288 goes back to 288.
    ''' </summary>
    Private Sub picExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picExpand.Click
        If Me.Width = 288 Then
            Me.Width = 344
            picExpand.BackgroundImage = Me.imgLst.Images(1)
        Else
            Me.Width = 288
            picExpand.BackgroundImage = Me.imgLst.Images(0)
        End If
    End Sub
End Class
