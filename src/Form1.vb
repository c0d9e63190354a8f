Imports SICK_Communication

Public Class Form1

    Private Myclient As Ethernet.TCP_client 'local client reference
    Private MyServer As Ethernet.TCP_server ' local server reference
    Private ClientMessage As Ethernet.TCP_server.ClientMessage 'local variable to store the client message

    'clientside
    Private Sub CLNTconnectBtn_Click(sender As Object, e As EventArgs) Handles CLNTconnectBtn.Click
        ' the button text doubles as the connection state, so these strings must match the ones
        ' set below and in the designer
        If CLNTconnectBtn.Text = "Connect" Then ' check which option was chosen, connect or disconnect
            'still need to connect
            If IsNothing(Myclient) Then 'check if old reference exists, if not create a new one
                Myclient = New Ethernet.TCP_client
            Else
                ' an existing client is reused, so it is disconnected before connecting again
                If Myclient.ConnectionActive Then ' if there is an old reference and it is still connected, first disconnect than reconnect to create a new reference
                    Myclient.Client_Disconnect()
                End If
            End If

            ' the client only connects to the loopback address, so the server must run on this
            ' machine; both port boxes default to 5000 and allow 1 to 65535
            Myclient.Client_Connect("127.0.0.1", CLNTportUpDown.Value) 'connect the client to the server, server must have been started already !
            If Not Myclient.ConnectionActive Then
                MessageBox.Show("Error connecting to server")
                Exit Sub
            End If

            'since we want to implement a fully event driven structure, subscribe to the NewDataAvailableEvent
            'this event will be raised every time some TCP data has been received.
            'the eventvariable itself is supplying the EventhandlerProcedure so there is no need to define any callbacks, all is encapsulated in the eventhandlerprocedure where all data can be read
            AddHandler Myclient.NewDataAvailable, AddressOf CLNTmultiThreadedRecieve
            SetControls_CLNT(False) 'after succesfully connectionm change the controls so the user can disconnect and send data
            CLNTconnectBtn.Text = "Disconnect"
        Else
            'in here its time to disconnect
            If Not Myclient.Client_Disconnect() Then
                MessageBox.Show("Error disconnecting normally, forcing shutdown")
                ' the reference is cleared so the next Connect builds a new client instead of
                ' reusing this one
                Myclient = Nothing
            End If
            'unsubscribe from the event since we are not handling events to prevent the possibility of memory leaks
            If Not IsNothing(Myclient) Then RemoveHandler Myclient.NewDataAvailable, AddressOf CLNTmultiThreadedRecieve
            SetControls_CLNT(True) 'reset the controls so the user can connect
            CLNTconnectBtn.Text = "Connect"
        End If
    End Sub

    'helper to change the controls on the cient windows based on the connection state
    Private Sub SetControls_CLNT(ByVal value As Boolean)
        ' True means disconnected, so the port is editable only while disconnected and sending is
        ' enabled only while connected
        CLNTportUpDown.Enabled = value
        CLNTsendBtn.Enabled = Not value
        CLNTsendTextBox.Enabled = Not value
    End Sub

    'user requests to send a message to the current connected client
    Private Sub CLNTsendBtn_Click(sender As Object, e As EventArgs) Handles CLNTsendBtn.Click
        If CLNTsendTextBox.Text = "" Then 'check if the user actually wrote some things to sent
            MessageBox.Show("Please add some data to send first")
        Else 'var there is actually something to send
            If Not IsNothing(Myclient) Then 'check if we are actually connected to the server
                Myclient.SendString(CLNTsendTextBox.Text) 'sent the data

                ' a failed send is detected only through ConnectionActive afterwards
                If Not Myclient.ConnectionActive Then MessageBox.Show("Error while sending, connectionstate = " & Myclient.ConnectionActive)
            End If
        End If
    End Sub

    'this eventhandler will be called each time TCP data has arrived on the client interface.
    'the actual responsabilty for the threadding (different thread) is handles by the event variable in the actual class
    'this takes care of his own threadroutine/queue
    Private Sub CLNTmultiThreadedRecieve()
        ' reads only when bytes are waiting, so an event with no pending data adds nothing to the
        ' list
        If Myclient.Available > 0 Then ListboxCLNTItemAdd(Myclient.Readavailable_string)
    End Sub

    'handler to add an item to listbox1 (cleint list)
    Private Sub ListboxCLNTItemAdd(ByVal itemName As String)
        ' NewDataAvailable is raised on a worker thread, so Invoke re-runs this same method on the
        ' GUI thread, where it takes the Else branch; Invoke waits until the item has been added
        If ListBox1.InvokeRequired Then ' usually this part would be ListBox1.Items.Add(itemName) but since this call is coming from a seperate thread, there is no guarantee the anymore parts of the correct GUI window message handler are executed correctly
            ListBox1.Invoke(New UpdateList1Delegate(AddressOf Me.ListboxCLNTItemAdd), itemName) 'this call make sure the correct message handler is being used for this part of the code
        Else 'if we are already on the correct thread than there is no need for an extra delegate
            ListBox1.Items.Add(itemName)
            ' keeps only the six latest messages by dropping the oldest at index 0, so the seventh
            ' message pushes out the first one
            Do While ListBox1.Items.Count > 6
                ListBox1.Items.RemoveAt(0)
            Loop
        End If
    End Sub

    'handler to add an item to listbox2 (clientslist)
    Private Sub ListboxSRVItemAdd(ByVal itemName As String)
        ' same marshalling as the client list, because the server event also arrives on a worker
        ' thread
        If ListBox2.InvokeRequired Then ' usually this part would be ListBox1.Items.Add(itemName) but since this call is coming from a seperate thread, there is no guarantee the anymore parts of the correct GUI window message handler are executed correctly
            ListBox2.Invoke(New UpdateList1Delegate(AddressOf Me.ListboxSRVItemAdd), itemName) 'this call make sure the correct message handler is being used for this part of the code
        Else 'if we are already on the correct thread than there is no need for an extra delegate
            ListBox2.Items.Add(itemName)
            ' same six item limit as the client list, oldest entries removed first
            Do While ListBox2.Items.Count > 6
                ListBox2.Items.RemoveAt(0)
            Loop
        End If
    End Sub

    'this eventhandler will start/stop the actual serverinstance
    Private Sub SRVconnectBtn_Click(sender As Object, e As EventArgs) Handles SRVconnectBtn.Click
        ' the button text "Start" or "Stop" is the server state flag, so keep it in sync with the
        ' designer text
        If SRVconnectBtn.Text = "Start" Then
            'start the server
            If IsNothing(MyServer) Then 'check if old reference exists, if not create a new one
                MyServer = New Ethernet.TCP_server
            Else
                ' an existing server is reused, so it is stopped before being started again
                If MyServer.ConnectionActive Then ' if there is an old reference and it is still connected, first disconnect than reconnect to create a new reference
                    MyServer.Server_stop()
                End If
            End If

            'start the server
            If Not MyServer.Server_start(SRVportUpDown.Value, True) Then
                MessageBox.Show("Error starting server")
                ' dropping the reference makes the next Start create a fresh server, and Exit Sub
                ' leaves the controls and button in their stopped state
                MyServer = Nothing
                Exit Sub
            End If

            'since we want to implement a fully event driven structure, subscribe to the NewDataAvailableEvent
            'this event will be raised every time some TCP data has been received.
            'the eventvariable itself is supplying the EventhandlerProcedure so there is no need to define any callbacks, all is encapsulated in the eventhandlerprocedure where all data can be read
            AddHandler MyServer.NewDataAvailable, AddressOf SRVmultithreadedRecieve
            SetControls_SRV(False) 'after succesfully connectionm change the controls so the user can disconnect and send data
            SRVconnectBtn.Text = "Stop"
        Else
            'close down the server since the stop button is pressed

            If Not IsNothing(MyServer) Then

                If Not MyServer.Server_stop() Then
                    MessageBox.Show("Error closing server normally, forcing shutdown")
                    ' clearing the reference forces a new server instance on the next Start
                    MyServer = Nothing
                End If
                'unsubscribe from the event, so the next Start does not subscribe the same handler twice
                If Not IsNothing(MyServer) Then RemoveHandler MyServer.NewDataAvailable, AddressOf SRVmultithreadedRecieve

                SRVconnectBtn.Text = "Start"
                SetControls_SRV(True)
            End If
        End If
    End Sub

    'helper to change the serverside controls depending on the serverstate
    Private Sub SetControls_SRV(ByVal value As Boolean)
        ' True means stopped, so the port can change only while the server is not running
        SRVportUpDown.Enabled = value
        SRVsendBTN.Enabled = Not value
        SRVsendTextBox.Enabled = Not value
    End Sub

    'by pressing the srv send button the user tells the server to send the data from the SRVsendTextbox to the client
    Private Sub SRVsendBTN_Click(sender As Object, e As EventArgs) Handles SRVsendBTN.Click
        Dim ClientInfo As Ethernet.TCP_server.ConnectedClient 'the client that needs the information

        If SRVsendTextBox.Text = "" Then ' check if the user filled in some data
            MessageBox.Show("Please fill in a nice message to send to your clients first!")
        Else
            If Not IsNothing(MyServer) Then 'check if the server exists
                MyServer.Server_Send(SRVsendTextBox.Text, ClientInfo) 'send the information
            End If
        End If
    End Sub

    'this eventhandler will be called each time TCP data has arrived on the server interface.
    'the actual responsabilty for the threadding (different thread) is handles by the event variable in the actual class
    'this takes care of his own threadroutine/queue
    'please note this receive event also comes with the advantage of knowing which client the data came from
    Private Sub SRVmultithreadedRecieve()
        If MyServer.available > 0 Then
            ' ClientMessage is overwritten on every event; its Message bytes are decoded as ASCII
            ' for display
            ClientMessage = MyServer.Readavailable() 'read the latest submition
            'add the message to the GUI list
            ListboxSRVItemAdd(String.Format("{0} send : {1} | Client sending port : {2}", ClientMessage.ip.ToString, System.Text.Encoding.ASCII.GetString(ClientMessage.Message), ClientMessage.port))
        End If
    End Sub

    'unused
    Private Sub CLNTsendTextBox_TextChanged(sender As Object, e As EventArgs) Handles CLNTsendTextBox.TextChanged

    End Sub

    'unused
    Private Sub SRVsendTextBox_TextChanged(sender As Object, e As EventArgs) Handles SRVsendTextBox.TextChanged

    End Sub

    ''' <summary>
    ''' matches the signature of both list helpers so Invoke can call either one
    ''' </summary>
    Private Delegate Sub UpdateList1Delegate(ByVal itemName As String)
    Private Delegate Sub UpdateList2Delegate(ByVal itemName As String)
End Class
