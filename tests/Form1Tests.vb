Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Windows.Forms
Imports Communication_TCP_client_server_example
Imports Xunit

' Drives Form1 as a user does: sets its boxes, clicks its buttons and pumps its messages until the
' lists show what arrived, on a free port of 127.0.0.1.
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly Windows As New List(Of Form1)
    Private ReadOnly Port As Integer = FreePort()

    Private Function OpenWindow() As Form1
        Dim window As New Form1
        window.Show()
        Windows.Add(window)
        Return window
    End Function

    'a window whose client is connected to its own started server
    Private Function OpenConnectedWindow() As Form1
        Dim window = OpenWindow()
        StartServer(window)
        Connect(window)
        Return window
    End Function

    Private Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = DirectCast(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    Private Shared Function Find(Of T As Control)(window As Form1, name As String) As T
        Return DirectCast(window.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function Items(window As Form1, list As String) As String()
        Return Find(Of ListBox)(window, list).Items.Cast(Of String).ToArray()
    End Function

    'pumps the window messages until the condition holds, ten seconds at most
    Private Shared Sub WaitFor(condition As Func(Of Boolean))
        Dim watch = Stopwatch.StartNew()
        Do Until condition()
            Assert.True(watch.Elapsed < TimeSpan.FromSeconds(10), "timed out")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    Private Sub StartServer(window As Form1)
        Find(Of NumericUpDown)(window, "SRVportUpDown").Value = Port
        Find(Of Button)(window, "SRVconnectBtn").PerformClick()
    End Sub

    Private Sub Connect(window As Form1)
        Find(Of NumericUpDown)(window, "CLNTportUpDown").Value = Port
        Find(Of Button)(window, "CLNTconnectBtn").PerformClick()
    End Sub

    'sends from one pane and waits until the last item of the receiving list holds the text
    Private Shared Sub SendAndWait(sender As Form1, pane As String, text As String, receiver As Form1, list As String)
        Find(Of TextBox)(sender, pane & "sendTextBox").Text = text
        SendButton(sender, pane).PerformClick()
        WaitFor(Function() If(Items(receiver, list).LastOrDefault(), "").Contains(text))
    End Sub

    'disconnects and stops through the window before closing it, so no thread reports to a closed window
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each window In Windows
            If Find(Of Button)(window, "CLNTconnectBtn").Text = "Disconnect" Then Find(Of Button)(window, "CLNTconnectBtn").PerformClick()
            If Find(Of Button)(window, "SRVconnectBtn").Text = "Stop" Then Find(Of Button)(window, "SRVconnectBtn").PerformClick()
            window.Close()
        Next
    End Sub

    Private Shared Function SendButton(window As Form1, pane As String) As Button
        Return Find(Of Button)(window, If(pane = "SRV", "SRVsendBTN", "CLNTsendBtn"))
    End Function

    'idle is stopped or disconnected: only the port can change then, only sending otherwise
    Private Shared Sub AssertPane(window As Form1, pane As String, idle As Boolean, buttonText As String)
        Assert.Equal(buttonText, Find(Of Button)(window, pane & "connectBtn").Text)
        Assert.Equal(idle, Find(Of NumericUpDown)(window, pane & "portUpDown").Enabled)
        Assert.Equal(Not idle, SendButton(window, pane).Enabled)
        Assert.Equal(Not idle, Find(Of TextBox)(window, pane & "sendTextBox").Enabled)
    End Sub

    <Fact>
    Public Sub ServerStartListensAndStopClosesListenerAndClients()
        Dim window = OpenWindow()
        StartServer(window)
        AssertPane(window, "SRV", idle:=False, buttonText:="Stop")
        Using peer As New TcpClient("127.0.0.1", Port)
            peer.ReceiveTimeout = 10000
            peer.GetStream().WriteByte(65)
            WaitFor(Function() Items(window, "ListBox2").Length = 1) 'the server has accepted the peer

            Find(Of Button)(window, "SRVconnectBtn").PerformClick()
            AssertPane(window, "SRV", idle:=True, buttonText:="Start")
            Assert.Equal(0, peer.GetStream().Read(New Byte(0) {}, 0, 1)) 'closed by the server
        End Using
        Assert.Throws(Of SocketException)(Sub() Call New TcpClient("127.0.0.1", Port).Close())

        StartServer(window) 'the same server starts again
        AssertPane(window, "SRV", idle:=False, buttonText:="Stop")
    End Sub

    <Fact>
    Public Sub ClientConnectsDisconnectsAndReconnects()
        Dim window = OpenWindow()
        StartServer(window)
        Connect(window)
        AssertPane(window, "CLNT", idle:=False, buttonText:="Disconnect")

        Find(Of Button)(window, "CLNTconnectBtn").PerformClick()
        AssertPane(window, "CLNT", idle:=True, buttonText:="Connect")

        Connect(window)
        AssertPane(window, "CLNT", idle:=False, buttonText:="Disconnect")
        SendAndWait(window, "CLNT", "again", window, "ListBox2")
        SendAndWait(window, "SRV", "back", window, "ListBox1")
        SendAndWait(window, "CLNT", "round trip", window, "ListBox2") 'by now a copy over a first connection left open would be here too
        Assert.Equal({"back"}, Items(window, "ListBox1"))
    End Sub

    <Fact>
    Public Sub ClientMessageReachesTheServerWithItsSender()
        Dim window = OpenConnectedWindow()
        SendAndWait(window, "CLNT", "hello server", window, "ListBox2")

        Dim line = Regex.Match(Items(window, "ListBox2").Single(), "^127\.0\.0\.1 send : hello server \| Client sending port : (\d+)$")
        Assert.True(line.Success)
        Assert.NotEqual(Port, Integer.Parse(line.Groups(1).Value)) 'the client's own port, not the server's
    End Sub

    <Fact>
    Public Sub ServerMessageReachesEveryConnectedClient()
        Dim serverWindow = OpenConnectedWindow()
        Dim otherWindow = OpenWindow()
        Connect(otherWindow)
        SendAndWait(serverWindow, "CLNT", "first", serverWindow, "ListBox2")
        SendAndWait(otherWindow, "CLNT", "second", serverWindow, "ListBox2") 'both clients are accepted

        SendAndWait(serverWindow, "SRV", "to all", serverWindow, "ListBox1")
        WaitFor(Function() Items(otherWindow, "ListBox1").SequenceEqual({"to all"}))
        Assert.Equal({"to all"}, Items(serverWindow, "ListBox1"))
    End Sub

    <Fact>
    Public Sub EachListKeepsTheSixLatestMessages()
        Dim window = OpenConnectedWindow()
        For message = 1 To 7
            SendAndWait(window, "CLNT", "c" & message, window, "ListBox2")
            SendAndWait(window, "SRV", "s" & message, window, "ListBox1")
        Next

        Assert.Equal({"c2", "c3", "c4", "c5", "c6", "c7"}, Items(window, "ListBox2").Select(Function(item) item.Split(" "c)(3)))
        Assert.Equal({"s2", "s3", "s4", "s5", "s6", "s7"}, Items(window, "ListBox1"))
    End Sub
End Class
