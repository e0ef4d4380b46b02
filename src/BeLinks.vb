''' <summary>
''' Assembles STX/ETX-framed messages from received text passed piece by piece to Rcv1Proc, then
''' decodes each finished frame by its leading characters. The receive state (buffer, count, mode)
''' lives in module fields, so each call continues the frame begun by earlier calls, and callers
''' must pass received text in order. A completed frame goes to RINGBUFFER.DoRingBuffer_PutData and
''' is then checked against its 4-, 2- and 1-character prefixes in that order. The 2-character check
''' can cancel the 1-character dispatch. Decoded values go into private fields that keep their
''' values between frames, so later frames build on earlier ones.
''' </summary>
Module BeLinks
    ''' <summary>
    ''' Largest frame body kept: once the count passes 1000, the partial frame is dropped.
    ''' </summary>
    Public Const GC_MAX_RCVSTR As Integer = 1000
    Public strRxData As String
    Public Rx_Cntr As Long
    ''' <summary>
    ''' Receive mode: 0 while waiting for STX, 1 while collecting up to ETX.
    ''' </summary>
    Public Rxmode_1 As Long
    '作業用
    Dim strRxCmnd As String
    Dim strRx_Cmnd_2CH As String
    Dim strRx_Cmnd_4CH As String
    Dim strSTatus_DAT1 As String
    Dim strMoku_Pwr As String
    Dim StatusBar1_Panels_2 As String
    Dim StatusBar1_Panels_5 As String
    Dim StatusBar1_Panels_6 As String
    Dim Label2_Caption As String
    Dim Label4_Caption As String
    Dim Label19_Caption As String
    Dim Label15_Caption As String
    Dim Label17_Caption As String
    Dim strLan_Mode As String
    Dim Yosk_Tmr As Long
    Dim Yosk_Ti As Long
    Dim strDmnd_Data As String
    Dim strLog_Year As String
    Dim strLog_Month As String
    Dim strLog_Date As String
    Dim strLog_Hour As String
    Dim strLog_Minute As String
    Dim strTotal_Pwr As String
    Dim strMAX_DMN As String
    Dim strDay_Save As String
    Dim strMonth_save As String
    Dim Nokori_Mn As Long
    Dim Nokori_Sc As Long
    Dim DMPW As Double
    Dim Total_Pwr As Double
    Dim Yosk_Dmn As Double
    Dim Yosk_Heikin As Double
    Dim Eco_Pwr As Double
    Dim Max_Dmn As Double
    Dim Max_Demand As Double
    Dim strMax_Data As String
    Dim Max_Flag As Long
    Dim strDm_Minute As String
    Dim Start_FLG As Long
    Dim strDmn_Dat As String
    Dim strYosk_Dmn As String
    '------------------------------------------------------------------------------
    '機能 : 無線LANカードからの受信処理
    '機能説明 : 
    '   ・無線LANカードからの受信データをバッファに格納する
    '------------------------------------------------------------------------------
    Public Sub Rcv1Proc(ByVal varBuffer As String)

        '----------------------------------------------------------------------------
        '新の開始を検出
        If (Rxmode_1 = 0) Then
            ' A frame opens only when a call carries exactly the STX character; anything else
            ' received while idle is ignored.
            If (varBuffer = ChrW(&H2)) Then
                strRxData = ""
                Rxmode_1 = 1
                Rx_Cntr = 0
            End If
        Else

            '新の終了を検出
            If (varBuffer <> ChrW(&H3)) Then
                ' Each call's text is appended whole, and Rx_Cntr counts calls, not characters.
                ' STX and ETX are recognized only when a call carries that single character.
                strRxData = strRxData & varBuffer
                Rx_Cntr = Rx_Cntr + 1
                ' The text is appended before this check, so an STX inside a frame, or a 1001st
                ' call, discards everything collected and returns to idle. The next frame then
                ' needs its own STX. A frame of exactly 1000 calls is still accepted.
                If (varBuffer = ChrW(&H2)) Or (Rx_Cntr > GC_MAX_RCVSTR) Then
                    strRxData = ""
                    Rxmode_1 = 0
                    Rx_Cntr = 0
                End If
            Else
                '電文格納
                RINGBUFFER.DoRingBuffer_PutData(strRxData)

                'コマンドの切り出し
                strRxCmnd = Left$(strRxData, 1)         '[M][T][D]など
                ' Prefixes are taken once per frame. Left$ returns fewer characters for shorter
                ' frames, so a one-character frame gives the same string for all three.
                strRx_Cmnd_2CH = Left$(strRxData, 2)    ' [F100][OK] 等
                strRx_Cmnd_4CH = Left$(strRxData, 4)    ' [E101] 等


                ' Whole-frame replies set the status text; E101 matches but changes nothing.
                Select Case strRx_Cmnd_4CH
                    '----------------------------------------------------------------------
                    Case "E101"
                        '変更失敗しました。
                        '変更完了OK
                    Case "HNOK"
                        strSTatus_DAT1 = "  変更完了"
                        '読みだし完了FNまたはOK
                    Case "FNHN"
                        strSTatus_DAT1 = "  読み取り完了"
                    Case "HNNG"
                        strSTatus_DAT1 = "  再設定願います"
                End Select

                ' Empty only for a frame with no body (STX directly followed by ETX), and then
                ' both dispatches below are skipped.
                If (strRx_Cmnd_2CH = "") Then
                Else
                    ' Codes that clear strRxCmnd here stop the one-character dispatch below from
                    ' also running. Without that, MP, MD and MX would fall into the M case, DK
                    ' into the D case and AK into the A alarm case. RL, RK and EK leave it set,
                    ' but R and E have no case there.
                    Select Case strRx_Cmnd_2CH
                        '----------------------------------------------------------------------------------
                        '子機識別データ＜ACK＞
                        Case "RL"
                        Case "RK"

                        Case "AK" '書き込みコマンド
                            strSTatus_DAT1 = "  書き込み完了"
                            strRxCmnd = ""

                        Case "EK"
                        Case "MP"
                            Dim strDmnValue As String
                            Dim strOnOff As String
                            strSTatus_DAT1 = "  読み取り完了"

                            ' Saves positions 27-29 of the previous MP result before it is
                            ' overwritten. If that string is shorter, the carried value is shorter
                            ' or empty.
                            strDmnValue = Mid$(strMoku_Pwr, 27, 3)
                            strMoku_Pwr = ""

                            '拡張 契約電力、書き込み（契約電力＆測定値）
                            strMoku_Pwr = Mid$(strRxData, 3, 26)

                            ' The flag is at frame positions 26-28, and any value other than
                            ' exactly "ON " becomes "OFF". The rebuilt string is the first 23
                            ' characters, then the normalized flag, then the value carried from
                            ' the previous message. So the trailing three characters never come
                            ' from the current frame.
                            strOnOff = Mid$(strMoku_Pwr, 24, 3)
                            If (strOnOff <> "ON ") Then
                                strOnOff = "OFF"
                            Else
                                strOnOff = "ON "
                            End If

                            '契約電力設定
                            strMoku_Pwr = Mid$(strMoku_Pwr, 1, 23) & strOnOff & strDmnValue

                            strRxCmnd = ""
                        Case "MD"
                            strRxCmnd = ""
                        Case "MX"
                            strRxCmnd = ""
                        Case "OK"
                            strRxCmnd = ""

                        Case "DK" '接続設定<DK>設定パラメータデータ<ACK>
                            strRxCmnd = ""
                    End Select
                End If


                If (strRxCmnd = "") Then
                Else
                    Select Case strRxCmnd
                        Case "F"
                        Case "M"
                        ' Shows the running total plus half of DMPW, divided by 10, using values
                        ' kept from the last S frame. For example, Total_Pwr 12340 and DMPW 200
                        ' give (12340 + 100) / 10 = 1244.
                        Case "D"
                            '----------------------------------------------------------------------------------
                            '積算計測データ<?>
                            Label2_Caption = Format(Str((Total_Pwr + (DMPW / 2)) / 10), "#####0.0") & "_kwh"
                            StatusBar1_Panels_6 = "通信中"
                            If (strLan_Mode = "ON ") Then
                            End If

                        Case "S"
                            '----------------------------------------------------------------------------------
                            'データログ
                            Yosk_Tmr = 0
                            Yosk_Ti = 0

                            ' Fields are read at fixed positions, and positions 2-7 are not read.
                            ' Val returns 0 for a missing or non-numeric field, so a short frame
                            ' yields zeros rather than an error.
                            strDmnd_Data = Mid$(strRxData, 8, 6)            ' 最大需要電力
                            strLog_Year = Mid$(strRxData, 14, 2)            ' 年
                            strLog_Month = Mid$(strRxData, 16, 2)           ' 月
                            strLog_Date = Mid$(strRxData, 18, 2)            ' 日
                            strLog_Hour = Mid$(strRxData, 20, 2)            ' 時
                            strLog_Minute = Mid$(strRxData, 22, 2)          ' 分
                            strTotal_Pwr = Mid$(strRxData, 24, 8)           ' 総合計
                            strMAX_DMN = Mid$(strRxData, 32, 6)
                            strDay_Save = Mid$(strRxData, 38, 6)
                            strMonth_save = Mid$(strRxData, 44, 8)

                            Nokori_Mn = 0
                            Nokori_Sc = 0

                            ' This takes strYosk_Dmn as it is held now, not a field from this
                            ' message.
                            DMPW = Val(strDmnd_Data)
                            Total_Pwr = Val(strTotal_Pwr)
                            Yosk_Dmn = Val(strYosk_Dmn)
                            Max_Dmn = Val(strMAX_DMN)

                            Label2_Caption = Format(Str(Total_Pwr / 10), "#####0.0") & "_kwh"
                            Label4_Caption = Format(Str(Max_Dmn / 10), "###0.0") & "_kw"
                            Label15_Caption = Format(Str(Val(strDay_Save) / 10), "###0.0") & "_kw"
                            ' The countdown text and the Label17 and Label19 captions reset here,
                            ' together with Nokori_Mn and Nokori_Sc.
                            StatusBar1_Panels_5 = "残時間 : 30分00秒"
                            Label17_Caption = "0.0_kw"
                            Label19_Caption = "0.0_kw"

                            Eco_Pwr = Yosk_Heikin - Yosk_Dmn

                            ' Keeps the largest MAX_DMN seen and when it arrived. For example, a
                            ' 14:00 frame with 000123 after a stored maximum of 100 stores 123 and
                            ' text of year/month/day, tab, 14:00, tab, 000123.
                            If (Val(strMAX_DMN) > Max_Demand) Then
                                Max_Demand = Val(strMAX_DMN)
                                strMax_Data = strLog_Year & "/" & strLog_Month & "/" & strLog_Date & vbTab
                                strMax_Data = strMax_Data & strLog_Hour & ":" & strLog_Minute & vbTab & strMAX_DMN
                            End If

                            ' Only frames stamped at minute 30 reset the period state. The test
                            ' compares text, so the minute must be exactly the two characters 30.
                            If (strLog_Minute = "30") Then
                                strDm_Minute = "0"
                                Start_FLG = 0
                                If (strLog_Hour = "02") Then
                                End If
                                ' Max_Flag makes the 23:30 reset happen once: a repeated 23:30
                                ' frame finds the flag set and keeps Max_Demand, and a :30 frame
                                ' at any other hour rearms it. The maximum check above runs first,
                                ' so a peak in the 23:30 frame itself is kept in strMax_Data
                                ' before Max_Demand drops to 0.
                                If (strLog_Hour = "23") Then
                                    If (Max_Flag = 0) Then
                                        Max_Demand = 0
                                        Max_Flag = 1
                                    End If
                                Else
                                    Max_Flag = 0
                                End If
                            End If

                        Case "A"
                            Dim strAlarm As String
                            ' Positions 2-4 select the alarm; for example, frame A1ON gives 1ON.
                            ' AK frames never reach here because the two-character check clears
                            ' strRxCmnd.
                            strAlarm = Mid$(strRxData, 2, 3)
                            Select Case strAlarm
                                '----------------------------------------------------------------------------------
                                'アラーム情報
                                Case "1ON" '第１スレショルダーオン
                                Case "2ON" '第２スレショルダーオン
                                Case "4ON" '第4スレショルダーオン
                                Case "1OF" '第１スレショルダーオォフ
                                Case "2OF" '第２スレショルダーオフ
                                Case "4OF" '第4スレショルダーオフ
                            End Select


                        Case "T"
                        '----------------------------------------------------------------------------------
                        'テスト用タイマー
                        Case "P"
                            '----------------------------------------------------------------------------------
                            ' 親機電源再投入
                            StatusBar1_Panels_2 = "親機電源再投入"
                        Case "Y"
                        '----------------------------------------------------------------------------------
                        'ワーチャンネル
                    End Select
                End If

                ' Every completed frame ends here whichever branch ran, so the next call starts in
                ' idle mode waiting for STX.
                strRxData = ""
                Rxmode_1 = 0
                Rx_Cntr = 0
            End If
        End If
    End Sub

End Module
