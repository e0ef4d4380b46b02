' Shared helper routines for the rest of the program: INI settings through the Win32 profile API,
' input checks with regular expressions, conversions between seconds and "hh:mm:ss" text, drive
' queries, external processes, WAV file copies, random names and Japanese-era dates. Remaining
' recording time is derived along one chain: DoGetMediaZanryou calls DoGetDriveInfo, which fills a
' T_DriveInfo from the per-property getters, then DoConvByteToTime and DoGetTimeFormatForSec turn
' bytes into text. Copying to media runs DoCopyWavFile → DoFormatMedia → DoProcessSet, which
' blocks until the format command exits. Each error handler writes the failing method name into
' G_MyFunction and G_MyClass before logging, so these fields are shared scratch state.
' G_DriveExtVal scales free space before the time conversion.
Option Explicit On

Imports System.Text.RegularExpressions
Imports System.IO.Path
Imports System.Text

''' <summary>
''' Most routines catch their own errors, log them to ErrLog and return a default instead of
''' throwing.
''' </summary>
Module ModSub

    ''' <summary>
    ''' Auto picks the Unicode entry point on Windows NT systems. The value is written into the
    ''' caller's StringBuilder, at most nSize characters including the terminator.
    ''' </summary>
    Private Declare Auto Function GetPrivateProfileString Lib "kernel32" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As UInteger, ByVal lpFileName As String) As Integer
    Private Declare Auto Function GetPrivateProfileInt Lib "kernel32" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Writing creates the file, section and key if they are missing. Passing Nothing as the key or
    ''' value would delete entries, though no caller here does so.
    ''' </summary>
    Private Declare Auto Function WritePrivateProfileString Lib "kernel32" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    'INIファイル名
    Public Const GC_SYSTEMINI = "system.ini"

    '各モジュール内で使用する関数名及びクラス名
    Public G_MyFunction As String
    ''' <summary>
    ''' Set by every err_ handler in this module just before the message is written to ErrLog.
    ''' G_MyClass is always blank here because a Module has no class name to report.
    ''' </summary>
    Public G_MyClass As String
    ''' <summary>
    ''' Multiplier on a drive's free bytes in DoGetMediaZanryou. While it is 0, the Double default,
    ''' the remaining time and percentage both come out as zero.
    ''' </summary>
    Public G_DriveExtVal As Double

    ''' <summary>
    ''' One shared generator, so calls in quick succession continue one sequence instead of creating
    ''' new time-seeded instances that could repeat the same names.
    ''' </summary>
    Private MyRand As New System.Random

    Public G_MessageTitle As String
    Public G_MessageText As String
    Public G_MessageCmd As Long
    Public G_MediaFlag As T_MediaFlag

    ''' <summary>
    ''' Reads one key. If the file, section or key is missing, or the value is empty, iDef is
    ''' written back to the file and returned, so the next read finds it. A file name without a path
    ''' is looked up by Windows in the Windows directory. There is no error handler here, so
    ''' exceptions reach the caller.
    ''' </summary>
    Public Function DoGetIniString(ByVal iSec As String, _
    ByVal iKey As String, ByVal iDef As String, ByVal iniFllPath As String) As String

        ' Values longer than 255 characters are cut off by the API at the buffer capacity.
        Dim ios As New System.Text.StringBuilder(256)

        '■ini読み
        Dim result As Integer
        result = GetPrivateProfileString(iSec, iKey, "", _
        ios, Convert.ToUInt32(ios.Capacity), iniFllPath)

        Dim iGet As String = ios.ToString
        If (iGet = "") Then
            'もし、データが取れなかったら、iniを生成する、
            '呼び出し側の初期値を返す
            result = WritePrivateProfileString(iSec, iKey, iDef, iniFllPath)
            iGet = iDef

        End If

        ' Leading and trailing spaces are removed from both a read value and the default.
        DoGetIniString = Trim(iGet)

    End Function

    Public Function DoGetIniStringLng(ByVal iSec As String, _
ByVal iKey As String, ByVal iDef As Long, ByVal iniFllPath As String) As Long

        ' The Long default becomes text through implicit conversion. A stored value that is not
        ' numeric throws on the CType, and no handler here catches it.
        DoGetIniStringLng = CType(DoGetIniString(iSec, iKey, iDef, iniFllPath), Long)

    End Function

    Public Sub DoSetIniString(ByVal iSec As String, _
        ByVal iKey As String, ByVal iStr As String, ByVal iniFllPath As String)
        Dim result As Integer
        result = WritePrivateProfileString(iSec, iKey, iStr, iniFllPath)
    End Sub

    ''' <summary>
    ''' iStr is converted to its decimal text implicitly before it is written, so 42 is stored as
    ''' "42".
    ''' </summary>
    Public Sub DoSetIniStringLng(ByVal iSec As String, _
        ByVal iKey As String, ByVal iStr As Long, ByVal iniFllPath As String)
        Dim result As Integer
        result = WritePrivateProfileString(iSec, iKey, iStr, iniFllPath)
    End Sub

    ''' <summary>
    ''' Returns 0 only for a non-empty string of ASCII letters and digits, and -1 otherwise, so ""
    ''' gives -1. Nothing makes Regex.IsMatch throw, and the handler then returns the function's
    ''' default of 0.
    ''' </summary>
    Public Function DoTextCheck(ByVal sText As String) As Long

        On Error GoTo err_

        '英数字のみの場合は0
        If Regex.IsMatch(sText, "^[a-zA-Z0-9]+$") = False Then
            DoTextCheck = -1
        Else
            DoTextCheck = 0
        End If

done_:
        On Error GoTo 0
        Exit Function
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_

    End Function

    ''' <summary>
    ''' Accepts an optional leading minus, digits, and an optional fraction with at least one digit.
    ''' "-12.5" and "7" give 0, while "+7", ".5", "5." and "1e3" give -1.
    ''' </summary>
    Public Function DoNumCheck(ByVal sText As String) As Long

        On Error GoTo err_

        '数字(マイナス含む、小数点含む)のみの場合は0
        If Regex.IsMatch(sText, "^[-]?[0-9]+(\.[0-9]+)?$") = False Then
            DoNumCheck = -1
        Else
            DoNumCheck = 0
        End If

done_:
        On Error GoTo 0
        Exit Function
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_

    End Function

    ''' <summary>
    ''' iResType 1, 2 or 3 returns only hours, minutes or seconds as two digits; any other value
    ''' returns "hh:mm:ss". Example: 3725 → lSec 5, 3720/60 = 62 → lMin 2, (62-2)/60 = 1 →
    ''' "01:02:05".
    ''' </summary>
    Public Function DoGetTimeFormatForSec(ByVal iResType As Long, ByVal iSec As Long) As String

        On Error GoTo err_

        Dim lHour As Long
        Dim lMin As Long
        Dim lSec As Long
        Dim lworkSec As Long

        lworkSec = iSec
        lHour = 0
        lMin = 0

        lSec = lworkSec Mod 60
        ' The remainder is subtracted before "/" so that the Double quotient is a whole number and
        ' the assignment back to Long does not round.
        lworkSec -= lSec
        lworkSec = lworkSec / 60

        lMin = lworkSec Mod 60
        lworkSec -= lMin
        lHour = lworkSec / 60

        Select Case iResType
            Case 1
                ' Hours are not wrapped at 24, so 90000 seconds returns "25" here and "25:00:00"
                ' below.
                Return (Format(lHour, "00"))
            Case 2
                Return (Format(lMin, "00"))
            Case 3
                Return (Format(lSec, "00"))
            Case Else
                Return (Format(lHour, "00") + ":" + _
                    Format(lMin, "00") + ":" + _
                    Format(lSec, "00"))
        End Select

done_:
        On Error GoTo 0
        Exit Function
' After logging, Resume done_ leaves the function without a Return, so the caller gets Nothing.
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_

    End Function

    Public Function DoGetTimeFormatForMSec(ByVal iResType As Long, ByVal imSec As Long) As String

        On Error GoTo err_

        ' imSec / 1000 is a Double, and passing it as a Long rounds half to even: 1500 ms becomes
        ' 2 seconds, while 2500 ms also becomes 2.
        Return (DoGetTimeFormatForSec(iResType, (imSec / 1000)))

done_:
        On Error GoTo 0
        Exit Function
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_

    End Function

    ''' <summary>
    ''' Example: 1, 2, 5 → 3600 + 120 + 5 = 3725. An overflow is caught and logged, and the function
    ''' then returns 0.
    ''' </summary>
    Public Function DoGetTimeToSec(ByVal iHur As Long, ByVal iMin As Long, _
        ByVal iSec As Long) As Long

        On Error GoTo err_

        Dim lRet As Long
        lRet = 0

        lRet += (iHur * 60 * 60)
        lRet += (iMin * 60)
        lRet += (iSec)

        Return (lRet)

done_:
        On Error GoTo 0
        Exit Function
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_

    End Function

    ''' <summary>
    ''' Builds "m:ss/m:ss", typically elapsed and total time. "\" is integer division, so the
    ''' minutes are truncated, and the seconds part comes from DoGetTimeFormatForSec with type 3.
    ''' </summary>
    Public Function DoGetSecToLabel(ByVal iSec1 As Long, ByVal iSec2 As Long) As String

        On Error GoTo err_

        Dim m_XMin1 As String
        Dim m_XSec1 As String
        Dim m_XMin2 As String
        Dim m_XSec2 As String
        Dim m_RetVal As String

        ' The integer quotient is stored as text and turned back into a number by Val below.
        m_XMin1 = iSec1 \ 60
        m_XSec1 = DoGetTimeFormatForSec(3, iSec1)
        m_XMin2 = iSec2 \ 60
        m_XSec2 = DoGetTimeFormatForSec(3, iSec2)

        ' The minutes count the hours in, so 125 seconds prints as "2:05" and 3725 as "62:05".
        m_RetVal = Format(Val(m_XMin1), "0") _
            + ":" + m_XSec1 + _
            "/" + _
            Format(Val(m_XMin2), "0") _
            + ":" + m_XSec2

        Return (m_RetVal)

done_:
        On Error GoTo 0
        Exit Function
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_

    End Function

    Public Function DoGetTimeToMSec(ByVal iHur As Long, ByVal iMin As Long, _
        ByVal iSec As Long) As Long

        On Error GoTo err_

        ' Uses the same arithmetic as DoGetTimeToSec, scaled to milliseconds. If DoGetTimeToSec
        ' fails, it has already logged and returned 0, so this returns 0 as well.
        Return (DoGetTimeToSec(iHur, iMin, iSec) * 1000)

done_:
        On Error GoTo 0
        Exit Function
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_
    End Function

    ''' <summary>
    ''' Opens the Windows Date and Time control panel applet from the system folder. Process.Start
    ''' hands the .cpl path to the shell, and the call does not wait for the applet to close.
    ''' </summary>
    Public Sub DoCallTimePrg()

        On Error GoTo err_

        Dim sargs As String = System.Environment.GetFolderPath(Environment.SpecialFolder.System)
        Dim hProcess As String = sargs + "\Timedate.cpl"
        System.Diagnostics.Process.Start(hProcess)

done_:
        On Error GoTo 0
        Exit Sub
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_

    End Sub

    ''' <summary>
    ''' 複写防止ディスク作成
    ''' </summary>
    ''' <param name="sDrive"></param>
    ''' <param name="dDrive"></param>
    ''' <remarks></remarks>
    Public Sub DoCopyMedia(ByVal sDrive As String, ByVal dDrive As String)

        On Error GoTo err_

done_:
        On Error GoTo 0
        Exit Sub
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_

    End Sub

    ''' <summary>
    ''' Wavファイル複写
    ''' </summary>
    ''' <param name="sFile"></param>
    ''' <param name="dFile"></param>
    ''' <remarks></remarks>
    Public Sub DoCopyWavFile(ByVal sFile As String, ByVal dFile As String)

        On Error GoTo err_

        ' Without an overwrite argument, CopyFile throws when dFile already exists; the error is
        ' logged and nothing is copied.
        My.Computer.FileSystem.CopyFile(sFile, dFile)

done_:
        On Error GoTo 0
        Exit Sub
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_

    End Sub


    ''' <summary>
    ''' Wavファイル複写
    ''' </summary>
    ''' <param name="sFile"></param>
    ''' <param name="dDrive"></param>
    ''' <remarks></remarks>
    Public Sub DoCopyWavFile(ByVal sFile As String, ByVal dDrive As String, ByVal lFlag As Long)

        On Error GoTo err_

        ' Only lFlag = 0 formats the destination first, and the copy starts after format exits.
        If lFlag = 0 Then
            Call DoFormatMedia(dDrive)
        End If

        Dim stmp = GetFileName(sFile)
        ' Plain concatenation, so dDrive must end with a separator. Example: "E:\" + "a.wav" gives
        ' "E:\a.wav".
        Dim stmp2 = dDrive + stmp

        My.Computer.FileSystem.CopyFile(sFile, stmp2)

done_:
        On Error GoTo 0
        Exit Sub
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_

    End Sub

    ''' <summary>
    ''' Returns remaining recording time as "hh:mm:ss" in ret1 and free space as a percentage of
    ''' capacity in ret2. A path that is not an existing directory gives "00:00:00" and "0%".
    ''' </summary>
    Public Sub DoGetMediaZanryou(ByVal sDrv As String, ByRef ret1 As String, ByRef ret2 As String)

        On Error GoTo err_

        Dim driveInfo As T_DriveInfo
        Dim lRet As Long
        Dim lRetB As Long
        Dim lZan As Long

        lRet = 0
        lRetB = 0

        If Not IO.Directory.Exists(sDrv) Then
        Else

            driveInfo = DoGetDriveInfo(sDrv)

            ' Example with G_DriveExtVal = 1: 500,000,000 free bytes, then 500,000,000 / 32000 =
            ' 15625 s → "04:20:25". With a capacity of 1,000,000,000, the percentage is 50%.
            lZan = CLng(driveInfo.ZanRyo * G_DriveExtVal)

            lRet = DoConvByteToTime(lZan)

            lRetB = 0
            If Not driveInfo.Youryo = 0 Then
                ' The zero check keeps this from dividing by zero when capacity could not be read.
                ' The quotient is rounded when it is stored in a Long.
                lRetB = (lZan / driveInfo.Youryo) * 100
            End If

        End If

done_:
        ' The outputs are assigned after done_, so they are set on normal exit and also after an
        ' error.
        ret1 = DoGetTimeFormatForSec(0, lRet)
        ret2 = Format(lRetB, "0") + "%"

        On Error GoTo 0
        Exit Sub
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_
    End Sub

    ''' <summary>
    ''' Starts from an empty record: "" for the text fields and 0 for the sizes. Each getter below
    ''' catches its own errors, so an unreadable property leaves only that field empty or zero.
    ''' </summary>
    Public Function DoGetDriveInfo(ByVal sDrive As String) As T_DriveInfo

        On Error GoTo err_

        Dim dInfo As System.IO.DriveInfo
        Dim drvWork As T_DriveInfo
        drvWork.Name = ""
        drvWork.Format = ""
        drvWork.DriveType = ""
        drvWork.Youryo = 0
        drvWork.ZanRyo = 0
        DoGetDriveInfo = drvWork

        ' An invalid drive string throws here, and done_ then returns the empty record.
        dInfo = My.Computer.FileSystem.GetDriveInfo(sDrive)

        drvWork.Name = dInfo.Name
        drvWork.DriveType = DoGetDriveInfoType(dInfo)
        drvWork.Format = DoGetDriveInfoFormat(dInfo)
        drvWork.Youryo = DoGetDriveInfoYouryo(dInfo)
        drvWork.ZanRyo = DoGetDriveInfoZanryo(dInfo)

done_:
        DoGetDriveInfo = drvWork

        On Error GoTo 0
        Exit Function
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_
    End Function

    ''' <summary>
    ''' Divides bytes by 32000 and rounds half to even when storing the Long. Example: 64000 → 2,
    ''' 48000 (1.5) → 2, 80000 (2.5) → 2.
    ''' </summary>
    Public Function DoConvByteToTime(ByVal lVal As Long) As Long

        On Error GoTo err_

        '1sec当り32KB

        Dim lRet As Long
        lRet = 0

        lRet = lVal / 32000

done_:
        DoConvByteToTime = lRet

        On Error GoTo 0
        Exit Function
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_
    End Function

    Public Function DoGetDriveInfoType(ByVal sDrive As IO.DriveInfo) As String

        On Error GoTo err_

        Dim wkRet As String
        wkRet = ""

        ' DriveType enum name as text, e.g. "Removable" or "Fixed".
        wkRet = sDrive.DriveType.ToString

done_:
        DoGetDriveInfoType = wkRet

        On Error GoTo 0
        Exit Function
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_
    End Function

    Public Function DoGetDriveInfoFormat(ByVal sDrive As IO.DriveInfo) As String

        On Error GoTo err_

        Dim wkRet As String
        wkRet = ""

        ' File system name such as "NTFS". Reading it fails on a drive that is not ready, and the
        ' function then returns "".
        wkRet = sDrive.DriveFormat

done_:
        DoGetDriveInfoFormat = wkRet

        On Error GoTo 0
        Exit Function
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_
    End Function

    Public Function DoGetDriveInfoYouryo(ByVal sDrive As IO.DriveInfo) As Long

        On Error GoTo err_

        Dim lRet As Long
        lRet = 0

        ' TotalSize in bytes. On a drive that is not ready the property throws, and the function
        ' returns 0.
        lRet = sDrive.TotalSize

done_:
        DoGetDriveInfoYouryo = lRet

        On Error GoTo 0
        Exit Function
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_
    End Function

    Public Function DoGetDriveInfoZanryo(ByVal sDrive As IO.DriveInfo) As Long

        On Error GoTo err_

        Dim lRet As Long
        lRet = 0

        ' TotalFreeSpace counts all free bytes, ignoring any per-user quota.
        lRet = sDrive.TotalFreeSpace

done_:
        DoGetDriveInfoZanryo = lRet

        On Error GoTo 0
        Exit Function
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_
    End Function

    Public Sub DoFormatMedia(ByVal sDrive As String)

        On Error GoTo err_

        Dim exePath As String = "format"
        Dim ret As String

        ' sDrive is passed as the whole argument string of format. The window is shown so that
        ' format's questions can be answered, and this call blocks until format exits.
        ret = DoProcessSet(exePath, False, sDrive)

done_:
        On Error GoTo 0
        Exit Sub
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_
    End Sub

    ''' <summary>
    ''' 出力先、複写先の残量比較
    ''' </summary>
    ''' <param name="iDrive1"></param>
    ''' <param name="iDrive2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DoCheckZanryo12(ByVal iDrive1 As String, ByVal iDrive2 As String) As Long

        Dim lRet As Long
        lRet = 0

        Dim tRet As Long
        Dim driveInfo1 As T_DriveInfo
        Dim driveInfo2 As T_DriveInfo
        Dim wk1 As Long

        'const-----------------------------
        Dim dif As Long = 1000000   ' Byte単位
        '---------------------------------

        driveInfo1 = DoGetDriveInfo(iDrive1)
        driveInfo2 = DoGetDriveInfo(iDrive2)

        wk1 = driveInfo1.ZanRyo - driveInfo2.ZanRyo
        If Math.Abs(wk1) > dif Then
            tRet = 0
        Else
            tRet = 1
        End If

        lRet = tRet

        Return (lRet)

    End Function

    ''' <summary>
    ''' プロセス起動
    ''' </summary>
    ''' <param name="ExePath"></param>
    ''' <param name="HideFlag"></param>
    ''' <param name="arg1"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DoProcessSet(ByVal ExePath As String, ByVal HideFlag As Boolean, Optional ByVal arg1 As String = "") As String

        On Error GoTo err_

        Dim p1 As New Process
        Dim lRet As String
        lRet = ""

        '文字列を処理せずにファイル名・実行パラメータとして代入
        p1.StartInfo.FileName = ExePath
        p1.StartInfo.Arguments = arg1

        '画面を表示しない設定(= 隠しプロセス)
        If HideFlag = True Then
            p1.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        End If

        '実行プロセス終了待ち
        p1.Start()
        p1.WaitForExit()
        lRet = Format$(p1.ExitCode)

        p1.Close()
        p1.Dispose()

done_:
        DoProcessSet = lRet

        On Error GoTo 0
        Exit Function
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
    "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_
    End Function

    ''' <summary>
    ''' Like DoProcessSet, but when rFile names an existing file, its Shift_JIS text is sent to the
    ''' child's standard input. If an error occurs, the function returns "" without writing to
    ''' ErrLog.
    ''' </summary>
    Public Function DoProcessSet2(ByVal ExePath As String, ByVal HideFlag As Boolean, Optional ByVal arg1 As String = "", _
                                    Optional ByVal rFile As String = "") As String

        On Error GoTo err_

        Dim p1 As New Process
        Dim lRet As String
        Dim lReplace As String
        Dim lText As String
        lRet = ""
        lReplace = ""
        lText = ""

        '文字列を処理せずにファイル名・実行パラメータとして代入
        p1.StartInfo.FileName = ExePath
        p1.StartInfo.Arguments = arg1

        '画面を表示しない設定(= 隠しプロセス)
        If HideFlag = True Then
            p1.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        End If

        ' Redirecting the standard streams requires UseShellExecute to be False, and ExePath is
        ' then started directly rather than through a file association.
        p1.StartInfo.UseShellExecute = False    '必ず追記する

        ' "And" evaluates both sides, which is harmless here because File.Exists("") returns
        ' False.
        If rFile <> "" And System.IO.File.Exists(rFile) Then
            p1.StartInfo.CreateNoWindow = True
            p1.StartInfo.RedirectStandardInput = True
            p1.StartInfo.RedirectStandardOutput = True
            AddHandler p1.OutputDataReceived, AddressOf OutputHandler
            lReplace = System.IO.File.ReadAllText(rFile, Text.Encoding.GetEncoding("Shift_JIS"))
        End If

        '実行プロセス終了待ち
        p1.Start()

        If rFile <> "" And System.IO.File.Exists(rFile) Then
            ' Standard output is read asynchronously and passed line by line to OutputHandler.
            ' This keeps the child from stalling on a full output pipe while this thread is
            ' writing input or waiting.
            p1.BeginOutputReadLine()
            ' Disposing the writer closes the child's input, so a program that reads to end of
            ' input can finish, and WaitForExit can then return.
            Using sw As System.IO.StreamWriter = p1.StandardInput
                sw.Write(lReplace)
            End Using

            lText = lText.Replace(vbCr & vbCrLf, vbLf)
        End If

        p1.WaitForExit()
        lRet = Format(p1.ExitCode)

        p1.Close()
        p1.Dispose()

done_:
        DoProcessSet2 = lRet

        On Error GoTo 0
        Exit Function
err_:

        Resume done_
    End Function

    ''' <summary>
    ''' Receives each redirected output line from DoProcessSet2. The lines are not kept.
    ''' </summary>
    Private Sub OutputHandler(ByVal o As Object, ByVal args As System.Diagnostics.DataReceivedEventArgs)

    End Sub

    ''' <summary>
    ''' 32byteランダム大文字半角記号文字列作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DoMakeRandomFileName() As String

        On Error GoTo err_

        Dim usedchars As String = "1234567890ABCDEFGHIJKLMNOPQRSTUVWXYZ_"
        Dim ret As String = ""
        Dim i As Long
        Dim c As Long

        'ランダムに文字列を取り出す
        For i = 1 To 32
            ' Next(37) yields 0 to 36, and the +1 matches the 1-based index that Mid$ uses, so
            ' every position in usedchars can be chosen.
            c = MyRand.Next(37) + 1
            ret += (Mid$(usedchars, c, 1))
        Next

        DoMakeRandomFileName = ret

done_:
        On Error GoTo 0
        Exit Function
err_:
        G_MyFunction = System.Reflection.MethodBase.GetCurrentMethod.Name
        G_MyClass = ""
        Call Logging.Write_Logging(T_wLog.ErrLog, _
        "Error:" + G_MyClass + "_" + G_MyFunction + ":" + Err.Description)

        Resume done_

    End Function

    ''' <summary>
    ''' Counts UTF-8 bytes, not characters: "A" counts 1, and each kana or kanji counts 3.
    ''' </summary>
    Public Function LenB(ByVal str As String) As Integer
        Return System.Text.Encoding.UTF8.GetByteCount(str)
    End Function

    Public Function JpnFormat(ByVal tday As System.DateTime) As String

        Dim ci As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP")
        ' With JapaneseCalendar, "yy" is the year within the era of tday, not the Gregorian year.
        ' The era's initial goes in front: M, T, S, H or R.
        ci.DateTimeFormat.Calendar = New System.Globalization.JapaneseCalendar
        ' GetEra gives 1 for Meiji up to the newest era, which indexes this string of initials.
        ' Example: 2019-05-01 is era 5, giving "R01/05/01". There is no handler, so exceptions
        ' reach the caller.
        Return Mid("MTSHR", ci.DateTimeFormat.Calendar.GetEra(tday), 1) + tday.ToString("yy/MM/dd", ci)

    End Function

    ''' <summary>
    ''' Same era initial and year as JpnFormat, with kanji separators: 2019-05-01 gives
    ''' "R01年05月01日".
    ''' </summary>
    Public Function JpnFormat2(ByVal tday As System.DateTime) As String

        Dim ci As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP")
        ci.DateTimeFormat.Calendar = New System.Globalization.JapaneseCalendar
        Return Mid("MTSHR", ci.DateTimeFormat.Calendar.GetEra(tday), 1) + tday.ToString("yy年MM月dd日", ci)

    End Function

End Module
