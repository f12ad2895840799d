' Stand-in for a Viking-chip ADSL modem, a device that can't be had here. It listens on 127.0.0.1
' at the port given first on its command line and answers, over a plain telnet-like line protocol,
' the banner, login and the three commands that VMon's readInfo sends. Its values come from the
' settings file given second (Version, User, Pass, Cpu, Nat, Rx, Tx as Key=Value lines), read again
' for each answer. An empty Version leaves the release line out of the banner, and an empty Nat
' answers "get nat status" as an unknown command, as a modem without NAT does. It prints each line
' it receives.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Modem

    Private settingsFile As String

    Sub Main(ByVal args As String())
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: mono Modem.exe PORT SETTINGS-FILE")
            Environment.Exit(2)
        End If
        settingsFile = args(1)
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Console.WriteLine("modem listening on 127.0.0.1:" & args(0))
        While True
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New Thread(AddressOf Serve)
            session.IsBackground = True
            session.Start(client)
        End While
    End Sub

    Private Function Setting(ByVal name As String) As String
        For Each line As String In File.ReadAllLines(settingsFile)
            Dim at As Integer = line.IndexOf("="c)
            If at > 0 AndAlso line.Substring(0, at).Trim() = name Then Return line.Substring(at + 1).Trim()
        Next
        Return ""
    End Function

    Private Sub Serve(ByVal state As Object)
        Using client As TcpClient = CType(state, TcpClient)
            Try
                Converse(client.GetStream())
            Catch ex As IOException
                Console.WriteLine("connection closed")
            End Try
        End Using
    End Sub

    Private Sub Converse(ByVal stream As NetworkStream)
        Dim reader As New StreamReader(stream)
        Dim writer As New StreamWriter(stream)
        writer.AutoFlush = True
        Dim release As String = If(Setting("Version") = "", "", "Software Release " & Setting("Version") & " Copyright (c) modem stand-in" & vbCrLf)
        writer.Write(vbCrLf & "VIKING ADSL Router" & vbCrLf & release & vbCrLf & "login: ")
        Dim user As String = reader.ReadLine()
        Console.WriteLine("user: " & user)
        writer.Write(vbCrLf & "password: ")
        Dim pass As String = reader.ReadLine()
        Console.WriteLine("password: " & pass)
        If user <> Setting("User") Or pass <> Setting("Pass") Then
            writer.Write(vbCrLf & "Access denied" & vbCrLf)
            Return
        End If
        writer.Write(vbCrLf & "Login successful" & vbCrLf)
        Dim command As String = reader.ReadLine()
        While command IsNot Nothing
            Console.WriteLine("command: " & command)
            Select Case command.Trim()
                Case "get rmon idletime numentries 1"
                    writer.Write(vbCrLf & "600 seconds, cpu: " & Setting("Cpu").PadLeft(2) & vbLf)
                Case "get nat status"
                    If Setting("Nat") = "" Then
                        writer.Write(vbCrLf & "unknown command" & vbCrLf)
                    Else
                        writer.Write(vbCrLf & "Translations : " & Setting("Nat").PadLeft(4) & vbCrLf)
                    End If
                Case "get atm stats"
                    writer.Write(vbCrLf & "Rx Bytes" & Space(18) & ": " & Setting("Rx").PadLeft(12) & vbCrLf & _
                        "Tx Bytes" & Space(14) & ": " & Setting("Tx").PadLeft(12) & vbCrLf)
                Case Else
                    writer.Write(vbCrLf & "unknown command" & vbCrLf)
            End Select
            command = reader.ReadLine()
        End While
    End Sub

End Module
