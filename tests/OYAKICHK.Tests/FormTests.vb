' The modules hold shared state: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The window as the program makes it, shown and pointed at a listener of the test's own on
''' 127.0.0.1 that plays the base unit.
''' </summary>
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' Port 0 lets the system pick a free port; the constructor reads the chosen port back from
    ''' LocalEndpoint and types it into txtPortNo.
    ''' </summary>
    Private ReadOnly Listener As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly Form As New frmBeLinksCom()
    ''' <summary>
    ''' The unit's side of the form's connection; it is accepted on the first ReadUnit of a test and
    ''' kept, so later reads in the same test use that one connection.
    ''' </summary>
    Private Unit As Socket

    Public Sub New()
        Listener.Start()
        Form.Show()
        ' Pump waits up to 10 seconds for txtYear to be filled, which the tests take as the sign
        ' that loading is done, and only then are the address fields set.
        Pump(Function() Form.txtYear.Text <> "")
        Form.txtIP.Text = "127.0.0.1"
        Form.txtPortNo.Text = CStr(CType(Listener.LocalEndpoint, IPEndPoint).Port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The End test disposes the form itself, so Close is called only on a window that is still
        ' open.
        If Not Form.IsDisposed Then Form.Close()
        ' Unit stays Nothing in a test that never reads from the unit.
        If Unit IsNot Nothing Then Unit.Close()
        Listener.Stop()
    End Sub

    Private Shared Sub Pump(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 10)
        Dim limit As Date = Now.AddSeconds(seconds)
        ' Pump returns quietly when time runs out, so the assertion after it reports the failure;
        ' with the default 10 seconds that is about 500 rounds of 20 ms at most.
        Do Until done() Or Now > limit
            ' DoEvents runs the queued window messages, such as timer ticks, on this thread, which
            ' owns the form.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Private Shared Function Frame(ByVal body As String) As Byte()
        Return Encoding.ASCII.GetBytes(ChrW(2) & body & ChrW(3))
    End Function

    ''' <summary>Clicks the button and gives back the bytes that reached the unit.</summary>
    Private Function Received(ByVal button As Button) As Byte()
        button.PerformClick()
        Return ReadUnit()
    End Function

    Private Function ReadUnit() As Byte()
        If Unit Is Nothing Then
            ' AcceptSocket blocks until the form connects, so the connection is taken at the first
            ' read.
            Unit = Listener.AcceptSocket()
            ' With this timeout, a button that sends nothing fails the test with a SocketException
            ' instead of hanging it.
            Unit.ReceiveTimeout = 10000
        End If
        Dim buffer(4095) As Byte
        ' One Receive returns what has arrived so far, up to 4096 bytes, and Take cuts the buffer
        ' to that count, so each comparison relies on a whole frame arriving in one read.
        Return buffer.Take(Unit.Receive(buffer)).ToArray()
    End Function

    Private Function Listed() As String()
        Return Form.ListBox1.Items.Cast(Of String)().ToArray()
    End Function

    <Fact>
    Public Sub SendStartSendsMPRAndListsTheUnitsAnswer()
        Assert.Equal("親機通信テスト", Form.Text)
        Assert.Equal("TCP/IP", Form.cmbTCPSelect.Text)
        ' The three date boxes are joined with spaces and must equal today as "yyyy MM dd", so on
        ' the 7th of March the month and day boxes must read 03 and 07.
        Assert.Equal(Today.ToString("yyyy MM dd"), Form.txtYear.Text & " " & Form.txtMonth.Text & " " & Form.txtDate.Text)

        Assert.Equal(Frame("MPR"), Received(Form.Button1))
        Unit.Send(Frame("OK"))
        ' Three entries are expected: the frame as sent, the Send line and the unit's answer.
        Pump(Function() Form.ListBox1.Items.Count >= 3)

        ' The sent frame is listed with its control characters as <2> and <3>, then raw inside
        ' Send:[...], then the answer's body, each ending in CRLF.
        Assert.Equal({"<2>MPR<3>" & vbCrLf, "Send:[" & ChrW(2) & "MPR" & ChrW(3) & "]" & vbCrLf, "OK" & vbCrLf}, Listed())
        ' Each listed line goes to the ComLog that Logging.ini names.
        Dim log As String = Path.Combine(OYAKICHK.My.Application.Info.DirectoryPath, "ComLog-" & AdmLogs(T_wLog.ComLog).NowGeneration & ".log")
        ' The log line ends with the counter in parentheses followed by the text.
        Assert.EndsWith(") OK", File.ReadAllLines(log).Last())
    End Sub

    <Fact>
    Public Sub CommandButtonsSendTheirFrames()
        Form.txtCHNO.Text = "1"
        Form.txtMonth.Text = "3"
        Form.txtDate.Text = "7"
        ' The two one-day buttons send a 0xFF byte in the default encoding before their frame.
        Dim leadIn As Byte() = Encoding.Default.GetBytes(Chr(&HFF))
        Assert.Equal(leadIn.Concat(Frame("E101TL010307BB")), Received(Form.btnGet1DayTemperature))
        Assert.Equal(leadIn.Concat(Frame("E101GL010307BB")), Received(Form.btnGet1DayData))

        Dim zeros As String = New String("0"c, 24)
        ' Each pair is a button and the body its frame must carry.
        Dim commands = {
            (Form.cmdDMD, "DMD0110307"), (Form.cmdDMM, "DMM0110301"), (Form.cmdHMR, "E101HMR"),
            (Form.cmdMPR, "MPR"), (Form.cmdRS, "E101RS01"), (Form.cmdSNR, "E101SNR01"),
            (Form.cmdZNR, "E101ZNR01"), (Form.cmdCNR, "E101CNR01"), (Form.CmdRT, "E101RT01"),
            (Form.btnE101RS, "E101RS02"), (Form.btnE101RM00, "E101RM00"), (Form.btnGet1JIGENData, "E101RM00"),
            (Form.btnGTDM, "GTDM"), (Form.btnCB00, "CB00"), (Form.btnCB10, "CB10"), (Form.btnCB30, "CB30"),
            (Form.btnCB99, "CB99"), (Form.cmdAGR, "E101AGR01"),
            (Form.cmdSNW, "E101SNW0101011231" & zeros),
            (Form.cmdZNW, "E101ZNW01" & String.Concat(Enumerable.Repeat("00002359" & zeros, 4))),
            (Form.cmdCNW, "E101CNW01" & String.Concat(Enumerable.Repeat("1010", 17))),
            (Form.cmdMPW, "MPW075000950030000" & "20304050" & "OFF"),
            (Form.cmdAGW, "E101AGW01" & New String("0"c, 48))}
        For Each button In commands
            ' The button's name is put in front of both sides, so a mismatch shows which button
            ' failed.
            Assert.Equal(button.Item1.Name & ":" & Encoding.ASCII.GetString(Frame(button.Item2)),
                         button.Item1.Name & ":" & Encoding.ASCII.GetString(Received(button.Item1)))
        Next
    End Sub

    <Fact>
    Public Sub TypedCommandIsTrimmedAndFramed()
        Form.txtSendData1.Text = "  ABC "
        ' Leading and trailing spaces are trimmed before framing.
        Assert.Equal(Frame("ABC"), Received(Form.btnSend1))

        ' A double-byte character is listed as it was typed.
        Form.txtSendData1.Text = "あ"
        Received(Form.btnSend1)
        Assert.Contains("<2>あ<3>" & vbCrLf, Listed())
    End Sub

    <Fact>
    Public Sub AutoGTDMSendsGTDMOnThe60thTick()
        Dim ticks As Integer = 0
        Dim sentAt As Integer = 0
        ' The handler counts ticks and records the first tick after which GTDM is in the list.
        AddHandler Form.tmrAuto.Tick,
            Sub()
                ticks += 1
                If sentAt = 0 And Form.ListBox1.Items.Contains("<2>GTDM<3>" & vbCrLf) Then sentAt = ticks
            End Sub
        Form.BtnAutoGTDM.PerformClick()
        ' 60 ticks of the form's one second would take a minute.
        Form.tmrAuto.Interval = 10
        Pump(Function() sentAt > 0, 30)

        ' GTDM must go out on the 60th tick exactly, not earlier or later.
        Assert.Equal(60, sentAt)
        Assert.Equal(Frame("GTDM"), ReadUnit())

        ' A second click stops it.
        Form.BtnAutoGTDM.PerformClick()
        Assert.False(Form.tmrAuto.Enabled)
    End Sub

    <Fact>
    Public Sub EndClosesTheWindowAndTheConnection()
        ' Received makes sure the connection has been accepted before End is clicked.
        Received(Form.Button1)
        Form.btnEnd.PerformClick()
        Pump(Function() Form.IsDisposed)

        Assert.True(Form.IsDisposed)
        ' Receive returning 0 bytes means the form closed the connection in order.
        Assert.Equal(0, Unit.Receive(New Byte(15) {}))
    End Sub

    <Fact>
    Public Sub RS232CWithAMissingPortListsTheErrors()
        Form.cmbTCPSelect.SelectedIndex = 1
        ' This port does not exist, so opening it fails.
        Form.txtComm.Text = "/dev/ttyNoSuchPort"
        Form.cmsRSOPEN.PerformClick()
        ' The link choice is locked even though the open failed.
        Assert.False(Form.cmbTCPSelect.Enabled)
        Assert.StartsWith("DoRSOpen:", Listed().Single())

        ' Send opens the port again, so the list gains the frame, a new open error and the send
        ' error at entries 1 to 3.
        Form.Button1.PerformClick()
        Assert.Equal("<2>MPR<3>" & vbCrLf, Listed()(1))
        Assert.StartsWith("DoRSOpen:", Listed()(2))
        Assert.StartsWith("DoSendRS232C:", Listed()(3))

        ' A baud rate that is no number is listed too.
        Form.txtBaudRate.Text = ""
        Form.Button1.PerformClick()
        ' Entry 4 is the frame, and the error about the empty baud rate is listed at entry 5 as an
        ' open error.
        Assert.StartsWith("DoRSOpen:", Listed()(5))
    End Sub
End Class
