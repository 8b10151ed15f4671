Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports App.Dialogs2
Imports Config
Imports App.Sales.Connections
Imports App.Sales.Records
Imports DataAccess2
Imports Dispatch
Imports DataAccess3
Imports Logistics
Imports Logistics.Waybill
Imports DataAccess4
Imports DeliveryRecords
Imports ShopData
Imports Dispatch2
Imports DataAccess6
Imports StoreManagement
Imports StaffManagement
Imports AppStorage
Imports Resources2

Namespace SocketSync
Partial Class SyncForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One entry per accepted connection, held in the clients array at position SlotIndex.
    ''' AllocateClient fills it, ReceiveLoop frees it by clearing InUse, and LoggedIn gates the
    ''' write commands in OnCommandTick. Because this is a structure, every update is written
    ''' through clients(index); a local copy would leave the array entry unchanged.
    ''' </summary>
    Friend Structure ClientSlot
        Dim Address As String
        Dim Port As Integer
        Dim Connection As Socket
        Dim WorkerThread As Thread
        Dim ReceiveBuffer As String
        Dim FullData As String
        Dim ExpectedLength As Long
        Dim ReceivedLength As Long
        Dim InUse As Boolean
        Dim SlotIndex As Long
        Dim LoggedIn As Boolean
    End Structure

    ''' <summary>
    ''' Created and bound by ListenLoop on its own thread. FormClosing closes it, which makes the
    ''' blocking Accept throw and ends the accept loop.
    ''' </summary>
    Private listenSocket As Socket
    ''' <summary>
    ''' The most recently accepted connection. The same socket is stored in its client slot, and the
    ''' handlers use the slot.
    ''' </summary>
    Private clientSocket As Socket
    Private serverRunning As Boolean = False
    Private listenThread As Thread
    ''' <summary>
    ''' Step counter for the RefreshTimer start-up sequence, running from 1 to 4. After step 4 it
    ''' reaches 5, where no case matches, so the timer disables itself and stays off.
    ''' </summary>
    Private tickCount As Long = 1
    ''' <summary>
    ''' Written by the listener thread once Listen succeeds, and polled by RefreshTimer step 3.
    ''' </summary>
    Private listening As Boolean
    ''' <summary>
    ''' Set by the listener thread when the socket cannot be bound, for example when port 5545 is
    ''' already taken. Step 3 then logs the failure and leaves the timer off.
    ''' </summary>
    Private bindFailed As Boolean
    ''' <summary>
    ''' Slot 0 exists from Load but is never handed out, because AllocateClient searches from 1. The
    ''' array only grows, and freed slots are reused.
    ''' </summary>
    Private clients() As ClientSlot
    ''' <summary>
    ''' Index of the slot just allocated, used by the accept loop to set up that slot's worker.
    ''' </summary>
    Private currentClient As Long
    ''' <summary>
    ''' Filled by the background worker, and sent in reply to command 1005 only when sendFirstList
    ''' is True.
    ''' </summary>
    Private firstList() As String
    Private secondList() As String
    Private sendFirstList As Boolean
    ''' <summary>
    ''' Filled by the background worker and sent for command 1007, gated by sendThirdList in the
    ''' same way.
    ''' </summary>
    Private thirdList() As String
    Private sendThirdList As Boolean
    Private resourceLoader As ResourceLoader = New ResourceLoader()

    ''' <summary>
    ''' DoWork is wired here with AddHandler rather than Handles, so without this line the worker
    ''' would run with no work attached.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
        AddHandler BackgroundWorker1.DoWork, AddressOf BackgroundWorker1_DoWork
    End Sub

    ''' <summary>
    ''' Asks for confirmation and cancels the close unless the answer is OK. Closing the listening
    ''' socket first makes the blocking Accept throw, so the listener loop ends. Closing each in-use
    ''' client socket makes its blocked Receive throw, and the worker's catch then aborts its own
    ''' thread, which lets Join return. Exceptions anywhere in the teardown are swallowed, so a
    ''' failure part-way does not stop the form from closing.
    ''' </summary>
    Private Sub SyncForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim dialog As ConfirmationDialog = New ConfirmationDialog(ResourceStrings.zuo(62774), ResourceStrings.zuo(11628))
        If dialog.ShowDialog() = DialogResult.OK Then
            My.Forms.MainForm.SixthDone = False
            Timer2.Enabled = False
            Try
                listenSocket.Close()
                clientSocket = Nothing
                listenThread.Abort()
                For Each client As ClientSlot In clients
                    If client.InUse Then
                        client.Connection.Close()
                        client.WorkerThread.Join()
                    End If
                Next
            Catch ex As Exception
            End Try
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Each list starts with one element, so UBound is 0 until the worker fills it, and clients
    ''' starts with only the unused slot 0. RefreshTimer then drives start-up in 500 ms steps while
    ''' the worker loads the lists in parallel.
    ''' </summary>
    Private Sub SyncForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        firstList = New String(0) {}
        secondList = New String(0) {}
        thirdList = New String(0) {}
        clients = New ClientSlot(0) {}
        RefreshTimer.Enabled = True
        RefreshTimer.Interval = 500
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        If Not BackgroundWorker1.IsBusy Then
            BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' After a load finishes, Timer2 starts at one-second intervals and Timer3, which would rerun
    ''' the load, is switched off.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Timer2.Interval = 1000
        Timer2.Enabled = True
        Timer3.Enabled = False
    End Sub

    ''' <summary>
    ''' Appends by placing the caret at the end and replacing the empty selection, which leaves
    ''' earlier text intact. It touches the control, so code on other threads reaches it through
    ''' BeginInvoke and OnLogRequest.
    ''' </summary>
    Private Sub AppendLog(text As String)
        MyTextBox1.SelectionStart = MyTextBox1.TextLength
        MyTextBox1.SelectedText = ResourceStrings.zuo(62806) & Now.ToString() & ResourceStrings.zuo(62812) & text & ResourceStrings.zuo(6684)
    End Sub

    ''' <summary>
    ''' The log text travels as the sender argument of the EventHandler, so ToString returns it
    ''' unchanged.
    ''' </summary>
    Public Sub OnLogRequest(sender As Object, e As EventArgs)
        AppendLog(sender.ToString())
    End Sub

    ''' <summary>
    ''' Disables itself on entry so a slow step cannot overlap the next tick, and each case
    ''' re-enables it only when there is more to do. The order is: log LocalStorage.KeyText, start
    ''' the listener thread, wait until the listener reports listening or a bind failure, then log
    ''' readiness. A bind failure ends the sequence at step 3 with the timer off.
    ''' </summary>
    Private Sub RefreshTimer_Tick(sender As Object, e As EventArgs) Handles RefreshTimer.Tick
        RefreshTimer.Enabled = False
        Select Case tickCount
            Case 1
                AppendLog(ResourceStrings.zuo(62820) & LocalStorage.KeyText)
                tickCount += 1
                RefreshTimer.Enabled = True
            Case 2
                AppendLog(ResourceStrings.zuo(62834))
                listenThread = New Thread(AddressOf ListenLoop)
                ' Background threads, so the program still ends when the main window closes.
                listenThread.IsBackground = True
                listenThread.Start()
                tickCount += 1
                RefreshTimer.Enabled = True
            Case 3
                If bindFailed Then
                    AppendLog(ResourceStrings.zuo(62862))
                    Exit Sub
                ElseIf listening Then
                    tickCount += 1
                    RefreshTimer.Enabled = True
                Else
                    ' Not bound yet: look again on the next tick.
                    RefreshTimer.Enabled = True
                End If
            Case 4
                AppendLog(ResourceStrings.zuo(62886))
                tickCount += 1
                RefreshTimer.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Runs on its own thread. It binds TCP port 5545 on every IPv4 address, then blocks in Accept,
    ''' giving each connection a slot and a background ReceiveLoop thread started with that slot
    ''' index. Log lines are posted to the UI thread with BeginInvoke. The loop ends only through an
    ''' exception, such as Accept failing after FormClosing closes the socket, and that exception is
    ''' swallowed.
    ''' </summary>
    Public Sub ListenLoop()
        Dim remoteEndPoint As IPEndPoint
        Dim localEndPoint As IPEndPoint
        Try
            ' Parsing the string form of IPAddress.Any gives back the same any-address value.
            localEndPoint = New IPEndPoint(IPAddress.Parse(IPAddress.Any.ToString()), 5545)
            listenSocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            listenSocket.Bind(localEndPoint)
        Catch ex As Exception
            bindFailed = True
            Exit Sub
        End Try
        Try
            ' Up to 5 pending connections can queue before Accept takes them.
            listenSocket.Listen(5)
            ' The EventArgs goes along: Mono passes BeginInvoke's arguments to the handler as they are.
            Me.BeginInvoke(New EventHandler(AddressOf OnLogRequest), New Object() {ResourceStrings.zuo(62906), EventArgs.Empty})
            ' These flags are set only after Listen has succeeded, so RefreshTimer step 3 never
            ' sees listening before the socket can accept.
            serverRunning = True
            listening = True
            While True
                clientSocket = listenSocket.Accept()
                remoteEndPoint = CType(clientSocket.RemoteEndPoint, IPEndPoint)
                ' The slot is filled before the worker thread exists, so ReceiveLoop finds its
                ' Connection already set. Later messages identify the client by this slot index,
                ' not by the socket.
                currentClient = AllocateClient(remoteEndPoint.Address.ToString(), remoteEndPoint.Port, clientSocket)
                clients(CInt(currentClient)).WorkerThread = New Thread(AddressOf ReceiveLoop)
                clients(CInt(currentClient)).WorkerThread.IsBackground = True
                ' The slot index is passed as the thread's start argument.
                clients(CInt(currentClient)).WorkerThread.Start(currentClient)
                Me.BeginInvoke(New EventHandler(AddressOf OnLogRequest), New Object() {ResourceStrings.zuo(62948), EventArgs.Empty})
            End While
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' First-fit search from slot 1. With bounds 0 to 3 and slot 2 free, slot 2 is reused. With
    ''' slots 1 to 3 all in use, the loop ends with i = 4, so the array grows to 0 to 4 and slot 4
    ''' is used. On the first connection upper is 0, the loop body never runs, i is 1, and the array
    ''' grows to 0 to 1.
    ''' </summary>
    Private Function AllocateClient(address As String, port As Long, socket As Socket) As Long
        Dim result As Long
        Dim index As Long
        Dim i As Long
        Dim upper As Long
        upper = UBound(clients, 1)
        For i = 1 To upper
            If Not clients(CInt(i)).InUse Then
                Exit For
            End If
        Next
        ' A For loop that runs to completion leaves i one past upper, which is how the full case
        ' is told apart from an early Exit For.
        If i <= upper Then
            index = i
        Else
            index = upper + 1
            ReDim Preserve clients(CInt(index))
        End If
        ' Clears whatever a reused slot held. An Abort on a finished or missing thread is caught
        ' and ignored.
        Try
            clients(CInt(index)).Connection = Nothing
        Catch ex As Exception
        End Try
        Try
            clients(CInt(index)).WorkerThread.Abort()
        Catch ex As Exception
        End Try
        ' LoggedIn is reset so that a new connection in a reused slot does not inherit the
        ' previous client's login.
        clients(CInt(index)).InUse = True
        clients(CInt(index)).LoggedIn = False
        clients(CInt(index)).Address = address
        clients(CInt(index)).Port = CInt(port)
        clients(CInt(index)).Connection = socket
        clients(CInt(index)).SlotIndex = index
        result = index
        Return result
    End Function

    ''' <summary>
    ''' Worker for one slot. Each Receive result, up to 1024 bytes, is decoded as UTF-8 and handled
    ''' as one whole message. The text is posted to OnCommandTick with the slot index prefixed, so
    ''' every command handler, database call and reply runs on the UI thread, not here. A zero-byte
    ''' read means the peer closed the connection; it decodes to empty text and frees the slot.
    ''' </summary>
    Private Sub ReceiveLoop(slot As Object)
        Dim buffer(1023) As Byte
        Dim received As Integer
        Dim text As String = String.Empty
        Dim index As Long = CLng(slot)
        While True
            Try
                received = clients(CInt(index)).Connection.Receive(buffer)
            Catch ex As Exception
                ' On a receive error the slot is freed and the thread aborts itself, so execution
                ' does not go on to the decoding below.
                Me.BeginInvoke(New EventHandler(AddressOf OnLogRequest), New Object() {ResourceStrings.zuo(62966), EventArgs.Empty})
                clients(CInt(index)).InUse = False
                clients(CInt(index)).Connection = Nothing
                clients(CInt(index)).WorkerThread.Abort()
            End Try
            Try
                text = Encoding.UTF8.GetString(buffer, 0, received)
                ' Posted before the empty check, so the text of a closing read is handed to
                ' OnCommandTick as well.
                Me.BeginInvoke(New EventHandler(AddressOf OnCommandTick), New Object() {index.ToString() & ResourceStrings.zuo(62984) & text.Trim(), EventArgs.Empty})
                If text = "" Then
                    Me.BeginInvoke(New EventHandler(AddressOf OnLogRequest), New Object() {ResourceStrings.zuo(62966), EventArgs.Empty})
                    clients(CInt(index)).InUse = False
                    clients(CInt(index)).Connection = Nothing
                    clients(CInt(index)).WorkerThread.Abort()
                End If
            Catch ex As Exception
                Me.BeginInvoke(New EventHandler(AddressOf OnLogRequest), New Object() {index.ToString() & ResourceStrings.zuo(62990), EventArgs.Empty})
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Dispatches one message on the UI thread. Field 0 is the slot index added by ReceiveLoop, and
    ''' field 1 is the client's command code. Val reads leading digits, so "1014abc" gives 1014, and
    ''' a non-numeric code gives 0, which falls to Case Else. Each handler receives the whole
    ''' trimmed message and splits it again itself.
    ''' </summary>
    Public Sub OnCommandTick(sender As Object, e As EventArgs)
        Dim parts() As String = sender.ToString().Trim().Split("|"c)
        ' A short message logs its missing fields as empty.
        ReDim Preserve parts(Math.Max(UBound(parts), 4))
        Dim clientIndex As Long = 0
        ' A non-numeric slot field gives 0, which is the slot that is never allocated.
        clientIndex = CLng(Val(parts(0)))
        Dim command As Long = 0
        Try
            command = CLng(Val(parts(1)))
        Catch ex As Exception
        End Try
        ' Drop-off, dispatch and sign commands count only on a connection that has logged in.
        If command > 1007 AndAlso Not clients(CInt(clientIndex)).LoggedIn Then command = 0
        Select Case command
            Case 1001
                HandleLogin(sender.ToString().Trim(), clientIndex)
                AppendLog(ResourceStrings.zuo(63012) & parts(2))
            Case 1005
                SendFirstListReply(sender.ToString().Trim(), clientIndex)
                AppendLog(ResourceStrings.zuo(63036))
            Case 1007
                SendThirdListReply(sender.ToString().Trim(), clientIndex)
                AppendLog(ResourceStrings.zuo(63064))
            Case 1014
                HandleDropOffCommand(sender.ToString().Trim(), clientIndex)
                AppendLog(ResourceStrings.zuo(63090) & parts(3))
            Case 1019
                HandleDispatchCommand(sender.ToString().Trim(), clientIndex)
                AppendLog(ResourceStrings.zuo(63104) & parts(4))
            Case 1023
                HandleSignCommand(sender.ToString().Trim(), clientIndex)
                AppendLog(ResourceStrings.zuo(63118) & parts(3))
            Case Else
                AppendLog(ResourceStrings.zuo(63132))
        End Select
    End Sub

    ''' <summary>
    ''' Accepts a bill number only if its character count equals one of the comma-separated numbers
    ''' in LocalStorage.ProductKey. With "12,15", a 12- or 15-character number passes and a
    ''' 13-character one fails. Entries that are not numbers read as 0 through Val. The characters
    ''' of the bill number are not checked.
    ''' </summary>
    Private Function IsValidBillNumber(billNumber As String) As Boolean
        Dim lengths() As String = LocalStorage.ProductKey.Split(","c)
        Try
            If lengths.Length > 0 Then
                For i As Integer = 0 To lengths.Length - 1
                    If Len(billNumber) = Val(lengths(i)) Then
                        Return True
                    End If
                Next
                Return False
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Handles command 1019, whose fields 2 to 4 are operator code, employee code and bill number.
    ''' The reply is 1020 followed by a result code and the bill number. The result is 1021 when
    ''' SaveDispatch returns 1, and 1022 when it returns 0, when the bill length is rejected, or
    ''' when any field is missing or empty.
    ''' </summary>
    Private Sub HandleDispatchCommand(message As String, clientIndex As Long)
        Dim result As Long = 0
        Dim operatorCode As String = ""
        Dim billNumber As String = ""
        Dim employeeCode As String = ""
        Dim parts() As String = message.Trim().Split("|"c)
        ' A message with fewer than five fields leaves all three values empty, which leads to the
        ' final reject branch.
        If parts.Length >= 5 Then
            operatorCode = parts(2)
            employeeCode = parts(3)
            billNumber = parts(4)
        End If
        If billNumber <> "" And operatorCode <> "" And employeeCode <> "" Then
            If IsValidBillNumber(billNumber) Then
                result = SaveDispatch(billNumber, operatorCode, employeeCode)
                Select Case result
                    Case 0
                        SendReply((1020L).ToString() & ResourceStrings.zuo(62984) & (1022L).ToString() & ResourceStrings.zuo(62984) & billNumber, clientIndex)
                    Case 1
                        SendReply((1020L).ToString() & ResourceStrings.zuo(62984) & (1021L).ToString() & ResourceStrings.zuo(62984) & billNumber, clientIndex)
                End Select
            Else
                SendReply((1020L).ToString() & ResourceStrings.zuo(62984) & (1022L).ToString() & ResourceStrings.zuo(62984) & billNumber, clientIndex)
            End If
        Else
            SendReply((1020L).ToString() & ResourceStrings.zuo(62984) & (1022L).ToString() & ResourceStrings.zuo(62984) & billNumber, clientIndex)
        End If
    End Sub

    ''' <summary>
    ''' Handles command 1023, whose fields 2 to 4 are operator code, bill number and signer. The
    ''' reply is 1024 followed by a result code and the bill. From SaveSignature, 1 gives 1025, 0
    ''' gives 1026, 2 gives 1027, 3 gives 1028 and 4 gives 1029. Invalid or missing input also gives
    ''' 1026.
    ''' </summary>
    Private Sub HandleSignCommand(message As String, clientIndex As Long)
        Dim result As Long = 0
        Dim operatorCode As String = ""
        Dim billNumber As String = ""
        Dim signer As String = ""
        Dim parts() As String = message.Trim().Split("|"c)
        If parts.Length >= 5 Then
            operatorCode = parts(2)
            billNumber = parts(3)
            signer = parts(4)
        End If
        If billNumber <> "" And operatorCode <> "" And signer <> "" Then
            If IsValidBillNumber(billNumber) Then
                result = SaveSignature(billNumber, operatorCode, signer)
                Select Case result
                    Case 0
                        SendReply((1024L).ToString() & ResourceStrings.zuo(62984) & (1026L).ToString() & ResourceStrings.zuo(62984) & billNumber, clientIndex)
                    Case 1
                        SendReply((1024L).ToString() & ResourceStrings.zuo(62984) & (1025L).ToString() & ResourceStrings.zuo(62984) & billNumber, clientIndex)
                    Case 2
                        SendReply((1024L).ToString() & ResourceStrings.zuo(62984) & (1027L).ToString() & ResourceStrings.zuo(62984) & billNumber, clientIndex)
                    Case 3
                        SendReply((1024L).ToString() & ResourceStrings.zuo(62984) & (1028L).ToString() & ResourceStrings.zuo(62984) & billNumber, clientIndex)
                    Case 4
                        SendReply((1024L).ToString() & ResourceStrings.zuo(62984) & (1029L).ToString() & ResourceStrings.zuo(62984) & billNumber, clientIndex)
                End Select
            Else
                SendReply((1024L).ToString() & ResourceStrings.zuo(62984) & (1026L).ToString() & ResourceStrings.zuo(62984) & billNumber, clientIndex)
            End If
        Else
            SendReply((1024L).ToString() & ResourceStrings.zuo(62984) & (1026L).ToString() & ResourceStrings.zuo(62984) & billNumber, clientIndex)
        End If
    End Sub

    ''' <summary>
    ''' Exceptions from a closed or freed slot are swallowed, so a reply to a client that has gone
    ''' is dropped.
    ''' </summary>
    Private Sub SendReply(message As String, clientIndex As Long)
        Try
            Dim data() As Byte = Encoding.UTF8.GetBytes(message)
            clients(CInt(clientIndex)).Connection.Send(data)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles command 1001, whose fields 2 to 4 are user name, password and store code. A store
    ''' code that differs from the local account's WangDianDaiMa is refused with 1004 before the
    ''' database is touched. Valid credentials log the slot in with 1002 if the account's GuanLiYuan
    ''' equals a fixed resource string, whatever its store, or if its own WangDianDaiMa matches the
    ''' local one; otherwise the reply is 1003. Bad credentials also get 1003.
    ''' </summary>
    Private Sub HandleLogin(message As String, clientIndex As Long)
        Dim parts() As String = message.ToString().Trim().Split("|"c)
        Dim userName As String = ""
        Dim password As String = ""
        Dim storeCode As String = ""
        If parts.Length >= 5 Then
            storeCode = parts(4)
            userName = parts(2)
            password = parts(3)
        End If
        If storeCode <> CType(LocalStorage.Options, UserAccount).WangDianDaiMa Then
            SendReply((1004L).ToString() & ResourceStrings.zuo(63150), clientIndex)
        Else
            Dim conn As DatabaseConnector = New DatabaseConnector(cw.ln.LoadMode.MySql)
            conn.MySqlLink.ApplySettings(resourceLoader)
            conn.TryOpen()
            If StaffDataAccess.ValidateInput(userName, password, conn.GetMySqlConnection()) Then
                Dim account As UserAccount = New UserAccount()
                account = StaffDataAccess.LoadStaffRecord(userName, conn.GetMySqlConnection())
                If account.GuanLiYuan = ResourceStrings.zuo(61660) Then
                    SendReply((1002L).ToString() & ResourceStrings.zuo(63198), clientIndex)
                    ' Setting LoggedIn is what unlocks commands above 1007 for this slot in
                    ' OnCommandTick.
                    clients(CInt(clientIndex)).LoggedIn = True
                ElseIf account.WangDianDaiMa <> CType(LocalStorage.Options, UserAccount).WangDianDaiMa Then
                    SendReply((1003L).ToString() & ResourceStrings.zuo(63170), clientIndex)
                Else
                    SendReply((1002L).ToString() & ResourceStrings.zuo(63198), clientIndex)
                    clients(CInt(clientIndex)).LoggedIn = True
                End If
            Else
                SendReply((1003L).ToString() & ResourceStrings.zuo(63214), clientIndex)
            End If
            ' The connection is closed on every path that opened it.
            conn.TryClose()
        End If
    End Sub

    ''' <summary>
    ''' Answers 1005 with 1006 followed by each firstList entry, each preceded by the separator
    ''' string. If the last load did not succeed, only the bare code is sent. Send is called
    ''' directly rather than through SendReply, so its exceptions reach the caller. The request text
    ''' is not read.
    ''' </summary>
    Private Sub SendFirstListReply(message As String, clientIndex As Long)
        Dim reply As String
        Dim data() As Byte
        Dim code As Long = 1006
        reply = code.ToString()
        If sendFirstList Then
            For i As Long = 0 To UBound(firstList, 1)
                reply = reply & ResourceStrings.zuo(62984) & firstList(CInt(i))
            Next
        End If
        AppendLog(reply)
        data = Encoding.UTF8.GetBytes(reply)
        clients(CInt(clientIndex)).Connection.Send(data)
    End Sub

    ''' <summary>
    ''' Answers 1007 in the same way: 1008 followed by the thirdList entries, but only when
    ''' sendThirdList is True.
    ''' </summary>
    Private Sub SendThirdListReply(message As String, clientIndex As Long)
        Dim reply As String
        Dim data() As Byte
        Dim code As Long = 1008
        reply = code.ToString()
        If sendThirdList Then
            For i As Long = 0 To UBound(thirdList, 1)
                reply = reply & ResourceStrings.zuo(62984) & thirdList(CInt(i))
            Next
        End If
        AppendLog(reply)
        data = Encoding.UTF8.GetBytes(reply)
        clients(CInt(clientIndex)).Connection.Send(data)
    End Sub

    ''' <summary>
    ''' Handles command 1014, whose fields 2 to 4 are operator code, bill number and previous
    ''' station. The reply is 1015 followed by a result code and the bill. From SaveDropOff, 1 gives
    ''' 1016, 0 gives 1017 and 2 gives 1018. Invalid or missing input gives 1017.
    ''' </summary>
    Private Sub HandleDropOffCommand(message As String, clientIndex As Long)
        Dim result As Long = 0
        Dim operatorCode As String = ""
        Dim billNumber As String = ""
        Dim previousStation As String = ""
        Dim parts() As String = message.Trim().Split("|"c)
        If parts.Length >= 5 Then
            operatorCode = parts(2)
            billNumber = parts(3)
            previousStation = parts(4)
        End If
        If billNumber <> "" And operatorCode <> "" And previousStation <> "" Then
            If IsValidBillNumber(billNumber) Then
                result = SaveDropOff(billNumber, operatorCode, previousStation)
                Select Case result
                    Case 0
                        SendReply((1015L).ToString() & ResourceStrings.zuo(62984) & (1017L).ToString() & ResourceStrings.zuo(62984) & billNumber, clientIndex)
                    Case 1
                        SendReply((1015L).ToString() & ResourceStrings.zuo(62984) & (1016L).ToString() & ResourceStrings.zuo(62984) & billNumber, clientIndex)
                    Case 2
                        SendReply((1015L).ToString() & ResourceStrings.zuo(62984) & (1018L).ToString() & ResourceStrings.zuo(62984) & billNumber, clientIndex)
                End Select
            Else
                SendReply((1015L).ToString() & ResourceStrings.zuo(62984) & (1017L).ToString() & ResourceStrings.zuo(62984) & billNumber, clientIndex)
            End If
        Else
            SendReply((1015L).ToString() & ResourceStrings.zuo(62984) & (1017L).ToString() & ResourceStrings.zuo(62984) & billNumber, clientIndex)
        End If
    End Sub

    ''' <summary>
    ''' Returns 1 on success and 0 on failure, closing its connection on every path. Whether the
    ''' bill already exists for the local store decides the write call: an existing bill goes
    ''' through BuildSearchParameters with the bill and store code, and a new one goes through
    ''' BuildParameterList. The drop-off scan is passed to OrderDataAccess.BindSearchParameters only
    ''' after that call succeeds, and its result does not affect the return value.
    ''' </summary>
    Private Function SaveDropOff(billNumber As String, operatorCode As String, previousStation As String) As Long
        Dim conn As DatabaseConnector = New DatabaseConnector(cw.ln.LoadMode.MySql)
        conn.MySqlLink.ApplySettings(resourceLoader)
        conn.TryOpen()
        If MySqlDataHelper.ExistsByFields(billNumber, CType(LocalStorage.Options, UserAccount).WangDianDaiMa, conn.GetMySqlConnection()) Then
            Dim waybill As WaybillRecord = New WaybillRecord()
            ' Both branches build the same waybill and scan; only the write call differs.
            waybill = BuildWaybillRecord(billNumber, operatorCode, previousStation)
            Dim scan As ParcelScanRecord = New ParcelScanRecord()
            scan = BuildDropOffScan(waybill)
            If MySqlDataHelper.BuildSearchParameters(waybill, waybill.BillNumber, CType(LocalStorage.Options, UserAccount).WangDianDaiMa, conn.GetMySqlConnection()) Then
                OrderDataAccess.BindSearchParameters(scan, conn.GetMySqlConnection())
                conn.TryClose()
                Return 1
            Else
                conn.TryClose()
                Return 0
            End If
        Else
            Dim waybill As WaybillRecord = New WaybillRecord()
            waybill = BuildWaybillRecord(billNumber, operatorCode, previousStation)
            Dim scan As ParcelScanRecord = New ParcelScanRecord()
            scan = BuildDropOffScan(waybill)
            If MySqlDataHelper.BuildParameterList(waybill, conn.GetMySqlConnection()) Then
                OrderDataAccess.BindSearchParameters(scan, conn.GetMySqlConnection())
                conn.TryClose()
                Return 1
            Else
                conn.TryClose()
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Opens its own connection, separate from the caller's, to look up two values: the previous
    ''' station's WangDianDaiMa by station name, and the operator's XingMing by operator code.
    ''' Weight is set to zero, and the operating-station fields come from the local account.
    ''' </summary>
    Private Function BuildWaybillRecord(billNumber As String, operatorCode As String, previousStation As String) As WaybillRecord
        Dim conn As DatabaseConnector = New DatabaseConnector(cw.ln.LoadMode.MySql)
        conn.MySqlLink.ApplySettings(resourceLoader)
        conn.TryOpen()
        Dim waybill As WaybillRecord = New WaybillRecord()
        waybill.BillNumber = billNumber
        ' The date goes through Format with a resource pattern and back through CDate, so it keeps
        ' only what that pattern keeps. The dispatch and sign dates use the same conversion.
        waybill.DropOffDate = CDate(Format(LocalStorage.FirstRunTime, ResourceStrings.zuo(6256)))
        waybill.ZhongLiang = Decimal.Zero
        waybill.ShangYiWangDianMingCheng = previousStation
        waybill.ShangYiWangDianDaiMa = ShopQueries.MapShopRecord(previousStation, conn.GetMySqlConnection()).WangDianDaiMa
        waybill.CaoZuoYuanXingMing = QueryHelper.BuildRecordFromReader(operatorCode, conn.GetMySqlConnection()).XingMing
        waybill.CaoZuoDianNaoIP = LocalStorage.KeyText
        waybill.CaoZuoWangDianMingCheng = CType(LocalStorage.Options, UserAccount).Memo
        waybill.CaoZuoWangDianDaiMa = CType(LocalStorage.Options, UserAccount).WangDianDaiMa
        conn.TryClose()
        Return waybill
    End Function

    ''' <summary>
    ''' Copies the waybill into a scan record whose CaoZuoLeiXing is a fixed resource string. The
    ''' YeWuYuan fields are set empty, and the operating-station fields come from the local account.
    ''' </summary>
    Private Function BuildDropOffScan(waybill As WaybillRecord) As ParcelScanRecord
        Dim scan As ParcelScanRecord = New ParcelScanRecord()
        scan.OrderNo = waybill.BillNumber
        scan.OperationDate = waybill.DropOffDate
        scan.CaoZuoLeiXing = ResourceStrings.zuo(856)
        scan.ZhongLiang = waybill.ZhongLiang
        scan.YeWuYuanGongHao = ""
        scan.YeWuYuanXingMing = ""
        scan.CaoZuoYuanXingMing = waybill.CaoZuoYuanXingMing
        scan.CaoZuoDianNaoIP = waybill.CaoZuoDianNaoIP
        scan.CaoZuoWangDianMingCheng = CType(LocalStorage.Options, UserAccount).Memo
        scan.CaoZuoWangDianDaiMa = CType(LocalStorage.Options, UserAccount).WangDianDaiMa
        scan.ShangYiWangDianMingCheng = waybill.ShangYiWangDianMingCheng
        scan.ShangYiWangDianDaiMa = waybill.ShangYiWangDianDaiMa
        Return scan
    End Function

    ''' <summary>
    ''' Follows the same pattern as SaveDropOff, for dispatch. An existing record for the bill and
    ''' local store goes through PrepareCommand, and a new one through BuildParameters. On success
    ''' the dispatch scan is also passed on and 1 is returned; otherwise 0.
    ''' </summary>
    Private Function SaveDispatch(billNumber As String, operatorCode As String, employeeCode As String) As Long
        Dim conn As DatabaseConnector = New DatabaseConnector(cw.ln.LoadMode.MySql)
        conn.MySqlLink.ApplySettings(resourceLoader)
        conn.TryOpen()
        If ShipmentDataAccess.ExistsWithParameters(billNumber, CType(LocalStorage.Options, UserAccount).WangDianDaiMa, conn.GetMySqlConnection()) Then
            Dim delivery As DeliveryRecord = New DeliveryRecord()
            delivery = BuildDeliveryRecord(billNumber, operatorCode, employeeCode)
            Dim scan As ParcelScanRecord = New ParcelScanRecord()
            scan = BuildDispatchScan(delivery)
            If ShipmentDataAccess.PrepareCommand(delivery, delivery.WaybillNumber, CType(LocalStorage.Options, UserAccount).WangDianDaiMa, conn.GetMySqlConnection()) Then
                OrderDataAccess.BindSearchParameters(scan, conn.GetMySqlConnection())
                conn.TryClose()
                Return 1
            Else
                conn.TryClose()
                Return 0
            End If
        Else
            Dim delivery As DeliveryRecord = New DeliveryRecord()
            delivery = BuildDeliveryRecord(billNumber, operatorCode, employeeCode)
            Dim scan As ParcelScanRecord = New ParcelScanRecord()
            scan = BuildDispatchScan(delivery)
            If ShipmentDataAccess.BuildParameters(delivery, conn.GetMySqlConnection()) Then
                OrderDataAccess.BindSearchParameters(scan, conn.GetMySqlConnection())
                conn.TryClose()
                Return 1
            Else
                conn.TryClose()
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Looks up the employee by code to fill GongHao, XingMing and LianXiDianHua. It also reads the
    ''' existing waybill for this bill and the local store and copies its previous-station fields.
    ''' The operator, station and KeyText fields are copied from local storage.
    ''' </summary>
    Private Function BuildDeliveryRecord(billNumber As String, operatorCode As String, employeeCode As String) As DeliveryRecord
        Dim delivery As DeliveryRecord = New DeliveryRecord()
        Dim employee As DispatchRecord = New DispatchRecord()
        Dim conn As DatabaseConnector = New DatabaseConnector(cw.ln.LoadMode.MySql)
        conn.MySqlLink.ApplySettings(resourceLoader)
        conn.TryOpen()
        employee = QueryHelper.BuildRecordFromReaderAlt(employeeCode, conn.GetMySqlConnection())
        delivery.WaybillNumber = billNumber
        delivery.ZhongLiang = Decimal.Zero
        delivery.PaiJianRiQi = CDate(Format(LocalStorage.FirstRunTime, ResourceStrings.zuo(6256)))
        delivery.YeWuYuanGongHao = employee.GongHao
        delivery.YeWuYuanXingMing = employee.XingMing
        delivery.YeWuYuanDianHua = employee.LianXiDianHua
        Dim waybill As WaybillRecord = New WaybillRecord()
        waybill = MySqlDataHelper.MapRecordFromQuery(billNumber, CType(LocalStorage.Options, UserAccount).WangDianDaiMa, conn.GetMySqlConnection())
        delivery.ShangYiWangDianMingCheng = waybill.ShangYiWangDianMingCheng
        delivery.ShangYiWangDianDaiMa = waybill.ShangYiWangDianDaiMa
        delivery.CaoZuoWangDianDaiMa = CType(LocalStorage.Options, UserAccount).WangDianDaiMa
        delivery.CaoZuoWangDianMingCheng = CType(LocalStorage.Options, UserAccount).Memo
        delivery.CaoZuoYuanGongHao = CType(LocalStorage.Options, UserAccount).GongHao
        delivery.CaoZuoYuanXingMing = CType(LocalStorage.Options, UserAccount).XingMing
        delivery.CaoZuoDianNaoIP = LocalStorage.KeyText
        conn.TryClose()
        Return delivery
    End Function

    ''' <summary>
    ''' Copies the delivery into a scan with a fixed dispatch CaoZuoLeiXing string.
    ''' FreightCollectAmount becomes AmountDue, and the courier fields carry over from the delivery.
    ''' </summary>
    Private Function BuildDispatchScan(delivery As DeliveryRecord) As ParcelScanRecord
        Dim scan As ParcelScanRecord = New ParcelScanRecord()
        scan.OrderNo = delivery.WaybillNumber
        scan.OperationDate = delivery.PaiJianRiQi
        scan.CaoZuoLeiXing = ResourceStrings.zuo(914)
        scan.ZhongLiang = delivery.ZhongLiang
        scan.DaiShouJinE = delivery.DaiShouJinE
        scan.AmountDue = delivery.FreightCollectAmount
        scan.ShangYiWangDianMingCheng = delivery.ShangYiWangDianMingCheng
        scan.ShangYiWangDianDaiMa = delivery.ShangYiWangDianDaiMa
        scan.CaoZuoWangDianDaiMa = CType(LocalStorage.Options, UserAccount).WangDianDaiMa
        scan.CaoZuoWangDianMingCheng = CType(LocalStorage.Options, UserAccount).Memo
        scan.YeWuYuanGongHao = delivery.YeWuYuanGongHao
        scan.YeWuYuanXingMing = delivery.YeWuYuanXingMing
        scan.YeWuYuanDianHua = delivery.YeWuYuanDianHua
        scan.CaoZuoYuanGongHao = delivery.CaoZuoYuanGongHao
        scan.CaoZuoYuanXingMing = delivery.CaoZuoYuanXingMing
        scan.CaoZuoDianNaoIP = LocalStorage.KeyText
        Return scan
    End Function

    ''' <summary>
    ''' Result codes are: 2 when DataAccess7.ExecuteCheck reports the bill; 4 when MapRecord finds
    ''' no delivery for the bill and local store, seen as an empty WaybillNumber; 1 when the
    ''' signature write succeeds; and 0 when it fails. The connection is closed before each return.
    ''' </summary>
    Private Function SaveSignature(billNumber As String, operatorCode As String, signer As String) As Long
        Dim conn As DatabaseConnector = New DatabaseConnector(cw.ln.LoadMode.MySql)
        conn.MySqlLink.ApplySettings(resourceLoader)
        conn.TryOpen()
        ' ReceiptDataAccess, the twin these calls first named, has blank SQL; DataAccess7 holds the same jobs.
        If Global.DeliveryData.DataAccess7.ExecuteCheck(billNumber, conn.GetMySqlConnection()) Then
            conn.TryClose()
            Return 2
        Else
            Dim delivery As DeliveryRecord = New DeliveryRecord()
            delivery = ShipmentDataAccess.MapRecord(billNumber, CType(LocalStorage.Options, UserAccount).WangDianDaiMa, conn.GetMySqlConnection())
            If delivery.WaybillNumber = "" Then
                conn.TryClose()
                Return 4
            Else
                Dim waybill As Waybill2 = New Waybill2()
                waybill = BuildSignWaybill(delivery)
                ' These assignments run after BuildSignWaybill and replace its operator fields
                ' with the local account's. The signature is therefore recorded under the local
                ' account rather than the delivery's operator.
                waybill.QianShouRiQi = CDate(Format(LocalStorage.FirstRunTime, ResourceStrings.zuo(6256)))
                waybill.CaoZuoWangDianDaiMa = CType(LocalStorage.Options, UserAccount).WangDianDaiMa
                waybill.CaoZuoWangDianMingCheng = CType(LocalStorage.Options, UserAccount).Memo
                waybill.CaoZuoYuanGongHao = CType(LocalStorage.Options, UserAccount).GongHao
                waybill.CaoZuoYuanXingMing = CType(LocalStorage.Options, UserAccount).XingMing
                waybill.CaoZuoDianNaoIP = LocalStorage.KeyText
                ' The signer is set before BuildSignScan so that the scan carries it.
                waybill.QianShouRen = signer
                Dim scan As ParcelScanRecord = New ParcelScanRecord()
                scan = BuildSignScan(waybill)
                ' The scan is passed on only after the signature write returns True.
                If Global.DeliveryData.DataAccess7.BindAndExecute(waybill, conn.GetMySqlConnection()) Then
                    OrderDataAccess.BindSearchParameters(scan, conn.GetMySqlConnection())
                    conn.TryClose()
                    Return 1
                Else
                    conn.TryClose()
                    Return 0
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds the sign record from the delivery. QianShouZhuangTai is a fixed resource string,
    ''' FreightCollectAmount becomes DestinationPaymentAmount, and DeliveryFee becomes DispatchFee.
    ''' </summary>
    Private Function BuildSignWaybill(delivery As DeliveryRecord) As Waybill2
        Dim waybill As Waybill2 = New Waybill2()
        waybill.OrderNumber = delivery.WaybillNumber
        waybill.QianShouRiQi = CDate(Format(LocalStorage.FirstRunTime, ResourceStrings.zuo(6256)))
        waybill.QianShouZhuangTai = ResourceStrings.zuo(52376)
        waybill.ZhongLiang = delivery.ZhongLiang
        waybill.DaiShouJinE = delivery.DaiShouJinE
        waybill.DestinationPaymentAmount = delivery.FreightCollectAmount
        waybill.DispatchFee = delivery.DeliveryFee
        waybill.ShangYiWangDianMingCheng = delivery.ShangYiWangDianMingCheng
        waybill.ShangYiWangDianDaiMa = delivery.ShangYiWangDianDaiMa
        waybill.CaoZuoWangDianDaiMa = CType(LocalStorage.Options, UserAccount).WangDianDaiMa
        waybill.CaoZuoWangDianMingCheng = CType(LocalStorage.Options, UserAccount).Memo
        waybill.YeWuYuanGongHao = delivery.YeWuYuanGongHao
        waybill.YeWuYuanXingMing = delivery.YeWuYuanXingMing
        waybill.YeWuYuanDianHua = delivery.YeWuYuanDianHua
        waybill.CaoZuoYuanGongHao = delivery.CaoZuoYuanGongHao
        waybill.CaoZuoYuanXingMing = delivery.CaoZuoYuanXingMing
        waybill.CaoZuoDianNaoIP = LocalStorage.KeyText
        Return waybill
    End Function

    ''' <summary>
    ''' Builds the scan for the signing, with a fixed CaoZuoLeiXing string. DestinationPaymentAmount
    ''' becomes AmountDue, and QianShouRen is copied from the waybill.
    ''' </summary>
    Private Function BuildSignScan(waybill As Waybill2) As ParcelScanRecord
        Dim scan As ParcelScanRecord = New ParcelScanRecord()
        scan.OrderNo = waybill.OrderNumber
        scan.OperationDate = waybill.QianShouRiQi
        scan.QianShouRen = waybill.QianShouRen
        scan.CaoZuoLeiXing = ResourceStrings.zuo(972)
        scan.ZhongLiang = waybill.ZhongLiang
        scan.DaiShouJinE = waybill.DaiShouJinE
        scan.AmountDue = waybill.DestinationPaymentAmount
        scan.CaoZuoWangDianDaiMa = CType(LocalStorage.Options, UserAccount).WangDianDaiMa
        scan.CaoZuoWangDianMingCheng = CType(LocalStorage.Options, UserAccount).Memo
        scan.YeWuYuanGongHao = waybill.YeWuYuanGongHao
        scan.YeWuYuanXingMing = waybill.YeWuYuanXingMing
        scan.YeWuYuanDianHua = waybill.YeWuYuanDianHua
        scan.CaoZuoYuanGongHao = waybill.CaoZuoYuanGongHao
        scan.CaoZuoYuanXingMing = waybill.CaoZuoYuanXingMing
        scan.CaoZuoDianNaoIP = LocalStorage.KeyText
        Return scan
    End Function

    ''' <summary>
    ''' Runs on a worker thread, not the UI thread. The Boolean result of each list loader is kept
    ''' in the matching flag, which the list replies check before appending entries.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Dim conn As DatabaseConnector = New DatabaseConnector(cw.ln.LoadMode.MySql)
        conn.MySqlLink.ApplySettings(resourceLoader)
        conn.TryOpen()
        sendFirstList = ShopQueries.LoadFirstColumn(firstList, conn.GetMySqlConnection())
        sendThirdList = QueryHelper.LoadStringRows(thirdList, conn.GetMySqlConnection())
        conn.TryClose()
    End Sub

    ''' <summary>
    ''' Reruns the list load unless one is still running. RunWorkerCompleted switches this timer off
    ''' again.
    ''' </summary>
    Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        If Not BackgroundWorker1.IsBusy Then
            BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub
End Class
End Namespace
