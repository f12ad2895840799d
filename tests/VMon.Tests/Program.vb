Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs VMon as its Sub Main does, on a thread of its own, with the working directory set to a new
''' folder (holding the given vmon.ini lines, if any), and answers its boxes as a person would.
''' </summary>
Friend Class Program
    Implements IDisposable

    Friend ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "vmon-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly main As New Thread(AddressOf VMon.frmVMon.Main)
    Private ReadOnly earlier As Form() = Forms()
    Private ReadOnly windows As New HashSet(Of VMon.frmVMon)

    Sub New(ParamArray ini As String())
        Directory.CreateDirectory(Folder)
        If ini.Length > 0 Then File.WriteAllLines(Path.Combine(Folder, "vmon.ini"), ini)
        Environment.CurrentDirectory = Folder
        main.Start()
    End Sub

    ''' <summary>A port on this machine where nothing listens.</summary>
    Shared Function ClosedPort() As Integer
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        ClosedPort = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
    End Function

    ''' <summary>
    ''' Starts the modem stand-in on a free port, answering from the given settings file, once
    ''' it listens.
    ''' </summary>
    Shared Function StartModem(ByVal settings As String, ByRef port As Integer) As Process
        port = ClosedPort()
        Dim modem As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Modem.exe")
        StartModem = Process.Start("mono", """" & modem & """ " & port & " """ & settings & """")
        Dim listening As Integer = port
        WaitFor(Function()
                    Try
                        Call New Net.Sockets.TcpClient("127.0.0.1", listening).Close()
                        Return True
                    Catch ex As Net.Sockets.SocketException
                        Return False
                    End Try
                End Function, "the modem")
    End Function

    ''' <summary>Writes an executable shell script.</summary>
    Shared Sub Script(ByVal file As String, ByVal body As String)
        IO.File.WriteAllText(file, "#!/bin/sh" & vbLf & body & vbLf)
        Process.Start("chmod", "+x """ & file & """").WaitForExit()
    End Sub

    Shared Function WaitFor(Of T)(ByVal check As Func(Of T), Optional ByVal what As String = "VMon") As T
        Dim deadline As Date = Date.Now.AddSeconds(30)
        Do
            Dim value As T = check()
            If Not Equals(value, Nothing) AndAlso Not Equals(value, False) Then Return value
            If Date.Now > deadline Then Throw New TimeoutException("waited in vain for " & what)
            Thread.Sleep(50)
        Loop
    End Function

    Shared Function Forms() As Form()
        SyncLock Application.OpenForms
            Return Application.OpenForms.Cast(Of Form)().ToArray()
        End SyncLock
    End Function

    ''' <summary>The main window, once it is shown.</summary>
    Function Window() As VMon.frmVMon
        Dim found As VMon.frmVMon = WaitFor(Function() Forms().OfType(Of VMon.frmVMon)().FirstOrDefault(Function(f) f.Visible AndAlso Not earlier.Contains(f)), "the window")
        windows.Add(found)
        Return found
    End Function

    ''' <summary>
    ''' Whether the window is on the screen, as a person sees it once it has settled: a free corner
    ''' of its client area shows its background colour. (Mono's Visible can say otherwise.)
    ''' </summary>
    Shared Function Shown(ByVal window As Form) As Boolean
        Thread.Sleep(500)
        Dim corner As Point
        OnUI(window, Sub() corner = window.PointToScreen(New Point(265, 5)))
        Using screen As New Bitmap(1, 1)
            Using copy As Graphics = Graphics.FromImage(screen)
                copy.CopyFromScreen(corner, Point.Empty, New Size(1, 1))
            End Using
            Return screen.GetPixel(0, 0).ToArgb() = window.BackColor.ToArgb()
        End Using
    End Function

    ''' <summary>
    ''' Runs the action on the form's thread; fails, rather than hangs, when that thread no longer
    ''' runs it.
    ''' </summary>
    Shared Sub OnUI(ByVal form As Form, ByVal action As Action)
        WaitFor(Function() form.IsHandleCreated, "a window handle")
        If Not form.InvokeRequired Then
            action()
            Return
        End If
        Dim done As IAsyncResult = form.BeginInvoke(New MethodInvoker(Sub() action()))
        If Not done.AsyncWaitHandle.WaitOne(30000) Then Throw New TimeoutException("waited in vain for a window's thread")
        form.EndInvoke(done)
    End Sub

    ''' <summary>
    ''' Raises on the window's thread the event that a person's click or move raises, without
    ''' waiting for its handler, which may open a box.
    ''' </summary>
    Shared Sub Raise(ByVal window As Form, ByVal target As Object, ByVal onEvent As String, ByVal e As EventArgs)
        Dim handler As MethodInfo = target.GetType().GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance)
        WaitFor(Function() window.IsHandleCreated, "a window handle")
        window.BeginInvoke(New MethodInvoker(Sub() handler.Invoke(target, {e})))
    End Sub

    Shared Function Field(ByVal form As Object, ByVal name As String) As Object
        Return form.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    ''' <summary>
    ''' Waits for the next message or input box, types the reply into an input box, presses OK and
    ''' returns the box's text.
    ''' </summary>
    Function Answer(Optional ByVal reply As String = "") As String
        Dim box As Form = WaitFor(Function() Forms().FirstOrDefault(Function(f) Not TypeOf f Is VMon.frmVMon AndAlso f.Visible), "a box")
        Dim text As String = Nothing
        Dim press As Action = Sub() OnUI(box, Sub()
                                                  Dim message As FieldInfo = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                                  If message IsNot Nothing Then
                                                      text = CStr(message.GetValue(box))
                                                  Else
                                                      text = box.Controls.OfType(Of Label)().First().Text
                                                      box.Controls.OfType(Of TextBox)().First().Text = reply
                                                  End If
                                                  box.DialogResult = DialogResult.OK
                                              End Sub)
        ' Mono's closing box enables again, from its own thread, the window that it disabled; the
        ' window's thread waits meanwhile, so that it does not paint the window at the same time.
        Dim window As Form = Forms().OfType(Of VMon.frmVMon)().FirstOrDefault(Function(f) f.IsHandleCreated AndAlso Not earlier.Contains(f))
        If window Is Nothing Then press() Else OnUI(window, press)
        WaitFor(Function() Not box.Visible, "the box to close")
        Return text
    End Function

    ''' <summary>True once VMon's Sub Main has returned.</summary>
    Function Ended() As Boolean
        Return main.Join(20000)
    End Function

    Sub Dispose() Implements IDisposable.Dispose
        windows.UnionWith(Forms().Except(earlier).OfType(Of VMon.frmVMon)())
        CloseAll()
        main.Join(5000)
        ' A monitor thread may show its box after the window has closed; the next run must not
        ' see it.
        For Each window As VMon.frmVMon In windows
            Dim monitor As Thread = CType(Field(window, "Thread1"), Thread)
            If monitor.IsAlive Then monitor.Join(5000)
        Next
        CloseAll()
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(Folder, True)
    End Sub

    Private Shared Sub CloseAll()
        For Each form As Form In Forms().Reverse()
            Try
                form.BeginInvoke(New MethodInvoker(AddressOf form.Close)).AsyncWaitHandle.WaitOne(5000)
            Catch ex As Exception
            End Try
        Next
    End Sub
End Class
