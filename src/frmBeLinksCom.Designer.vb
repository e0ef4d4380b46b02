<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeLinksCom
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBeLinksCom))
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.lblTitle03 = New System.Windows.Forms.Label
        Me.lblTitle04 = New System.Windows.Forms.Label
        Me.txtMonth = New System.Windows.Forms.TextBox
        Me.txtDate = New System.Windows.Forms.TextBox
        Me.btnGet1DayData = New System.Windows.Forms.Button
        Me.lblTitle01 = New System.Windows.Forms.Label
        Me.txtCHNO = New System.Windows.Forms.TextBox
        Me.cmdRS = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmsRSOPEN = New System.Windows.Forms.Button
        Me.cmdDMD = New System.Windows.Forms.Button
        Me.cmdHMR = New System.Windows.Forms.Button
        Me.cmdDMM = New System.Windows.Forms.Button
        Me.lblTitle02 = New System.Windows.Forms.Label
        Me.txtYear = New System.Windows.Forms.TextBox
        Me.lblTitle1 = New System.Windows.Forms.Label
        Me.lblTitle2 = New System.Windows.Forms.Label
        Me.txtIP = New System.Windows.Forms.TextBox
        Me.txtPortNo = New System.Windows.Forms.TextBox
        Me.txtEventTCP = New System.Windows.Forms.TextBox
        Me.tmrTCP = New System.Windows.Forms.Timer(Me.components)
        Me.btnGet1DayTemperature = New System.Windows.Forms.Button
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.cmdMPR = New System.Windows.Forms.Button
        Me.cmdSNR = New System.Windows.Forms.Button
        Me.cmdZNR = New System.Windows.Forms.Button
        Me.cmdCNR = New System.Windows.Forms.Button
        Me.cmdCNW = New System.Windows.Forms.Button
        Me.cmdZNW = New System.Windows.Forms.Button
        Me.cmdSNW = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdAGR = New System.Windows.Forms.Button
        Me.cmdAGW = New System.Windows.Forms.Button
        Me.cmdMPW = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.CmdRT = New System.Windows.Forms.Button
        Me.btnSend1 = New System.Windows.Forms.Button
        Me.txtSendData1 = New System.Windows.Forms.TextBox
        Me.cmbTCPSelect = New System.Windows.Forms.ComboBox
        Me.btnEnd = New System.Windows.Forms.Button
        Me.btnGet1DayDataKOKI = New System.Windows.Forms.Button
        Me.lblTitle3 = New System.Windows.Forms.Label
        Me.lblTitle4 = New System.Windows.Forms.Label
        Me.txtComm = New System.Windows.Forms.TextBox
        Me.txtBaudRate = New System.Windows.Forms.TextBox
        Me.btnGet1JIGENData = New System.Windows.Forms.Button
        Me.btnRS232CClose = New System.Windows.Forms.Button
        Me.btnE101RS = New System.Windows.Forms.Button
        Me.btnGTDM = New System.Windows.Forms.Button
        Me.btnCB00 = New System.Windows.Forms.Button
        Me.btnCB10 = New System.Windows.Forms.Button
        Me.btnCB30 = New System.Windows.Forms.Button
        Me.btnCB99 = New System.Windows.Forms.Button
        Me.btnE101RM00 = New System.Windows.Forms.Button
        Me.tmrAuto = New System.Windows.Forms.Timer(Me.components)
        Me.BtnAutoGTDM = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SerialPort1
        '
        '
        'lblTitle03
        '
        Me.lblTitle03.AutoSize = True
        Me.lblTitle03.Location = New System.Drawing.Point(154, 436)
        Me.lblTitle03.Name = "lblTitle03"
        Me.lblTitle03.Size = New System.Drawing.Size(17, 12)
        Me.lblTitle03.TabIndex = 2
        Me.lblTitle03.Text = "月"
        '
        'lblTitle04
        '
        Me.lblTitle04.AutoSize = True
        Me.lblTitle04.Location = New System.Drawing.Point(198, 436)
        Me.lblTitle04.Name = "lblTitle04"
        Me.lblTitle04.Size = New System.Drawing.Size(17, 12)
        Me.lblTitle04.TabIndex = 3
        Me.lblTitle04.Text = "日"
        '
        'txtMonth
        '
        Me.txtMonth.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtMonth.Location = New System.Drawing.Point(127, 432)
        Me.txtMonth.Name = "txtMonth"
        Me.txtMonth.Size = New System.Drawing.Size(27, 19)
        Me.txtMonth.TabIndex = 2
        '
        'txtDate
        '
        Me.txtDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtDate.Location = New System.Drawing.Point(170, 432)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Size = New System.Drawing.Size(29, 19)
        Me.txtDate.TabIndex = 3
        '
        'btnGet1DayData
        '
        Me.btnGet1DayData.BackColor = System.Drawing.Color.Yellow
        Me.btnGet1DayData.Location = New System.Drawing.Point(103, 458)
        Me.btnGet1DayData.Name = "btnGet1DayData"
        Me.btnGet1DayData.Size = New System.Drawing.Size(80, 25)
        Me.btnGet1DayData.TabIndex = 11
        Me.btnGet1DayData.Text = "GLデータ取得"
        Me.btnGet1DayData.UseVisualStyleBackColor = False
        '
        'lblTitle01
        '
        Me.lblTitle01.AutoSize = True
        Me.lblTitle01.Location = New System.Drawing.Point(10, 436)
        Me.lblTitle01.Name = "lblTitle01"
        Me.lblTitle01.Size = New System.Drawing.Size(21, 12)
        Me.lblTitle01.TabIndex = 7
        Me.lblTitle01.Text = "CH"
        '
        'txtCHNO
        '
        Me.txtCHNO.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtCHNO.Location = New System.Drawing.Point(32, 432)
        Me.txtCHNO.Name = "txtCHNO"
        Me.txtCHNO.Size = New System.Drawing.Size(31, 19)
        Me.txtCHNO.TabIndex = 0
        Me.txtCHNO.Text = "01"
        '
        'cmdRS
        '
        Me.cmdRS.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdRS.ForeColor = System.Drawing.Color.White
        Me.cmdRS.Location = New System.Drawing.Point(399, 451)
        Me.cmdRS.Name = "cmdRS"
        Me.cmdRS.Size = New System.Drawing.Size(66, 21)
        Me.cmdRS.TabIndex = 13
        Me.cmdRS.Text = "RSコマンド"
        Me.cmdRS.UseVisualStyleBackColor = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'cmsRSOPEN
        '
        Me.cmsRSOPEN.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmsRSOPEN.ForeColor = System.Drawing.Color.Red
        Me.cmsRSOPEN.Location = New System.Drawing.Point(391, 433)
        Me.cmsRSOPEN.Name = "cmsRSOPEN"
        Me.cmsRSOPEN.Size = New System.Drawing.Size(74, 19)
        Me.cmsRSOPEN.TabIndex = 26
        Me.cmsRSOPEN.Text = "RSOPEN"
        Me.cmsRSOPEN.UseVisualStyleBackColor = False
        '
        'cmdDMD
        '
        Me.cmdDMD.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdDMD.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdDMD.Location = New System.Drawing.Point(10, 486)
        Me.cmdDMD.Name = "cmdDMD"
        Me.cmdDMD.Size = New System.Drawing.Size(92, 25)
        Me.cmdDMD.TabIndex = 9
        Me.cmdDMD.Text = "DMDデータ取得"
        Me.cmdDMD.UseVisualStyleBackColor = False
        '
        'cmdHMR
        '
        Me.cmdHMR.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdHMR.ForeColor = System.Drawing.Color.White
        Me.cmdHMR.Location = New System.Drawing.Point(399, 495)
        Me.cmdHMR.Name = "cmdHMR"
        Me.cmdHMR.Size = New System.Drawing.Size(66, 21)
        Me.cmdHMR.TabIndex = 15
        Me.cmdHMR.Text = "HMRコマンド"
        Me.cmdHMR.UseVisualStyleBackColor = False
        '
        'cmdDMM
        '
        Me.cmdDMM.BackColor = System.Drawing.Color.Yellow
        Me.cmdDMM.Location = New System.Drawing.Point(11, 458)
        Me.cmdDMM.Name = "cmdDMM"
        Me.cmdDMM.Size = New System.Drawing.Size(91, 25)
        Me.cmdDMM.TabIndex = 10
        Me.cmdDMM.Text = "DMMデータ取得"
        Me.cmdDMM.UseVisualStyleBackColor = False
        '
        'lblTitle02
        '
        Me.lblTitle02.AutoSize = True
        Me.lblTitle02.Location = New System.Drawing.Point(109, 436)
        Me.lblTitle02.Name = "lblTitle02"
        Me.lblTitle02.Size = New System.Drawing.Size(17, 12)
        Me.lblTitle02.TabIndex = 14
        Me.lblTitle02.Text = "年"
        '
        'txtYear
        '
        Me.txtYear.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtYear.Location = New System.Drawing.Point(67, 432)
        Me.txtYear.Name = "txtYear"
        Me.txtYear.Size = New System.Drawing.Size(40, 19)
        Me.txtYear.TabIndex = 1
        '
        'lblTitle1
        '
        Me.lblTitle1.AutoSize = True
        Me.lblTitle1.ForeColor = System.Drawing.Color.White
        Me.lblTitle1.Location = New System.Drawing.Point(102, 12)
        Me.lblTitle1.Name = "lblTitle1"
        Me.lblTitle1.Size = New System.Drawing.Size(15, 12)
        Me.lblTitle1.TabIndex = 16
        Me.lblTitle1.Text = "IP"
        '
        'lblTitle2
        '
        Me.lblTitle2.AutoSize = True
        Me.lblTitle2.ForeColor = System.Drawing.Color.White
        Me.lblTitle2.Location = New System.Drawing.Point(201, 12)
        Me.lblTitle2.Name = "lblTitle2"
        Me.lblTitle2.Size = New System.Drawing.Size(32, 12)
        Me.lblTitle2.TabIndex = 17
        Me.lblTitle2.Text = "Port#"
        '
        'txtIP
        '
        Me.txtIP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtIP.Location = New System.Drawing.Point(117, 8)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(84, 19)
        Me.txtIP.TabIndex = 4
        Me.txtIP.Text = "192.168.1.200"
        '
        'txtPortNo
        '
        Me.txtPortNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtPortNo.Location = New System.Drawing.Point(232, 8)
        Me.txtPortNo.Name = "txtPortNo"
        Me.txtPortNo.Size = New System.Drawing.Size(39, 19)
        Me.txtPortNo.TabIndex = 5
        Me.txtPortNo.Text = "50000"
        '
        'txtEventTCP
        '
        Me.txtEventTCP.Location = New System.Drawing.Point(-2, 458)
        Me.txtEventTCP.Name = "txtEventTCP"
        Me.txtEventTCP.Size = New System.Drawing.Size(24, 19)
        Me.txtEventTCP.TabIndex = 20
        Me.txtEventTCP.Visible = False
        '
        'tmrTCP
        '
        '
        'btnGet1DayTemperature
        '
        Me.btnGet1DayTemperature.BackColor = System.Drawing.Color.Yellow
        Me.btnGet1DayTemperature.Location = New System.Drawing.Point(102, 485)
        Me.btnGet1DayTemperature.Name = "btnGet1DayTemperature"
        Me.btnGet1DayTemperature.Size = New System.Drawing.Size(80, 25)
        Me.btnGet1DayTemperature.TabIndex = 12
        Me.btnGet1DayTemperature.Text = "TLデータ取得"
        Me.btnGet1DayTemperature.UseVisualStyleBackColor = False
        '
        'ListBox1
        '
        Me.ListBox1.BackColor = System.Drawing.Color.Black
        Me.ListBox1.ForeColor = System.Drawing.Color.Silver
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 12
        Me.ListBox1.Location = New System.Drawing.Point(3, 54)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(460, 304)
        Me.ListBox1.TabIndex = 27
        '
        'cmdMPR
        '
        Me.cmdMPR.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdMPR.Location = New System.Drawing.Point(65, 39)
        Me.cmdMPR.Name = "cmdMPR"
        Me.cmdMPR.Size = New System.Drawing.Size(87, 25)
        Me.cmdMPR.TabIndex = 19
        Me.cmdMPR.Text = "MPR"
        Me.cmdMPR.UseVisualStyleBackColor = False
        '
        'cmdSNR
        '
        Me.cmdSNR.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdSNR.Location = New System.Drawing.Point(65, 37)
        Me.cmdSNR.Name = "cmdSNR"
        Me.cmdSNR.Size = New System.Drawing.Size(87, 25)
        Me.cmdSNR.TabIndex = 16
        Me.cmdSNR.Text = "SNR"
        Me.cmdSNR.UseVisualStyleBackColor = False
        '
        'cmdZNR
        '
        Me.cmdZNR.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdZNR.Location = New System.Drawing.Point(65, 68)
        Me.cmdZNR.Name = "cmdZNR"
        Me.cmdZNR.Size = New System.Drawing.Size(87, 25)
        Me.cmdZNR.TabIndex = 17
        Me.cmdZNR.Text = "ZNR"
        Me.cmdZNR.UseVisualStyleBackColor = False
        '
        'cmdCNR
        '
        Me.cmdCNR.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdCNR.Location = New System.Drawing.Point(65, 99)
        Me.cmdCNR.Name = "cmdCNR"
        Me.cmdCNR.Size = New System.Drawing.Size(87, 25)
        Me.cmdCNR.TabIndex = 18
        Me.cmdCNR.Text = "CNR"
        Me.cmdCNR.UseVisualStyleBackColor = False
        '
        'cmdCNW
        '
        Me.cmdCNW.BackColor = System.Drawing.Color.Red
        Me.cmdCNW.Location = New System.Drawing.Point(158, 99)
        Me.cmdCNW.Name = "cmdCNW"
        Me.cmdCNW.Size = New System.Drawing.Size(87, 25)
        Me.cmdCNW.TabIndex = 23
        Me.cmdCNW.Text = "CNW"
        Me.cmdCNW.UseVisualStyleBackColor = False
        '
        'cmdZNW
        '
        Me.cmdZNW.BackColor = System.Drawing.Color.Red
        Me.cmdZNW.Location = New System.Drawing.Point(158, 68)
        Me.cmdZNW.Name = "cmdZNW"
        Me.cmdZNW.Size = New System.Drawing.Size(87, 25)
        Me.cmdZNW.TabIndex = 22
        Me.cmdZNW.Text = "ZNW"
        Me.cmdZNW.UseVisualStyleBackColor = False
        '
        'cmdSNW
        '
        Me.cmdSNW.BackColor = System.Drawing.Color.Red
        Me.cmdSNW.Location = New System.Drawing.Point(158, 37)
        Me.cmdSNW.Name = "cmdSNW"
        Me.cmdSNW.Size = New System.Drawing.Size(87, 25)
        Me.cmdSNW.TabIndex = 21
        Me.cmdSNW.Text = "SNW"
        Me.cmdSNW.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmdCNW)
        Me.GroupBox1.Controls.Add(Me.cmdSNR)
        Me.GroupBox1.Controls.Add(Me.cmdZNW)
        Me.GroupBox1.Controls.Add(Me.cmdZNR)
        Me.GroupBox1.Controls.Add(Me.cmdSNW)
        Me.GroupBox1.Controls.Add(Me.cmdCNR)
        Me.GroupBox1.Location = New System.Drawing.Point(495, 37)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(253, 132)
        Me.GroupBox1.TabIndex = 30
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "子機制御"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(18, 105)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 12)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "制御率"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 74)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 12)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "時間帯"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 12)
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "季節帯"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(194, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "書"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(99, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "読"
        '
        'cmdAGR
        '
        Me.cmdAGR.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdAGR.Location = New System.Drawing.Point(65, 70)
        Me.cmdAGR.Name = "cmdAGR"
        Me.cmdAGR.Size = New System.Drawing.Size(87, 25)
        Me.cmdAGR.TabIndex = 20
        Me.cmdAGR.Text = "AGR"
        Me.cmdAGR.UseVisualStyleBackColor = False
        '
        'cmdAGW
        '
        Me.cmdAGW.BackColor = System.Drawing.Color.Red
        Me.cmdAGW.Location = New System.Drawing.Point(158, 70)
        Me.cmdAGW.Name = "cmdAGW"
        Me.cmdAGW.Size = New System.Drawing.Size(87, 25)
        Me.cmdAGW.TabIndex = 25
        Me.cmdAGW.Text = "AGW"
        Me.cmdAGW.UseVisualStyleBackColor = False
        '
        'cmdMPW
        '
        Me.cmdMPW.BackColor = System.Drawing.Color.Red
        Me.cmdMPW.Location = New System.Drawing.Point(158, 39)
        Me.cmdMPW.Name = "cmdMPW"
        Me.cmdMPW.Size = New System.Drawing.Size(87, 25)
        Me.cmdMPW.TabIndex = 24
        Me.cmdMPW.Text = "MPW"
        Me.cmdMPW.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.cmdMPW)
        Me.GroupBox2.Controls.Add(Me.cmdAGR)
        Me.GroupBox2.Controls.Add(Me.cmdMPR)
        Me.GroupBox2.Controls.Add(Me.cmdAGW)
        Me.GroupBox2.Location = New System.Drawing.Point(495, 181)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(253, 109)
        Me.GroupBox2.TabIndex = 34
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "親機制御"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 76)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 12)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "順序設定"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(194, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 35
        Me.Label8.Text = "書"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 45)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 12)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "警戒設定"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(99, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 12)
        Me.Label9.TabIndex = 34
        Me.Label9.Text = "読"
        '
        'CmdRT
        '
        Me.CmdRT.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdRT.ForeColor = System.Drawing.Color.White
        Me.CmdRT.Location = New System.Drawing.Point(399, 474)
        Me.CmdRT.Name = "CmdRT"
        Me.CmdRT.Size = New System.Drawing.Size(66, 21)
        Me.CmdRT.TabIndex = 14
        Me.CmdRT.Text = "RTコマンド"
        Me.CmdRT.UseVisualStyleBackColor = False
        '
        'btnSend1
        '
        Me.btnSend1.BackColor = System.Drawing.Color.Blue
        Me.btnSend1.ForeColor = System.Drawing.Color.Silver
        Me.btnSend1.Location = New System.Drawing.Point(673, 350)
        Me.btnSend1.Name = "btnSend1"
        Me.btnSend1.Size = New System.Drawing.Size(47, 20)
        Me.btnSend1.TabIndex = 8
        Me.btnSend1.Text = "送信1"
        Me.btnSend1.UseVisualStyleBackColor = False
        '
        'txtSendData1
        '
        Me.txtSendData1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtSendData1.Location = New System.Drawing.Point(515, 350)
        Me.txtSendData1.Name = "txtSendData1"
        Me.txtSendData1.Size = New System.Drawing.Size(159, 19)
        Me.txtSendData1.TabIndex = 7
        '
        'cmbTCPSelect
        '
        Me.cmbTCPSelect.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmbTCPSelect.FormattingEnabled = True
        Me.cmbTCPSelect.Location = New System.Drawing.Point(3, 8)
        Me.cmbTCPSelect.Name = "cmbTCPSelect"
        Me.cmbTCPSelect.Size = New System.Drawing.Size(94, 20)
        Me.cmbTCPSelect.TabIndex = 6
        '
        'btnEnd
        '
        Me.btnEnd.BackColor = System.Drawing.Color.Red
        Me.btnEnd.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnEnd.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnEnd.Location = New System.Drawing.Point(376, 28)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(87, 26)
        Me.btnEnd.TabIndex = 35
        Me.btnEnd.Text = "終　了"
        Me.btnEnd.UseVisualStyleBackColor = False
        '
        'btnGet1DayDataKOKI
        '
        Me.btnGet1DayDataKOKI.BackColor = System.Drawing.Color.Yellow
        Me.btnGet1DayDataKOKI.Location = New System.Drawing.Point(187, 458)
        Me.btnGet1DayDataKOKI.Name = "btnGet1DayDataKOKI"
        Me.btnGet1DayDataKOKI.Size = New System.Drawing.Size(87, 25)
        Me.btnGet1DayDataKOKI.TabIndex = 36
        Me.btnGet1DayDataKOKI.Text = "RMデータ取得"
        Me.btnGet1DayDataKOKI.UseVisualStyleBackColor = False
        '
        'lblTitle3
        '
        Me.lblTitle3.AutoSize = True
        Me.lblTitle3.ForeColor = System.Drawing.Color.White
        Me.lblTitle3.Location = New System.Drawing.Point(291, 12)
        Me.lblTitle3.Name = "lblTitle3"
        Me.lblTitle3.Size = New System.Drawing.Size(30, 12)
        Me.lblTitle3.TabIndex = 37
        Me.lblTitle3.Text = "COM"
        '
        'lblTitle4
        '
        Me.lblTitle4.AutoSize = True
        Me.lblTitle4.ForeColor = System.Drawing.Color.White
        Me.lblTitle4.Location = New System.Drawing.Point(364, 12)
        Me.lblTitle4.Name = "lblTitle4"
        Me.lblTitle4.Size = New System.Drawing.Size(55, 12)
        Me.lblTitle4.TabIndex = 38
        Me.lblTitle4.Text = "BaudRate"
        '
        'txtComm
        '
        Me.txtComm.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtComm.Location = New System.Drawing.Point(323, 9)
        Me.txtComm.Name = "txtComm"
        Me.txtComm.Size = New System.Drawing.Size(40, 19)
        Me.txtComm.TabIndex = 39
        Me.txtComm.Text = "COM1"
        '
        'txtBaudRate
        '
        Me.txtBaudRate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtBaudRate.Location = New System.Drawing.Point(419, 8)
        Me.txtBaudRate.Name = "txtBaudRate"
        Me.txtBaudRate.Size = New System.Drawing.Size(43, 19)
        Me.txtBaudRate.TabIndex = 40
        Me.txtBaudRate.Text = "38400"
        '
        'btnGet1JIGENData
        '
        Me.btnGet1JIGENData.BackColor = System.Drawing.Color.Tomato
        Me.btnGet1JIGENData.Location = New System.Drawing.Point(276, 458)
        Me.btnGet1JIGENData.Name = "btnGet1JIGENData"
        Me.btnGet1JIGENData.Size = New System.Drawing.Size(87, 25)
        Me.btnGet1JIGENData.TabIndex = 41
        Me.btnGet1JIGENData.Text = "EMデータ取得"
        Me.btnGet1JIGENData.UseVisualStyleBackColor = False
        '
        'btnRS232CClose
        '
        Me.btnRS232CClose.BackColor = System.Drawing.Color.Blue
        Me.btnRS232CClose.ForeColor = System.Drawing.Color.Silver
        Me.btnRS232CClose.Location = New System.Drawing.Point(359, 460)
        Me.btnRS232CClose.Name = "btnRS232CClose"
        Me.btnRS232CClose.Size = New System.Drawing.Size(37, 20)
        Me.btnRS232CClose.TabIndex = 42
        Me.btnRS232CClose.Text = "CL"
        Me.btnRS232CClose.UseVisualStyleBackColor = False
        '
        'btnE101RS
        '
        Me.btnE101RS.BackColor = System.Drawing.Color.Gray
        Me.btnE101RS.ForeColor = System.Drawing.Color.Yellow
        Me.btnE101RS.Location = New System.Drawing.Point(114, 516)
        Me.btnE101RS.Name = "btnE101RS"
        Me.btnE101RS.Size = New System.Drawing.Size(67, 25)
        Me.btnE101RS.TabIndex = 43
        Me.btnE101RS.Text = "E101RS"
        Me.btnE101RS.UseVisualStyleBackColor = False
        '
        'btnGTDM
        '
        Me.btnGTDM.BackColor = System.Drawing.Color.Gray
        Me.btnGTDM.ForeColor = System.Drawing.Color.Yellow
        Me.btnGTDM.Location = New System.Drawing.Point(189, 485)
        Me.btnGTDM.Name = "btnGTDM"
        Me.btnGTDM.Size = New System.Drawing.Size(65, 25)
        Me.btnGTDM.TabIndex = 44
        Me.btnGTDM.Text = "GTDM"
        Me.btnGTDM.UseVisualStyleBackColor = False
        '
        'btnCB00
        '
        Me.btnCB00.BackColor = System.Drawing.Color.Gray
        Me.btnCB00.ForeColor = System.Drawing.Color.Yellow
        Me.btnCB00.Location = New System.Drawing.Point(254, 517)
        Me.btnCB00.Name = "btnCB00"
        Me.btnCB00.Size = New System.Drawing.Size(54, 25)
        Me.btnCB00.TabIndex = 45
        Me.btnCB00.Text = "CB00"
        Me.btnCB00.UseVisualStyleBackColor = False
        '
        'btnCB10
        '
        Me.btnCB10.BackColor = System.Drawing.Color.Gray
        Me.btnCB10.ForeColor = System.Drawing.Color.Yellow
        Me.btnCB10.Location = New System.Drawing.Point(306, 517)
        Me.btnCB10.Name = "btnCB10"
        Me.btnCB10.Size = New System.Drawing.Size(54, 25)
        Me.btnCB10.TabIndex = 46
        Me.btnCB10.Text = "CB10"
        Me.btnCB10.UseVisualStyleBackColor = False
        '
        'btnCB30
        '
        Me.btnCB30.BackColor = System.Drawing.Color.Gray
        Me.btnCB30.ForeColor = System.Drawing.Color.Yellow
        Me.btnCB30.Location = New System.Drawing.Point(359, 517)
        Me.btnCB30.Name = "btnCB30"
        Me.btnCB30.Size = New System.Drawing.Size(50, 25)
        Me.btnCB30.TabIndex = 47
        Me.btnCB30.Text = "CB30"
        Me.btnCB30.UseVisualStyleBackColor = False
        '
        'btnCB99
        '
        Me.btnCB99.BackColor = System.Drawing.Color.Gray
        Me.btnCB99.ForeColor = System.Drawing.Color.Yellow
        Me.btnCB99.Location = New System.Drawing.Point(409, 517)
        Me.btnCB99.Name = "btnCB99"
        Me.btnCB99.Size = New System.Drawing.Size(54, 25)
        Me.btnCB99.TabIndex = 48
        Me.btnCB99.Text = "CB99"
        Me.btnCB99.UseVisualStyleBackColor = False
        '
        'btnE101RM00
        '
        Me.btnE101RM00.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnE101RM00.ForeColor = System.Drawing.Color.Gray
        Me.btnE101RM00.Location = New System.Drawing.Point(11, 515)
        Me.btnE101RM00.Name = "btnE101RM00"
        Me.btnE101RM00.Size = New System.Drawing.Size(91, 25)
        Me.btnE101RM00.TabIndex = 49
        Me.btnE101RM00.Text = "E101RM00"
        Me.btnE101RM00.UseVisualStyleBackColor = False
        '
        'BtnAutoGTDM
        '
        Me.BtnAutoGTDM.Location = New System.Drawing.Point(515, 389)
        Me.BtnAutoGTDM.Name = "BtnAutoGTDM"
        Me.BtnAutoGTDM.Size = New System.Drawing.Size(88, 24)
        Me.BtnAutoGTDM.TabIndex = 50
        Me.BtnAutoGTDM.Text = "Auto GTDM"
        Me.BtnAutoGTDM.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Blue
        Me.Button1.ForeColor = System.Drawing.Color.Yellow
        Me.Button1.Location = New System.Drawing.Point(3, 28)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(107, 25)
        Me.Button1.TabIndex = 51
        Me.Button1.Text = "SendStart"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'frmBeLinksCom
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(465, 364)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.BtnAutoGTDM)
        Me.Controls.Add(Me.btnE101RM00)
        Me.Controls.Add(Me.btnCB99)
        Me.Controls.Add(Me.btnCB30)
        Me.Controls.Add(Me.btnCB10)
        Me.Controls.Add(Me.btnCB00)
        Me.Controls.Add(Me.btnGTDM)
        Me.Controls.Add(Me.btnE101RS)
        Me.Controls.Add(Me.btnRS232CClose)
        Me.Controls.Add(Me.btnGet1JIGENData)
        Me.Controls.Add(Me.txtBaudRate)
        Me.Controls.Add(Me.txtComm)
        Me.Controls.Add(Me.lblTitle4)
        Me.Controls.Add(Me.lblTitle3)
        Me.Controls.Add(Me.btnGet1DayDataKOKI)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.cmbTCPSelect)
        Me.Controls.Add(Me.txtSendData1)
        Me.Controls.Add(Me.btnSend1)
        Me.Controls.Add(Me.CmdRT)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.btnGet1DayTemperature)
        Me.Controls.Add(Me.txtEventTCP)
        Me.Controls.Add(Me.txtPortNo)
        Me.Controls.Add(Me.txtIP)
        Me.Controls.Add(Me.lblTitle2)
        Me.Controls.Add(Me.lblTitle1)
        Me.Controls.Add(Me.txtYear)
        Me.Controls.Add(Me.lblTitle02)
        Me.Controls.Add(Me.cmdDMM)
        Me.Controls.Add(Me.cmdHMR)
        Me.Controls.Add(Me.cmdDMD)
        Me.Controls.Add(Me.cmsRSOPEN)
        Me.Controls.Add(Me.cmdRS)
        Me.Controls.Add(Me.txtCHNO)
        Me.Controls.Add(Me.lblTitle01)
        Me.Controls.Add(Me.btnGet1DayData)
        Me.Controls.Add(Me.txtDate)
        Me.Controls.Add(Me.txtMonth)
        Me.Controls.Add(Me.lblTitle04)
        Me.Controls.Add(Me.lblTitle03)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBeLinksCom"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "親機通信テスト"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents lblTitle03 As System.Windows.Forms.Label
    Friend WithEvents lblTitle04 As System.Windows.Forms.Label
    Friend WithEvents txtMonth As System.Windows.Forms.TextBox
    Friend WithEvents txtDate As System.Windows.Forms.TextBox
    Friend WithEvents btnGet1DayData As System.Windows.Forms.Button
    Friend WithEvents lblTitle01 As System.Windows.Forms.Label
    Friend WithEvents txtCHNO As System.Windows.Forms.TextBox
    Friend WithEvents cmdRS As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cmsRSOPEN As System.Windows.Forms.Button
    Friend WithEvents cmdDMD As System.Windows.Forms.Button
    Friend WithEvents cmdHMR As System.Windows.Forms.Button
    Friend WithEvents cmdDMM As System.Windows.Forms.Button
    Friend WithEvents lblTitle02 As System.Windows.Forms.Label
    Friend WithEvents txtYear As System.Windows.Forms.TextBox
    Friend WithEvents lblTitle1 As System.Windows.Forms.Label
    Friend WithEvents lblTitle2 As System.Windows.Forms.Label
    Friend WithEvents txtIP As System.Windows.Forms.TextBox
    Friend WithEvents txtPortNo As System.Windows.Forms.TextBox
    Friend WithEvents txtEventTCP As System.Windows.Forms.TextBox
    Friend WithEvents tmrTCP As System.Windows.Forms.Timer
    Friend WithEvents btnGet1DayTemperature As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents cmdMPR As System.Windows.Forms.Button
    Friend WithEvents cmdSNR As System.Windows.Forms.Button
    Friend WithEvents cmdZNR As System.Windows.Forms.Button
    Friend WithEvents cmdCNR As System.Windows.Forms.Button
    Friend WithEvents cmdCNW As System.Windows.Forms.Button
    Friend WithEvents cmdZNW As System.Windows.Forms.Button
    Friend WithEvents cmdSNW As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdAGR As System.Windows.Forms.Button
    Friend WithEvents cmdAGW As System.Windows.Forms.Button
    Friend WithEvents cmdMPW As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CmdRT As System.Windows.Forms.Button
    Friend WithEvents btnSend1 As System.Windows.Forms.Button
    Friend WithEvents txtSendData1 As System.Windows.Forms.TextBox
    Friend WithEvents cmbTCPSelect As System.Windows.Forms.ComboBox
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents btnGet1DayDataKOKI As System.Windows.Forms.Button
    Friend WithEvents lblTitle3 As System.Windows.Forms.Label
    Friend WithEvents lblTitle4 As System.Windows.Forms.Label
    Friend WithEvents txtComm As System.Windows.Forms.TextBox
    Friend WithEvents txtBaudRate As System.Windows.Forms.TextBox
    Friend WithEvents btnGet1JIGENData As System.Windows.Forms.Button
    Friend WithEvents btnRS232CClose As System.Windows.Forms.Button
    Friend WithEvents btnE101RS As System.Windows.Forms.Button
    Friend WithEvents btnGTDM As System.Windows.Forms.Button
    Friend WithEvents btnCB00 As System.Windows.Forms.Button
    Friend WithEvents btnCB10 As System.Windows.Forms.Button
    Friend WithEvents btnCB30 As System.Windows.Forms.Button
    Friend WithEvents btnCB99 As System.Windows.Forms.Button
    Friend WithEvents btnE101RM00 As System.Windows.Forms.Button
    Friend WithEvents tmrAuto As System.Windows.Forms.Timer
    Friend WithEvents BtnAutoGTDM As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button

End Class
