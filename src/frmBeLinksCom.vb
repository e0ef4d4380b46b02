''' <summary>
''' Builds device commands from buttons and text boxes, wraps each in STX/ETX (the day-data fetches
''' add a leading Chr(&amp;HFF)), and sends it over either a TCP client or a serial port, listing
''' and logging every frame. Every send goes through DoSendBeOneCommandCommon, which fixes the
''' transport on the first send, echoes the frame, and then either tries TCP up to twice or writes
''' to the serial port, opening the connection on demand in both cases. TCP replies are polled by
''' tmrTCP, which writes a marker into txtEventTCP so that its TextChanged handler runs
''' DoTCP_DataReceive on the UI thread. Serial replies arrive in SerialPort1_DataReceived. Both
''' paths pass received characters one at a time to Rcv1Proc, while Timer1 lists whatever
''' DoRingBuffer_GetData yields every 500 ms. tmrAuto can repeat the GTDM command once every sixty
''' one-second ticks.
''' </summary>
Public Class frmBeLinksCom

    Private Declare Sub Sleep Lib "kernel32" Alias "Sleep" (ByVal dwMilliseconds As Long)
    ''' <summary>
    ''' Only the serial path uses this pair: outgoing text is encoded as Shift-JIS, and incoming
    ''' bytes are converted from Shift-JIS to UTF-16. The TCP path uses Encoding.Default instead.
    ''' </summary>
    Dim encUni As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-16")
    Dim encSjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift-jis")
    ''' <summary>
    ''' DoTCPOpen and DoTCPClose set this to Nothing. DoSendTCP fetches it again from objTcpClient
    ''' before each write, and DoTCP_DataReceive reads from whatever it holds at that time.
    ''' </summary>
    Private objNetStream As Net.Sockets.NetworkStream
    Private objTcpClient As Net.Sockets.TcpClient
    Public G_TCP As Boolean = True
    Private G_MyPath As String
    Public G_ConnectRS232C_Port As String
    Public G_RS232CBaudRate As Long
    Public G_RS232CDataBits As Long
    Public G_RS232CParity As Long
    Public G_RS232CStopBits As Long

    ''' <summary>
    ''' Holds 0 while closed and 1 once Connect has succeeded. DoSendTCP opens the connection when
    ''' it is 0, DoTCP_DataReceive returns at once when it is 0, and FormClosed only closes TCP when
    ''' it is non-zero.
    ''' </summary>
    Private G_TCPOpenFlag As Integer
    Private G_SendIP As String
    Private G_SendPortNo As Long
    Private Loc_Rcv As String
    ''' <summary>
    ''' Staging list for serial input; it is cleared right after each copy, so it holds at most one
    ''' byte between loop passes.
    ''' </summary>
    Private Loc_lByte As New List(Of Byte)
    ''' <summary>
    ''' Frame delimiters 0x02 and 0x03, wrapped around every command by DoSendBeOneCommand and
    ''' DoSendBeOneCommandFF.
    ''' </summary>
    Private STX As String = Chr(&H2)
    Private ETX As String = Chr(&H3)
    Private G_strToday As String

    ''' <summary>
    ''' tmrTCP_Tick writes this marker into txtEventTCP. Any other non-empty text is wiped without a
    ''' receive.
    ''' </summary>
    Private Const C_TCP_EVENT As String = "#TCPEVENT#"
    ''' <summary>
    ''' Counts tmrAuto ticks; it returns to 0 when the timer is toggled and after each GTDM send.
    ''' </summary>
    Private Loc_TMRAUTO_Cnt As Integer = 0

    Private Sub frmBeLinksCom_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    End Sub
    ''' <summary>
    ''' The first send fixes the transport: the combo is disabled afterwards, so later sends keep
    ''' the same G_TCP whatever the combo shows.
    ''' </summary>
    Private Sub DoSelectTcpRs232C()
        If cmbTCPSelect.Enabled = True Then
            If cmbTCPSelect.SelectedIndex = 0 Then
                G_TCP = True
            Else
                G_TCP = False
            End If
        End If
        cmbTCPSelect.Enabled = False
    End Sub

    Private Sub frmBeLinksCom_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Which connection is closed depends only on G_TCP. Before the first send it still holds
        ' the False set at load, so the serial close runs even when TCP/IP is shown.
        If G_TCP = True Then
            If G_TCPOpenFlag <> 0 Then
                DoTCPClose()
            End If
        Else
            Call DoRSClose()
        End If
    End Sub

    Private Sub frmBeLinksCom_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub
    Private Sub frmBeLinksCom_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        cmbTCPSelect.Items.Clear()
        cmbTCPSelect.Items.Add("TCP/IP")
        cmbTCPSelect.Items.Add("RS232C")
        cmbTCPSelect.SelectedIndex = 0
        ' The combo shows TCP/IP, but the real choice is only made on the first send. Until then,
        ' FormClosed treats the form as serial.
        G_TCP = False  'RS232C 
        Call DoInit()
        G_TCPOpenFlag = 0
        ' Today is converted with the current culture's date format. The slices take characters
        ' 1–4, 6–7 and 9–10, which fit a year-first layout such as yyyy/MM/dd.
        G_strToday = Today
        Me.txtYear.Text = Mid(G_strToday, 1, 4)
        Me.txtMonth.Text = Mid(G_strToday, 6, 2)
        Me.txtDate.Text = Mid(G_strToday, 9, 2)
        ListBox1.Items.Clear()
        ListBox1.HorizontalScrollbar = True

        ' Starts draining received data into the list every 500 ms for the life of the form.
        Timer1.Interval = 500
        Timer1.Enabled = True   '定期受信処理の GO 

    End Sub

    Private Sub btnGet1DayTemperature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGet1DayTemperature.Click
        Dim sCommand As String
        ' With channel 3, month 4 and date 9, this gives "E101TL030409BB". Val turns blank input
        ' into 0 ("00"), and values above 99 keep all their digits.
        sCommand = "E101TL" & Format(Val(Me.txtCHNO.Text), "00") & Format(Val(Me.txtMonth.Text), "00") & Format(Val(Me.txtDate.Text), "00") & "BB"
        Call DoSendBeOneCommandFF(sCommand)
    End Sub
    Private Sub btnGet1DayData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGet1DayData.Click
        Dim sCommand As String
        sCommand = "E101GL" & Format(Val(Me.txtCHNO.Text), "00") & Format(Val(Me.txtMonth.Text), "00") & Format(Val(Me.txtDate.Text), "00") & "BB"
        Call DoSendBeOneCommandFF(sCommand)
    End Sub

    Private Sub btnGet1DayDataKOKI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGet1DayDataKOKI.Click
        Dim sCommand As String
        Dim nResult As Integer
        ' Cancel sends nothing. This command carries no channel number, only month and date.
        nResult = MsgBox("子機直接接続によるデータ取得です。よろしいですか。", MsgBoxStyle.OkCancel, "データ取得")
        If nResult = MsgBoxResult.Ok Then
            sCommand = "RM" & Format(Val(Me.txtMonth.Text), "00") & Format(Val(Me.txtDate.Text), "00") & "BB"
            Call DoSendBeOneCommandFF(sCommand)
        End If
    End Sub

    Private Sub btnGet1JIGENData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGet1JIGENData.Click
        Dim sCommand As String
        Dim nResult As Integer
        ' A value of 1 equals MsgBoxResult.Ok, so the command is always sent, and without the 0xFF
        ' prefix used by the other data fetches.
        nResult = 1
        If nResult = MsgBoxResult.Ok Then
            sCommand = "E101RM00"
            Call DoSendBeOneCommand(sCommand)
        End If
    End Sub

    Private Sub cmdDMD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDMD.Click
        Dim sCommand As String
        ' With month 4 and date 9 this gives "DMD0110409".
        sCommand = "DMD011" & Format(Val(Me.txtMonth.Text), "00") & Format(Val(Me.txtDate.Text), "00")
        Call DoSendBeOneCommand(sCommand)
    End Sub
    Private Sub cmdDMM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDMM.Click
        Dim sCommand As String
        ' The day is fixed at 01, so only the month comes from the form.
        sCommand = "DMM011" & Format(Val(Me.txtMonth.Text), "00") & "01"
        Call DoSendBeOneCommand(sCommand)
    End Sub

    Private Sub cmdHMR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHMR.Click
        Dim sCommand As String
        sCommand = "E101HMR"
        Call DoSendBeOneCommand(sCommand)
    End Sub
    Private Sub cmdMPR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMPR.Click
        Dim sCommand As String
        sCommand = "MPR"
        Call DoSendBeOneCommand(sCommand)
    End Sub

    Private Sub cmdRS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRS.Click
        Dim sCommand As String
        sCommand = "E101RS" & Format(Val(Me.txtCHNO.Text), "00")
        Call DoSendBeOneCommand(sCommand)
    End Sub
    Private Sub btnE101RS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnE101RS.Click
        Dim sCommand As String

        ' Format(2, "00") yields "02", so this button always asks for channel 02, unlike cmdRS
        ' which reads txtCHNO.
        sCommand = "E101RS" & Format(2, "00")
        Call DoSendBeOneCommand(sCommand)

    End Sub
    Private Sub btnE101RM00_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnE101RM00.Click
        Dim sCommand As String
        sCommand = "E101RM" & Format(0, "00")
        Call DoSendBeOneCommand(sCommand)
    End Sub

    Private Sub btnGTDM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGTDM.Click
        Dim sCommand As String
        sCommand = "GTDM"
        Call DoSendBeOneCommand(sCommand)
    End Sub
    Private Sub btnCB00_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCB00.Click
        Dim sCommand As String
        sCommand = "CB00"
        Call DoSendBeOneCommand(sCommand)
    End Sub
    Private Sub btnCB10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCB10.Click
        Dim sCommand As String
        sCommand = "CB10"
        Call DoSendBeOneCommand(sCommand)
    End Sub
    Private Sub btnCB30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCB30.Click
        Dim sCommand As String
        sCommand = "CB30"
        Call DoSendBeOneCommand(sCommand)
    End Sub
    Private Sub btnCB99_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCB99.Click
        Dim sCommand As String
        sCommand = "CB99"
        Call DoSendBeOneCommand(sCommand)
    End Sub

    Private Sub cmsRSOPEN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsRSOPEN.Click
        ' This only acts while the transport is not yet fixed. Choosing TCP/IP just sets the flag
        ' and leaves the combo enabled. RS232C opens the port now and locks the combo, just as a
        ' first send would.
        If cmbTCPSelect.Enabled = True Then
            If cmbTCPSelect.SelectedIndex = 0 Then
                G_TCP = True
            Else
                cmbTCPSelect.SelectedIndex = 1
                G_TCP = False
                Call DoRSOpen()
                cmbTCPSelect.Enabled = False
            End If
        End If
    End Sub

    Private Sub txtEventTCP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEventTCP.TextChanged
        ' Clearing the box on the last line re-fires this handler with empty text, and that call
        ' ends here.
        If txtEventTCP.Text = "" Then
            Exit Sub
        End If
        If txtEventTCP.Text <> C_TCP_EVENT Then
            txtEventTCP.Text = ""
            Exit Sub
        End If
        '非同期らしい
        Call DoTCP_DataReceive()
        ' The marker is cleared only after the receive finishes. While the receive runs,
        ' tmrTCP_Tick sees non-empty text and skips, so the DoEvents call in the receive loop
        ' cannot start a second receive.
        txtEventTCP.Text = ""

    End Sub

    Private Sub tmrTCP_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTCP.Tick
        '------------------------------------------------
        '   TCP の電文到着は、この処理を経由する
        '------------------------------------------------

        If txtEventTCP.Text <> "" Then
            '参照しちゃってる
            Exit Sub
        End If
        ' Setting the text raises TextChanged at once on the UI thread, which runs the receive.
        txtEventTCP.Text = C_TCP_EVENT
        Exit Sub
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        '-------------------------------------------------------------------------------
        '   受信したデータで、リングバッファにあるもの
        '-------------------------------------------------------------------------------
        Dim sGetData As String
        ' Stops when IsRingBufferAnyData returns 0, or when DoRingBuffer_GetData returns an empty
        ' string, which also ends this tick.
        While (IsRingBufferAnyData() <> 0)
            sGetData = DoRingBuffer_GetData()
            If sGetData = "" Then
                Exit Sub
            End If
            Call DoDispText(sGetData)
        End While
    End Sub

    Public Sub DoInit()
        ' The trailing backslash lets file names be appended directly to G_MyPath.
        G_MyPath = My.Application.Info.DirectoryPath & "\"
        Call LoggingInit()
        Call DoRingBuffer_Init()
        ' DoRSOpen copies these into SerialPort1: 8 data bits, 0 as Parity.None and 1 as
        ' StopBits.One.
        G_RS232CDataBits = 8
        G_RS232CParity = 0
        G_RS232CStopBits = 1

        Loc_Rcv = ""
        Rxmode_1 = 0            'BeLinksの受信モード初期化
    End Sub

    ''' <summary>
    ''' SerialPort raises DataReceived on a worker thread, not the UI thread, so Rcv1Proc is called
    ''' from there.
    ''' </summary>
    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        'http://www.cqpub.co.jp/interface/back_number/2008/04/pdf/200804092Spe.pdf

        Dim len As Integer = SerialPort1.BytesToRead
        ' When BytesToRead is 0, buff is an empty array and the loop below does not run.
        Dim buff(len - 1) As Byte

        '受信バッファのデータをすべて読む
        SerialPort1.Read(buff, 0, len)

        '読んだデータをテキストボックスに表示する
        Dim i As Integer
        ' Each byte is added, copied out and cleared before the next one. For 3 received bytes,
        ' Rcv1Proc is called three times, each with one decoded character.
        For i = 0 To buff.Length - 1
            Loc_lByte.Add(buff(i))

            Dim SJIS As Byte()
            ReDim SJIS(Loc_lByte.Count - 1)
            For II = 0 To Loc_lByte.Count - 1
                SJIS(II) = Loc_lByte(II)
            Next

            Loc_lByte.Clear()

            ' The conversion works on the single byte just copied, not on the whole read.
            Dim UTF16 As Byte() = System.Text.Encoding.Convert(encSjis, encUni, SJIS)

            '文字列を画面に表示
            Loc_Rcv = encUni.GetString(UTF16)
            Call Rcv1Proc(Loc_Rcv)

        Next
    End Sub

    Private Sub DoRSOpen()
        G_ConnectRS232C_Port = Me.txtComm.Text

        Try
            ' A non-numeric baud rate throws here. The message is listed with the "DoRSOpen:"
            ' prefix and the port stays closed.
            G_RS232CBaudRate = CInt(Me.txtBaudRate.Text)
            SerialPort1.PortName = G_ConnectRS232C_Port
            SerialPort1.BaudRate = G_RS232CBaudRate
            SerialPort1.DataBits = G_RS232CDataBits
            ' The Long settings are assigned to the Parity and StopBits enums by numeric value.
            SerialPort1.Parity = G_RS232CParity
            SerialPort1.StopBits = G_RS232CStopBits

            If SerialPort1.IsOpen = True Then
            End If
            ' Open runs only after every setting is assigned, so the port starts with these
            ' values.
            SerialPort1.Open()
        Catch ex As Exception
            Call DoDispText("DoRSOpen:" & ex.Message)
        End Try
    End Sub
    Private Sub DoRSClose()
        If SerialPort1.IsOpen = True Then
            SerialPort1.Close()
        End If
    End Sub
    Private Sub DoSendRS232C(ByVal buff As String)
        ' The port is opened on first use. If opening fails, the Write below throws and is
        ' reported with the "DoSendRS232C:" prefix.
        If SerialPort1.IsOpen = False Then
            Call DoRSOpen()
        End If
        ' Loc_Rcv is cleared before every serial send.
        Loc_Rcv = ""

        Try
            Dim sjisBuff As Byte() = encSjis.GetBytes(buff)
            '文字列を送信
            SerialPort1.Write(sjisBuff, 0, sjisBuff.Length)
        Catch ex As Exception
            Call DoDispText("DoSendRS232C:" & ex.Message)
        End Try

    End Sub
    Private Sub DoTCPOpen()
        ' IP and port are read fresh on each open. A non-numeric port gives 0 through Val.
        G_SendIP = txtIP.Text
        G_SendPortNo = Val(Me.txtPortNo.Text)

        Try
            objTcpClient = New Net.Sockets.TcpClient
            ' A failed Connect is dropped silently, and the flag and tmrTCP stay off. The next
            ' GetStream in DoSendTCP then throws, which starts the retry in
            ' DoSendBeOneCommandCommon.
            objTcpClient.Connect(G_SendIP, CInt(G_SendPortNo))
            objNetStream = Nothing
            G_TCPOpenFlag = 1
            ' Polling for replies starts only after a successful connect.
            tmrTCP.Enabled = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DoTCPClose()
        ' The timer is stopped before closing, so no receive tick reaches a closed client.
        tmrTCP.Enabled = False
        Try
            objTcpClient.Close()
            objNetStream = Nothing
        Catch ex As Exception
        End Try
        ' The flag is reset even when Close threw, so the next send reconnects.
        G_TCPOpenFlag = 0
    End Sub
    ''' <summary>
    ''' Polls the stream in reads of up to 256 bytes, decoded with the system default code page.
    ''' After a failure the connection is closed and logged to ComLog, and whatever was read so far
    ''' is still handed on below.
    ''' </summary>
    Private Sub DoTCP_DataReceive()
        Dim Buff(255) As Byte
        Dim rcvchr As String
        Dim Rcv As String
        Dim result As Integer

        ' Does nothing while no connection is open.
        If G_TCPOpenFlag = 0 Then
            Exit Sub
        End If

        Rcv = Nothing
        Try
            Do While True
                ' Reads as long as data is waiting, then takes the else branch to decide whether
                ' to stop.
                If objNetStream.DataAvailable = True Then
                    result = objNetStream.Read(Buff, 0, Buff.Length)
                    Rcv = Rcv & System.Text.Encoding.Default.GetString(Buff).Substring(0, result)
                Else

                    ' None of the code here sets ReadTimeout, and NetworkStream defaults it to
                    ' Infinite (-1). So the loop ends as soon as no data is waiting, before the
                    ' Recv display below.
                    If objNetStream.ReadTimeout <> 0 Then
                        Exit Do
                    End If

                    If Rcv Is Nothing = False Then
                        Call DoDispText("Recv:[" & Rcv & "]")
                        Exit Do
                    End If
                End If

                ' Lets other UI messages run between reads. A tmrTCP tick in this gap sees the
                ' marker still set and skips.
                My.Application.DoEvents()
            Loop

        Catch ex As Exception
            Call DoTCPClose()
            MsgBox(ex.Message)

            Logging.Write_Logging(T_wLog.ComLog, ex.Message)
        End Try
        ' In VB, Nothing compares equal to "", so the method also ends here when nothing was read.
        If Rcv = "" Then
            Exit Sub
        End If

        '---------------------------------------
        '   電文を１Byte ずつ切り出し処理
        '---------------------------------------
        Dim J As Integer
        ' Each character goes to Rcv1Proc on its own, in arrival order.
        For J = 1 To Rcv.Length
            rcvchr = Mid(Rcv, J, 1)
            Call Rcv1Proc(rcvchr)
        Next

    End Sub
    Private Function DoSendTCP(ByVal buff As String) As Integer
        Dim Buff1() As Byte
        Dim rtnCD As Integer

        ' Opens the connection on demand. If that fails, GetStream below throws and the function
        ' returns -1.
        If G_TCPOpenFlag = 0 Then
            Call DoTCPOpen()
            My.Application.DoEvents()
        End If

        rtnCD = 0
        Try
            objNetStream = objTcpClient.GetStream()
            ' Encoded with the system default code page, unlike the serial path, which uses
            ' Shift-JIS.
            Buff1 = System.Text.Encoding.Default.GetBytes(buff)
            Call DoDispText("Send:[" & buff & "]")
            objNetStream.Write(Buff1, 0, Buff1.Length)

        Catch ex As Exception
            ' On any failure the connection is closed, the error is shown and logged, and the
            ' function returns -1. It returns 0 on success.
            Call DoTCPClose()
            MsgBox(ex.Message)

            Logging.Write_Logging(T_wLog.ComLog, ex.Message)
            rtnCD = -1

        End Try
        DoSendTCP = rtnCD
    End Function

    Private Sub DoSendBeOneCommand(ByVal strCmd As String)
        ' For "MPR" the frame is STX "MPR" ETX, five characters.
        Call DoSendBeOneCommandCommon(STX & strCmd & ETX)
    End Sub
    Private Sub DoSendBeOneCommandFF(ByVal strCmd As String)
        ' Puts Chr(&HFF) ahead of STX. Only the three day-data fetch buttons use this form.
        Call DoSendBeOneCommandCommon(Chr(&HFF) & STX & strCmd & ETX)
    End Sub
    Private Sub DoSendBeOneCommandCommon(ByVal strCmd As String)
        Dim wk As Integer
        Dim Try1 As Integer
        ' The transport is fixed before the echo and send, so both use the same G_TCP.
        Call DoSelectTcpRs232C()
        Call DoDispSendRecvText(strCmd)
        If G_TCP = True Then
            ' Trace: if the first send succeeds, wk = 0 and Try1 = 1, so the loop ends. If it
            ' fails, wk = -1 and there is one retry, and after a second failure Try1 = 0 ends the
            ' loop. KSPDelay runs after every attempt, even a successful one.
            Try1 = 2
            wk = -1
            Do While Not (wk = 0) And Try1 > 0
                wk = DoSendTCP(strCmd)
                Try1 = Try1 - 1
                Call KSPBAS1.KSPDelay(3)
            Loop
        Else
            ' The serial send has no retry and no return code; errors only show in the list.
            DoSendRS232C(strCmd)
        End If
    End Sub
    Public Sub DoDispData(ByVal str As String)
        ' Once the list passes 5000 items, it is emptied before the next add, so it starts again
        ' from one entry.
        If ListBox1.Items.Count > 5000 Then
            ListBox1.Items.Clear()
        End If

        ListBox1.Items.Add(str)
        ' Selecting the newest item keeps it scrolled into view.
        ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
    End Sub
    Public Sub DoDispText(ByVal sMsg As String)
        ' Each message is logged to ComLog before it is listed.
        Logging.Write_Logging(T_wLog.ComLog, sMsg)
        Call DoDispData(sMsg + vbCrLf)
    End Sub
    ''' <summary>
    ''' Characters below 0x20 are shown as hex in angle brackets, so a frame STX "MPR" ETX is listed as
    ''' "&lt;2&gt;MPR&lt;3&gt;".
    ''' </summary>
    Public Sub DoDispSendRecvText(ByVal sMsg1 As String)
        Dim sMsg As String
        Dim i As Long
        Dim c As Integer
        sMsg = ""
        For i = 1 To sMsg1.Length
            c = Microsoft.VisualBasic.AscW(Mid$(sMsg1, i, 1))
            If c < &H20 Then
                sMsg = sMsg & "<" & Hex(c) & ">"
            Else
                sMsg = sMsg & Mid$(sMsg1, i, 1)
            End If
        Next i
        Call DoDispText(sMsg)
    End Sub

    Private Sub cmdSNR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSNR.Click
        Dim sCommand As String
        sCommand = "E101SNR" & Format(Val(Me.txtCHNO.Text), "00")
        Call DoSendBeOneCommand(sCommand)
    End Sub

    Private Sub cmdZNR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZNR.Click
        Dim sCommand As String
        sCommand = "E101ZNR" & Format(Val(Me.txtCHNO.Text), "00")
        Call DoSendBeOneCommand(sCommand)
    End Sub

    Private Sub cmdCNR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCNR.Click
        Dim sCommand As String
        sCommand = "E101CNR" & Format(Val(Me.txtCHNO.Text), "00")
        Call DoSendBeOneCommand(sCommand)
    End Sub

    Private Sub cmdSNW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSNW.Click
        Dim sCommand As String
        sCommand = "E101SNW" & Format(Val(Me.txtCHNO.Text), "00")
        ' With channel 1 this gives "E101SNW0101011231" followed by 24 zeros.
        sCommand = sCommand & "01" & "01" & "1231"     '#SS 連動番号　　　　01 に注意
        sCommand = sCommand & "00000000"    '#E
        sCommand = sCommand & "00000000"    '#E
        sCommand = sCommand & "00000000"    '#E
        Call DoSendBeOneCommand(sCommand)
    End Sub

    Private Sub cmdZNW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZNW.Click
        Dim sCommand As String
        Dim i As Integer
        sCommand = "E101ZNW" & Format(Val(Me.txtCHNO.Text), "00")
        ' Each of the 4 passes adds 32 characters, so 128 characters follow the channel number.
        For i = 1 To 4
            sCommand = sCommand & "00002359"    '#SS 連動番号　　　　01 に注意
            sCommand = sCommand & "00000000"    '#E					zonhyo2
            sCommand = sCommand & "00000000"    '#E					zonhyo3
            sCommand = sCommand & "00000000"    '#E					zonhyo4
        Next
        Call DoSendBeOneCommand(sCommand)
    End Sub

    Private Sub cmdCNW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCNW.Click
        '↓G202書き
        '30:E101CNW01
        '入力 
        '1010　季節表記帯
        '1010　季節帳
        '1010　季節早出帯
        '1010　季節校正
        '1010　季節短帯
        '1010　時間帯制御書き込み

        Dim sCommand As String
        Dim I As Integer
        sCommand = "E101CNW" & Format(Val(Me.txtCHNO.Text), "00")
        ' The 16 groups from the loop plus the one after it make 17 "1010" groups, 68 characters.
        For I = 1 To 4
            sCommand = sCommand & "1010"
            sCommand = sCommand & "1010"
            sCommand = sCommand & "1010"
            sCommand = sCommand & "1010"
        Next
        sCommand = sCommand & "1010"
        Call DoSendBeOneCommand(sCommand)

    End Sub

    Private Sub cmdMPW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMPW.Click
        Dim sCommand As String
        sCommand = "MPW"

        ' The fields are fixed-width and have no separators: 5+5+5+2+2+2+2+3 makes 26 characters
        ' after "MPW".
        sCommand = sCommand & "07500"    '発報率
        sCommand = sCommand & "09500"    '間隔
        sCommand = sCommand & "30000"    '強制発報時間 
        sCommand = sCommand & "20"    '確認据置時間
        sCommand = sCommand & "30"    '同時発報数
        sCommand = sCommand & "40"   '発報保留
        sCommand = sCommand & "50"   '制御率
        sCommand = sCommand & "OFF"     '記録バッファフル
        Call DoSendBeOneCommand(sCommand)
    End Sub

    Private Sub cmdAGR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAGR.Click
        Dim sCommand As String
        sCommand = "E101AGR"
        sCommand = sCommand & "01"    '発報率
        Call DoSendBeOneCommand(sCommand)
    End Sub

    Private Sub cmdAGW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAGW.Click
        Dim sCommand As String
        Dim i As Integer
        Dim j As Integer
        sCommand = "E101AGW"

        sCommand = sCommand & "01"    '発報率
        ' Six rows of eight "0" characters, 48 zeros after "E101AGW01".
        For i = 1 To 6
            For j = 1 To 8
                sCommand = sCommand & "0"
            Next j
        Next i
        Call DoSendBeOneCommand(sCommand)
    End Sub

    Private Sub CmdRT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRT.Click
        Dim sCommand As String
        sCommand = "E101RT" & Format(Val(Me.txtCHNO.Text), "00")
        Call DoSendBeOneCommand(sCommand)
    End Sub

    Private Sub btnSend1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend1.Click
        Dim sCommand As String
        ' Typed data is sent as is, after trimming. STX and ETX are added by DoSendBeOneCommand.
        sCommand = Trim(txtSendData1.Text)
        If sCommand = "" Then
            MsgBox("送信データ(STX,ETX抜き)を入れてください。", MsgBoxStyle.Critical, "コマンド送信処理")
            Exit Sub
        End If
        Call DoSendBeOneCommand(sCommand)
    End Sub

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Me.Close()
    End Sub

    Private Sub cmbTCPSelect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTCPSelect.SelectedIndexChanged

    End Sub

    Private Sub btnRS232CClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRS232CClose.Click
        ' Only the port is closed. The combo stays locked and G_TCP unchanged, so the next send
        ' reopens the port through DoSendRS232C.
        Call DoRSClose()
    End Sub

    Private Sub BtnAutoGTDM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAutoGTDM.Click
        'ボタン押下でタイマー処理起動
        If tmrAuto.Enabled = True Then
            tmrAuto.Enabled = False
            Loc_TMRAUTO_Cnt = 0
        Else
            Loc_TMRAUTO_Cnt = 0
            tmrAuto.Interval = 1000
            tmrAuto.Enabled = True
        End If
    End Sub

    Private Sub tmrAuto_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAuto.Tick
        Loc_TMRAUTO_Cnt = Loc_TMRAUTO_Cnt + 1

        ' Ticks 1 to 59 return here. Tick 60 resets the count and sends, so at 1000 ms per tick
        ' GTDM goes out about once a minute.
        If Loc_TMRAUTO_Cnt < 60 Then
            Exit Sub
        End If

        Loc_TMRAUTO_Cnt = 0
        ' PerformClick runs btnGTDM_Click, so the automatic send takes the same path as a manual
        ' press.
        btnGTDM.PerformClick()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim sCommand As String
        ' Sends the same "MPR" frame as cmdMPR.
        sCommand = "MPR"
        Call DoSendBeOneCommand(sCommand)
    End Sub
End Class
