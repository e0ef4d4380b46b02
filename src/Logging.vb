' Keeps a table of log units read from an ini file beside the executable, and appends timestamped
' lines to rotating numbered log files. LoggingInit must run first: it clears the table, sets the
' default ini name, then loads each unit's file name, byte limit, generation count and current
' generation. Each write appends to "<FileName>-<NowGeneration>.log" and then calls LogManagement.
' When that file is larger than its limit, LogManagement advances the generation, wrapping to 1,
' saves it to the ini and empties the next file.
Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Runtime.InteropServices
Module Logging

    'Logユニット最大数
    Public Const LogFiles_MAX As Short = 40
    'Logingユニット情報構造体
    Public Structure T_AdmLogs
        Dim IDName As String                'LogID名
        Dim FileName As String              'ログファイル名
        ''' <summary>
        ''' Limit in bytes: the LogUnit multiplier times LogSize.
        ''' </summary>
        Dim Filesize As Long                '１ログファイルの最大規定サイズ
        Dim FileGeneration As Short         '世代数
        ''' <summary>
        ''' Selects which numbered file receives writes; kept between 1 and FileGeneration and saved
        ''' back to the ini on each rotation.
        ''' </summary>
        Dim NowGeneration As Short          '今現在の世代数
    End Structure
    'Loging情報ファイル名
    Public Const LoggingIniName_def As String = "Logging.ini"
    ''' <summary>
    ''' File name only, resolved against the executable's directory; a blank value is replaced by
    ''' LoggingIniName_def during initialisation.
    ''' </summary>
    Public G_LoggingININame As String
    Private Structure T_SystemTime
        Dim wYear As Short
        Dim wMonth As Short
        Dim wDayOfWeek As Short
        Dim wDay As Short
        Dim wHour As Short
        Dim wMinute As Short
        Dim wSecond As Short
        Dim wMilliseconds As Short
    End Structure
    Private SystemTime As T_SystemTime
    Public Const MasterLogID As Short = 1               'ShowMASTER.logの番号
    Public Const FatalLogID As Short = 2               'ShowAlert.logの番号
    ''' <summary>
    ''' Bounds 0 to LogFiles_MAX give 41 slots; ReadLoggingIni fills from index 1, so slot 0 stays
    ''' empty.
    ''' </summary>
    Public AdmLogs(LogFiles_MAX) As T_AdmLogs           '全てのLogユニット情報群



    ''' <summary>
    ''' Fills the SYSTEMTIME layout of T_SystemTime with UTC time, while Today and TimeOfDay in the
    ''' log lines are local.
    ''' </summary>
    Private Declare Sub GetSystemTime Lib "kernel32" (ByRef lpSystemTime As T_SystemTime)
    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    Private Declare Auto Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileString" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpDefault As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpReturnedString As StringBuilder, ByVal nSize As UInteger, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As Integer
    Private Declare Auto Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileInt" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpKeyName As String, ByVal nDefault As Integer, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As Integer
    Private Declare Auto Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileString" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpString As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Incremented by every Get_SystemTime call, so each logged line carries a running sequence
    ''' number.
    ''' </summary>
    Public lngCntr As Integer = 1
    '*********   名称：LoggingInit
    '*********   機能：初期化処理
    '*********
    Public Sub LoggingInit() '初期化
        ' Clearing must come first because it also supplies the default ini name that
        ' ReadLoggingIni opens.
        Call LoggingInfoInicial()
        Call ReadLoggingIni()
    End Sub

    '*********   名称：LoggingInfoInicial
    '*********
    Public Sub LoggingInfoInicial()
        Dim i As Short

        For i = 0 To LogFiles_MAX
            AdmLogs(i).IDName = ""
            AdmLogs(i).FileName = ""
            AdmLogs(i).Filesize = 0
            AdmLogs(i).FileGeneration = 0
            AdmLogs(i).NowGeneration = 0
        Next i

        ' An unset name is Nothing, which Trim turns into an empty string, so the default still
        ' applies.
        If Trim(G_LoggingININame) = "" Then
            G_LoggingININame = LoggingIniName_def
        End If

    End Sub
    '*********   名称：ReadLoggingIni
    '*********   機能：iniファイルの読み込み
    '*********
    Public Sub ReadLoggingIni()
        Dim ReturnCode As Short     'GetPrivatePro..関数の戻り値
        Dim LogSize As Long         '１ログのサイズ
        Dim FileLine, LogIDCount, LogGeneration As Short
        Dim fIniName As String
        Dim StrWk As New StringBuilder(256)

        fIniName = My.Application.Info.DirectoryPath & "\" & G_LoggingININame
        ' Nothing passed as the Integer default becomes 0, so a missing LogFiles key loads no
        ' units.
        LogIDCount = GetPrivateProfileInt("LogFilesInfo", "LogFiles", Nothing, fIniName)

        ' Unit i is named by key "Log<i>" in section LogIDName; its settings live in a section
        ' named after that ID.
        For FileLine = 1 To LogIDCount

            'LogID名をセクションに取り、すべてのLogファイル名を読み込む
            ReturnCode = GetPrivateProfileString("LogIDName", "Log" & FileLine, "", StrWk, Convert.ToUInt32(StrWk.Capacity), fIniName)
            AdmLogs(FileLine).IDName = StrWk.ToString

            ' A blank ID leaves the slot empty, and Write_Logging then ignores that index.
            If AdmLogs(FileLine).IDName <> "" Then
                ReturnCode = GetPrivateProfileString(AdmLogs(FileLine).IDName, "FileName", "", StrWk, Convert.ToUInt32(StrWk.Capacity), fIniName)
                AdmLogs(FileLine).FileName = StrWk.ToString
                'LogID名をセクションに取り、LogSizeとLogGenerationを読み込む
                ReturnCode = GetPrivateProfileString(AdmLogs(FileLine).IDName, "LogUnit", "K", StrWk, Convert.ToUInt32(StrWk.Capacity), fIniName)
                ' Missing keys give "K" times 1 = 1024 bytes; for example LogUnit "M" with LogSize
                ' 5 gives 1048576 * 5 = 5242880 bytes.
                LogSize = UnitToNum(StrWk.ToString) * GetPrivateProfileInt(AdmLogs(FileLine).IDName, "LogSize", 1, fIniName)
                AdmLogs(FileLine).Filesize = LogSize
                LogGeneration = GetPrivateProfileInt(AdmLogs(FileLine).IDName, "LogGeneration", 1, fIniName)
                AdmLogs(FileLine).FileGeneration = LogGeneration
                LogGeneration = GetPrivateProfileInt(AdmLogs(FileLine).IDName, "NowGeneration", 1, fIniName)
                AdmLogs(FileLine).NowGeneration = LogGeneration

                ' Clamps out-of-range values: with LogGeneration 3, a stored NowGeneration of 5 or
                ' 0 becomes 1.
                If (AdmLogs(FileLine).FileGeneration < AdmLogs(FileLine).NowGeneration) Or (AdmLogs(FileLine).NowGeneration < 1) Then
                    AdmLogs(FileLine).NowGeneration = 1
                End If
            End If
        Next

    End Sub

    '*********   名称：Write_Logging
    '*********   機能：指定されたLogファイルに文字列を書き込む
    '*********
    Public Sub Write_Logging(ByRef Index As Short, ByRef MsgString As String)

        Dim FileNo As Short
        Dim LogFileName, StrWk As String

        '最大数を超えたアドレスが指定されたかどうか
        If AdmLogs(Index).FileName = "" Then
            ' Empty FileName marks an unconfigured slot, so nothing is written.
            Exit Sub
        End If

        LogFileName = My.Application.Info.DirectoryPath & "\" & AdmLogs(Index).FileName & "-" & AdmLogs(Index).NowGeneration & ".log"

        ' Resume Next continues after any failing statement, so a failed open still goes on to
        ' PrintLine, FileClose and LogManagement.
        On Error GoTo ErrorExit
        FileNo = FreeFile()
        FileOpen(FileNo, LogFileName, OpenMode.Append)
        ' Line layout is local date, local time, then UTC h:m:s:ms with the counter, without zero
        ' padding, e.g. "9:5:3:42(17)".
        StrWk = Today & " " & TimeOfDay & " " & Get_SystemTime() & " " & MsgString
        PrintLine(FileNo, StrWk)
        FileClose(FileNo)

        ' Runs after FileClose so FileLen sees the size including this line.
        LogManagement(Index)
        Exit Sub

ErrorExit:
        Resume Next

    End Sub

    '*********   名称：Write_Master_Log
    '*********   機能：MASTER Logに文字列を書き込む
    '*********
    Public Sub Write_Master_Log(ByRef MsgString As String)

        Dim FileNo As Short
        Dim LogFileName, StrWk As String

        ' Same as Write_Logging but fixed to unit 1 and without the empty-name check.
        LogFileName = My.Application.Info.DirectoryPath & "\" & AdmLogs(MasterLogID).FileName & "-" & AdmLogs(MasterLogID).NowGeneration & ".log"

        On Error GoTo ErrorExit
        FileNo = FreeFile()
        FileOpen(FileNo, LogFileName, OpenMode.Append)
        StrWk = Today & " " & TimeOfDay & " " & Get_SystemTime() & " " & MsgString
        PrintLine(FileNo, StrWk)
        FileClose(FileNo)

        LogManagement(MasterLogID)
        Exit Sub

ErrorExit:
        Resume Next

    End Sub

    '*********   名称：Write_Err_Log
    '*********   機能：エラーLogの書き込み
    '*********
    Public Sub Write_Err_Log(ByRef strFnctionName As String, ByRef errNumber As Integer, ByRef SockState As Short, Optional ByRef Index As String = "")

        Dim FileNo As Short
        Dim LogFileName, strWk As String
        Dim TextFile As Object
        Dim FSO As Object   'Newに任す

        LogFileName = My.Application.Info.DirectoryPath & "\" & AdmLogs(FatalLogID).FileName & "-" & AdmLogs(FatalLogID).NowGeneration & ".log"

        On Error GoTo ErrorLog

        ' Creates an empty file when none exists before the append below.
        FSO = CreateObject("scripting.filesystemobject")
        With FSO
            If Not .fileExists(LogFileName) Then
                TextFile = .createtextfile(LogFileName)
                TextFile.Close()
                FSO = Nothing
                TextFile = Nothing
            End If
        End With

        FileNo = FreeFile()
        FileOpen(FileNo, LogFileName, OpenMode.Append)
        ' Fields are joined by ";" with an empty field before SockState, and Index comes last
        ' after a trailing ";".
        strWk = Today & " " & TimeOfDay & " " & Get_SystemTime() & ";" & strFnctionName & ";" & "ErrNumber=" & errNumber & ";;" & "SockState=" & SockState & ";" & Index
        ' With no Index the record ends in ";", and Left drops that last character, e.g.
        ' "...;ErrNumber=10061;;SockState=3".
        If Index <> "" Then
            PrintLine(FileNo, strWk)
        Else
            PrintLine(FileNo, Left(strWk, Len(strWk) - 1))
        End If
        FileClose(FileNo)

        Call LogManagement(FatalLogID)
        Exit Sub

ErrorLog:
        Resume Next

    End Sub

    '*********   名称：LogManagement
    '*********
    Private Sub LogManagement(ByRef LogID As Short)
        Dim astr As String
        Dim fileNo, ret As Short

        astr = My.Application.Info.DirectoryPath & "\" & AdmLogs(LogID).FileName & "-" & AdmLogs(LogID).NowGeneration & ".log"

        On Error GoTo exit1
        ' A missing file makes FileLen fail, which jumps to exit1 and skips rotation.
        If FileLen(astr) > AdmLogs(LogID).Filesize Then ' ログファイルの限界サイズを超えているときの処理 

            ' With LogGeneration 3, NowGeneration 3 becomes 4 and then wraps to 1, so files -1, -2
            ' and -3 are reused in turn.
            AdmLogs(LogID).NowGeneration = AdmLogs(LogID).NowGeneration + 1

            If AdmLogs(LogID).NowGeneration > AdmLogs(LogID).FileGeneration Then
                AdmLogs(LogID).NowGeneration = 1
            End If

            ' Persists the new generation so a restart keeps writing to the same file.
            ret = Write_ini_LogGene(G_LoggingININame, LogID)

            fileNo = FreeFile()
            ' ログファイルを新規作成 
            astr = My.Application.Info.DirectoryPath & "\" & AdmLogs(LogID).FileName & "-" & AdmLogs(LogID).NowGeneration & ".log"
            ' Output mode creates or truncates the file, so the oldest generation is discarded
            ' before reuse.
            FileOpen(fileNo, astr, OpenMode.Output)

            ' ファイルのクローズ 
            FileClose(fileNo)
        End If
        Exit Sub

exit1:
        Exit Sub

    End Sub

    '*********   名称：Write_ini_LogGene
    '*********   機能：iniのLogGenerationを書き込む
    '*********
    Private Function Write_ini_LogGene(ByRef FileName As String, ByRef log_no As Short) As Integer
        Dim retCode As Short = 0
        Dim sWrite As String

        'iniファイルのフルパス
        sWrite = My.Application.Info.DirectoryPath & "\" & FileName

        On Error GoTo ErrorWriteIni
        ' The Short generation is converted to text implicitly under Option Strict Off; the result
        ' is nonzero on success and stays 0 if an error is resumed past.
        retCode = WritePrivateProfileString(AdmLogs(log_no).IDName, "NowGeneration", AdmLogs(log_no).NowGeneration, sWrite)

        Write_ini_LogGene = retCode
        Exit Function

ErrorWriteIni:
        Resume Next

    End Function

    '*********   名称：UnitToNum
    '*********   機能：単位を数値に変換
    '*********
    Private Function UnitToNum(ByRef Unit As String) As Long

        ' Only "B", "K", "M" and "G" are recognised, case-sensitively. Any other single character
        ' leaves the result 0, giving a limit of 0 so every non-empty file rotates. Empty or
        ' longer strings such as "KB" give 1024.
        Select Case Len(Unit)
            Case 1
                If Unit = "B" Then
                    UnitToNum = 1
                ElseIf Unit = "K" Then
                    UnitToNum = 1024
                ElseIf Unit = "M" Then
                    UnitToNum = 1024 * 1024
                ElseIf Unit = "G" Then
                    UnitToNum = 1024 * 1024 * 1024
                End If
            Case Else
                UnitToNum = 1024
        End Select

    End Function

    '*********   名称：Get_SystemTime
    '*********   機能：システムの時刻を得る
    '*********   引数：なし
    '*********    (OUT) システム時刻(Str)
    '*********
    Public Function Get_SystemTime() As String
        ' Fills the shared SystemTime field, then formats it and advances lngCntr.
        Call GetSystemTime(SystemTime)
        Get_SystemTime = SystemTime.wHour & ":" & SystemTime.wMinute & ":" & SystemTime.wSecond & ":" & SystemTime.wMilliseconds & "(" & lngCntr & ")"
        lngCntr = lngCntr + 1
    End Function
End Module
