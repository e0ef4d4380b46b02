' Shared helpers for a WinForms program: a delay that keeps the message loop running, path
' splitting, folder creation, file-name and comma-field parsing, file and folder operations, and
' calendar arithmetic. Most operations return an integer status where 0 means success and a
' negative value names the failing step. KSPDoSplitDir stores its results in the module-level
' G_KSPSTRWRK array and count, and KSPDoMakeCascadeDir2MakeFile reads them straight after calling
' it. Any other call to KSPDoSplitDir between those two steps would overwrite the parts being
' read. KSPFileCopy and the two KSPFileCreateWith functions depend on that folder-creation step.
Option Explicit On
Module KSPBAS1

    ''' <summary>
    ''' The array's upper bound is 20, so it has 21 slots. KSPDoSplitDir fills it from index 1 and
    ''' leaves index 0 unused.
    ''' </summary>
    Public Const GC_KSPSTRWRK_MAXCNT = 20
    Public G_KSPSTRWRK(GC_KSPSTRWRK_MAXCNT) As String
    ''' <summary>
    ''' Holds how many entries KSPDoSplitDir stored. The highest filled index equals this count.
    ''' </summary>
    Public G_KSPSTRWRK_Cnt As Integer = 0

    ''' <summary>
    ''' Busy-waits rather than sleeping, and pumps window messages on each pass so the UI keeps
    ''' repainting. For example, 3 seconds sets a target of 3000 ms measured against
    ''' Environment.TickCount.
    ''' </summary>
    Public Sub KSPDelay(ByVal intSec As Integer)

        Dim lngDlyStr As Long
        Dim lngDlyEnd As Long
        Dim lngDlyNow As Long

        lngDlyStr = intSec * 1000
        lngDlyEnd = Environment.TickCount
        lngDlyNow = lngDlyEnd
        ' If intSec is zero or negative, the target is not positive and the loop body never runs.
        Do While lngDlyNow - lngDlyEnd < lngDlyStr
            My.Application.DoEvents()
            lngDlyNow = Environment.TickCount()
        Loop
    End Sub

    Public Sub KSPDoEvents()

        My.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Returns the folder that holds the running executable.
    ''' </summary>
    Public Function KSPMyAppDir() As String
        KSPMyAppDir = My.Application.Info.DirectoryPath
    End Function

    ''' <summary>
    ''' Today carries a midnight time, so the result includes a time part formatted in the current
    ''' culture.
    ''' </summary>
    Public Function KSPToday() As String

        KSPToday = Today.ToString()

    End Function

    ''' <summary>
    ''' Splits a path from the right into its parts, storing the last part at index 1 and the drive
    ''' at the highest index. Tracing "C:\a\b\f.txt" gives f.txt, b, a, C: with a count of 4 and a
    ''' result of 0. The result is -1 if 20 parts fill up before the head is reached, and -2 if the
    ''' last part is not a drive such as "C:". So relative input like "a\b", UNC input like
    ''' "\\srv\sh", or an empty string all give -2.
    ''' </summary>
    Public Function KSPDoSplitDir(ByVal sDir As String) As Integer

        Dim RC As Integer = 0
        Dim mPos As Integer

        Dim mStr As String

        ' RC starts at -1 and becomes 0 only when the loop reaches the head of the path through
        ' the Else branch.
        G_KSPSTRWRK_Cnt = 0
        mStr = sDir
        RC = -1

        Do While G_KSPSTRWRK_Cnt < GC_KSPSTRWRK_MAXCNT
            mPos = InStrRev(mStr, "\")
            If mPos > 0 Then
                ' A trailing backslash is dropped without storing an empty part, so "C:\a\" splits
                ' the same way as "C:\a".
                If mPos = mStr.Length Then
                    If mStr.Length = 1 Then
                        mStr = ""
                    Else
                        mStr = Mid(mStr, 1, mStr.Length - 1)
                    End If
                Else
                    G_KSPSTRWRK_Cnt = G_KSPSTRWRK_Cnt + 1
                    G_KSPSTRWRK(G_KSPSTRWRK_Cnt) = Mid(mStr, mPos + 1, mStr.Length - mPos)
                    If mPos > 1 Then
                        mStr = Mid(mStr, 1, mPos - 1)
                    Else
                        mStr = ""
                    End If
                End If
            Else
                ' There is no backslash left, so this piece is the head. "C:" is stored whole.
                ' "C:abc" stores "abc" and then, if there is room, "C:".
                mPos = InStrRev(mStr, ":")
                If mPos > 0 Then
                    If mPos = mStr.Length Then
                        G_KSPSTRWRK_Cnt = G_KSPSTRWRK_Cnt + 1
                        G_KSPSTRWRK(G_KSPSTRWRK_Cnt) = mStr
                    Else
                        G_KSPSTRWRK_Cnt = G_KSPSTRWRK_Cnt + 1
                        G_KSPSTRWRK(G_KSPSTRWRK_Cnt) = Mid(mStr, mPos + 1, mStr.Length - mPos)
                        If mPos > 1 Then
                            If G_KSPSTRWRK_Cnt < GC_KSPSTRWRK_MAXCNT Then
                                G_KSPSTRWRK_Cnt = G_KSPSTRWRK_Cnt + 1
                                If Mid(mStr, mPos, 1) = ":" Then
                                    G_KSPSTRWRK(G_KSPSTRWRK_Cnt) = Mid(mStr, 1, mPos)
                                Else
                                    G_KSPSTRWRK(G_KSPSTRWRK_Cnt) = Mid(mStr, 1, mPos - 1)
                                End If
                            End If
                        End If
                    End If
                Else
                    G_KSPSTRWRK_Cnt = G_KSPSTRWRK_Cnt + 1
                    G_KSPSTRWRK(G_KSPSTRWRK_Cnt) = mStr
                    mStr = ""
                End If
                RC = 0
                Exit Do
            End If
        Loop

        ' Checks that the final part has ":" as its second character. For example, "C:" passes,
        ' while "" or "a" set -2.
        If G_KSPSTRWRK_Cnt > 0 Then
            If G_KSPSTRWRK(G_KSPSTRWRK_Cnt).Length < 2 Then
                RC = -2
            Else
                If Mid(G_KSPSTRWRK(G_KSPSTRWRK_Cnt), 2, 1) <> ":" Then
                    RC = -2
                End If
            End If
        End If

        KSPDoSplitDir = RC
    End Function

    ''' <summary>
    ''' Creates every folder on a file's path, from the drive downward, without creating the file
    ''' itself. With the parts f.txt, b, a, C: it checks or creates "C:\a" and then "C:\a\b". Index
    ''' 1, the file name, is never reached. A -1 or -2 from splitting is passed through. A path with
    ''' only a drive and a name, such as "C:\f.txt", creates nothing and returns 0.
    ''' </summary>
    Public Function KSPDoMakeCascadeDir2MakeFile(ByVal sFileFullPath As String) As Integer

        Dim RC As Integer = 0
        Dim i As Integer
        Dim wStr As String

        RC = KSPDoSplitDir(sFileFullPath)
        If RC = 0 And G_KSPSTRWRK_Cnt > 2 Then
            wStr = ""
            ' On the first pass the drive at index Cnt is joined to the first folder. Each later
            ' pass appends one more level.
            For i = G_KSPSTRWRK_Cnt - 1 To 2 Step -1
                If i <> G_KSPSTRWRK_Cnt Then
                    If i = G_KSPSTRWRK_Cnt - 1 Then
                        wStr = wStr + G_KSPSTRWRK(i + 1) + "\" + G_KSPSTRWRK(i)
                    Else
                        wStr = wStr + "\" + G_KSPSTRWRK(i)
                    End If
                    '作業用ディレクトリが存在しないときディレクトリを作る
                    If System.IO.Directory.Exists(wStr) = True Then
                        '存在する⇒何もしない
                    Else
                        '存在しない⇒作成
                        Try
                            System.IO.Directory.CreateDirectory(wStr)
                        Catch ex As Exception
                            ' Stops at the first folder that cannot be created. Any levels already
                            ' made are left in place.
                            RC = -3
                            Exit For
                        End Try
                    End If
                End If
            Next
        End If

        KSPDoMakeCascadeDir2MakeFile = RC

    End Function

    ''' <summary>
    ''' Relies on Directory.CreateDirectory creating every missing level in one call. A bare name
    ''' like "f.txt" gives an empty parent folder, which CreateDirectory rejects, so the result is
    ''' -3.
    ''' </summary>
    Public Function KSPDoMakeCascadeDir2MakeFile2(ByVal sFileFullPath As String) As Integer

        Dim RC As Integer = 0
        Dim iPath, iFile, iExt As String

        iPath = ""
        iFile = ""
        iExt = ""

        RC = 0
        '入力されたファイル名から親DIR文字列を作成する
        KSPDoSplitFileName(sFileFullPath, iPath, iFile, iExt)
        '親DIR文字列のDIRが存在しないときはディレクトリを作る
        Try
            System.IO.Directory.CreateDirectory(iPath)
        Catch ex As Exception
            RC = -3
        End Try

        KSPDoMakeCascadeDir2MakeFile2 = RC

    End Function

    ''' <summary>
    ''' Splits a full path into parent folder, base name and extension, each without separators. For
    ''' example, "C:\a\f.txt" gives "C:\a", "f" and "txt". All three outputs are reset first, so an
    ''' early exit leaves empty strings.
    ''' </summary>
    Public Sub KSPDoSplitFileName(ByVal istrFullPath As String, ByRef oPath As String, ByRef oFile As String, ByRef oExt As String)

        Dim mPos As Integer
        Dim mStr As String

        oPath = ""
        oFile = ""
        oExt = ""

        mPos = InStrRev(istrFullPath, ".")
        ' A dot counts as the extension separator only if it comes after the last backslash. So in
        ' "C:\a.b\file" the "a.b" folder yields no extension.
        If mPos < InStrRev(istrFullPath, "\") Then mPos = 0
        If mPos > 0 Then
            ' A trailing dot, as in "name.", gives an empty extension and is removed from the
            ' name.
            If mPos = istrFullPath.Length Then
                oExt = ""
                If istrFullPath.Length = 1 Then
                    mStr = ""
                Else
                    mStr = Mid(istrFullPath, 1, istrFullPath.Length - 1)
                End If
            Else
                oExt = Mid(istrFullPath, mPos + 1, istrFullPath.Length - mPos)
                If mPos > 1 Then
                    mStr = Mid(istrFullPath, 1, mPos - 1)
                Else
                    mStr = ""
                End If
            End If
        Else
            oExt = ""
            mStr = istrFullPath
        End If

        If mStr = "" Then Exit Sub

        ' Uses ":" as the separator only when there is no backslash. A path ending in a separator,
        ' like "C:\a\", gives an empty file and "C:\a" as the path.
        mPos = InStrRev(mStr, "\")
        If mPos <= 0 Then
            mPos = InStrRev(mStr, ":")
        End If

        If mPos > 0 Then
            If mPos = mStr.Length Then
                oFile = ""
                If mStr.Length = 1 Then
                    oPath = ""
                Else
                    oPath = Mid(mStr, 1, mStr.Length - 1)
                End If
            Else
                oFile = Mid(mStr, mPos + 1, mStr.Length - mPos)
                If mPos > 1 Then
                    oPath = Mid(mStr, 1, mPos - 1)
                Else
                    oPath = ""
                End If
            End If
        Else
            oFile = mStr
            oPath = ""
        End If
    End Sub

    ''' <summary>
    ''' Reads one comma-separated field starting at the 1-based position Loc, then moves Loc past
    ''' the comma that ends the field. For 'a,"x,y",b' successive calls return a, x,y and b with Loc
    ''' at 3, 9 and 11. A further call returns "" because Loc is past the end.
    ''' </summary>
    Public Function KspGetField(ByRef Loc As Integer, ByVal lin As String) As String

        Dim Out As String
        Dim NextCol, QuoteLoc, EndQLoc As Integer

        Out = ""
        ' Once Loc passes the end of the line, every call returns "", so a caller can loop until
        ' Loc exceeds Len(lin).
        If Loc > Len(lin) Then
            KspGetField = Out
            Exit Function
        End If

        'ありうべき,"ABC,XXX,YYY"など。カンマを変換する！
        NextCol = InStr(Loc, lin, ",")
        If NextCol < 1 Then NextCol = Len(lin) + 1

        'ありうべき,,YYY,ZZZが起こった！
        If NextCol = Loc Then
            Loc = Loc + 1 'カンマの位置を退避する。
            KspGetField = Out
            Exit Function
        End If

        'カンマの前にダブルコートがあるか検索する。
        QuoteLoc = InStr(Loc, lin, """")

        'ライン最終のカンマを見つけた。
        If NextCol = QuoteLoc + 1 Then
            Loc = NextCol + 1
            KspGetField = ""
            Exit Function
        End If

        ' A quote before the next comma marks a quoted field. Any text in front of the opening
        ' quote is dropped, so 'ab"cd",x' returns cd.
        If QuoteLoc >= Loc And QuoteLoc <= NextCol Then
            'クオテーションがあるので、次のクオテーションを探す。
            QuoteLoc = QuoteLoc + 1
            If QuoteLoc <= Len(lin) Then
                'ダブルコートの次を見つける。
                'ダブルコートがブランク""の時には、EndQLoc=QuoteLoc
                EndQLoc = InStr(QuoteLoc, lin, """")
                ' InStr returns 0 when no closing quote exists, which sends the call to the Else
                ' branch.
                If EndQLoc >= QuoteLoc Then
                    '以下は、XXXXX"" ABC,などのケース
                    Out = Mid$(lin, QuoteLoc, EndQLoc - QuoteLoc)
                    Loc = EndQLoc + 1

                    ' Characters between the closing quote and the next comma are discarded. For
                    ' example, '"ab"cd,e' returns ab and leaves Loc at e.
                    NextCol = InStr(Loc, lin, ",")
                Else
                    'クオテーションの後には値がなく、コンマもない場合にも対応させる
                    NextCol = InStr(QuoteLoc, lin, ",")
                    If NextCol > 0 Then
                        Out = Mid$(lin, QuoteLoc, NextCol - QuoteLoc)
                        Loc = NextCol + 1
                        KspGetField = Out
                        Exit Function
                    Else
                        NextCol = Len(lin)
                        Out = Mid$(lin, QuoteLoc, NextCol - QuoteLoc + 1)
                        Loc = NextCol + 1
                        KspGetField = Out
                        Exit Function
                    End If
                End If
                If NextCol > 0 Then
                    Loc = NextCol + 1
                Else
                    'ライン終わりまできた
                    Loc = Len(lin) + 1
                End If
            End If
            KspGetField = Out
            Exit Function
        End If

        ' An unquoted field is everything from Loc up to, but not including, the comma.
        If NextCol > Loc Then
            'クオテーションを使った値でない場合は、Locの位置からカンマの直前までの文字列を戻り値とする。
            Out = Mid$(lin, Loc, NextCol - Loc)
            Loc = NextCol + 1                                 'Locの位置をNextColの次の位置に移す。
            KspGetField = Out
            Exit Function
        End If

        'カンマがない場合,残りの文字列を取得して終わる。Locをライン最終+1にする。
        NextCol = Len(lin)
        Out = Mid$(lin, Loc, NextCol - Loc + 1)
        Loc = NextCol + 1
        KspGetField = Out

    End Function

    Public Function KSPGetFiles(ByVal sFullPath As String) As Integer

        Dim aDirInfo As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(sFullPath)

    End Function

    Public Function KSPFileIsReadOnly(ByVal sFullPath As String) As Integer
    End Function

    ''' <summary>
    ''' Returns the length in bytes, -1 when no file exists at the path, or -2 if reading its
    ''' information throws. The Long type holds sizes above 2 GB.
    ''' </summary>
    Public Function KSPFileSize(ByVal sFullPath As String) As Long

        Dim RC As Long

        RC = 0
        Try
            If System.IO.File.Exists(sFullPath) Then
                Dim fileInfo As New System.IO.FileInfo(sFullPath)
                RC = fileInfo.Length
            Else
                RC = -1
            End If
        Catch ex As Exception
            RC = -2

        End Try

        KSPFileSize = RC

    End Function

    ''' <summary>
    ''' Returns the creation time as text in the current culture's format, or "" when the file is
    ''' missing or cannot be read.
    ''' </summary>
    Public Function KSPFileCreationTime(ByVal sFullPath As String) As String

        Dim RC As String

        RC = ""
        Try
            If System.IO.File.Exists(sFullPath) Then
                RC = System.IO.File.GetCreationTime(sFullPath).ToString()
            Else
                RC = ""
            End If
        Catch ex As Exception
            RC = ""
        End Try

        KSPFileCreationTime = RC

    End Function

    ''' <summary>
    ''' Returns 0 if the file exists and -1 otherwise. File.Exists gives False for a folder path, so
    ''' a folder also yields -1.
    ''' </summary>
    Public Function KSPFileIsExist(ByVal sFullPath As String) As Integer

        Dim RC As Integer

        RC = 0
        Try
            If System.IO.File.Exists(sFullPath) Then
                '存在する
            Else
                RC = -1
            End If
        Catch ex As Exception
            RC = -2
        End Try

        KSPFileIsExist = RC

    End Function

    ''' <summary>
    ''' Returns the name, without folder, of the first file in sPath that matches a pattern such as
    ''' "*.csv". It returns "" when nothing matches or the folder cannot be read.
    ''' </summary>
    Public Function KSPFileIsExistWildCard(ByVal sPath As String, ByVal sFName As String) As String

        Dim RC As Integer = 0

        Dim rString As String = ""
        Dim c As System.IO.FileInfo
        Dim d As System.IO.DirectoryInfo

        Try
            d = New System.IO.DirectoryInfo(sPath)
            For Each c In d.GetFiles(sFName)

                If c.Name <> "" Then
                    rString = c.Name
                    ' Exit Try skips the reset that follows, so the found name survives. Falling
                    ' out of the loop instead clears it.
                    Exit Try
                End If
            Next
            rString = ""
        Catch ex As Exception
            rString = ""
        End Try

        KSPFileIsExistWildCard = rString

    End Function


    ''' <summary>
    ''' Returns -2 when the source is missing, passes through codes from folder creation, and
    ''' returns -11 when the copy itself fails. A -2 can also come from folder creation when the
    ''' target has no drive letter.
    ''' </summary>
    Public Function KSPFileCopy(ByVal sFullPathFr As String, ByVal sFullPathTo As String) As Integer

        Dim RC As Integer = 0

        RC = 0

        If KSPFileIsExist(sFullPathFr) <> 0 Then
            KSPFileCopy = -2
            Exit Function
        End If

        ' An existing target is deleted first, and the result of that delete is ignored.
        If KSPFileIsExist(sFullPathTo) = 0 Then
            KSPFileDelete(sFullPathTo)
        End If

        ' Creates the target's folders before copying, so the copy does not fail because the
        ' destination folder is missing.
        RC = KSPDoMakeCascadeDir2MakeFile(sFullPathTo)
        If RC = 0 Then
            Try
                System.IO.File.Copy(sFullPathFr, sFullPathTo, True)
            Catch ex As Exception
                RC = -11
            End Try
        End If

        KSPFileCopy = RC

    End Function

    ''' <summary>
    ''' File.Delete does not throw for a missing file, so a file that is already gone still gives 0.
    ''' </summary>
    Public Function KSPFileDelete(ByVal sFullPath As String) As Integer

        Dim rc As Integer

        rc = 0

        Try
            System.IO.File.Delete(sFullPath)
        Catch ex As Exception
            rc = -1
        End Try

        KSPFileDelete = rc

    End Function

    ''' <summary>
    ''' File.Move throws when the destination already exists, which results in -1.
    ''' </summary>
    Public Function KSPFileMove(ByVal sFullPathFr As String, ByVal sFullPathTo As String) As Integer

        Dim RC As Integer = 0
        RC = 0

        Try
            System.IO.File.Move(sFullPathFr, sFullPathTo)
        Catch ex As Exception
            RC = -1
        End Try

        KSPFileMove = RC

    End Function

    Public Function KSPFileCreate(ByVal sFullPath As String) As Integer

        Dim RC As Integer = 0
        RC = 0

        Try
            ' File.Create truncates an existing file to zero length. Closing the stream at once
            ' releases the handle so other code can open the file.
            System.IO.File.Create(sFullPath).Close()
        Catch ex As Exception
            RC = -1
        End Try

        KSPFileCreate = RC

    End Function

    Public Function KSPFileCreateWithMakeDirCascade(ByVal sFullName As String) As Integer


        Dim RC As Integer = 0
        RC = 0

        'フルパスを作成し、
        RC = KSPDoMakeCascadeDir2MakeFile(sFullName)
        If RC = 0 Then
            'ファイルを作成する
            RC = KSPFileCreate(sFullName)
        End If

        KSPFileCreateWithMakeDirCascade = RC

    End Function


    ''' <summary>
    ''' Writes sContents followed by a line break into a new or truncated file after creating its
    ''' folders. Folder-creation codes are passed through, and a write failure gives -11.
    ''' </summary>
    Public Function KSPFileCreateWithContents(ByVal sFullPath As String, ByVal sContents As String) As Integer

        Dim RC As Integer = 0
        Dim FP As Integer


        RC = 0

        'フルパスを作成し、
        RC = KSPDoMakeCascadeDir2MakeFile(sFullPath)
        If RC = 0 Then
            'ファイルを作成する
            Try
                ' FreeFile supplies an unused file number for the Visual Basic file functions. The
                ' Catch block closes that same number so the handle is not left open.
                FP = FreeFile()
                FileOpen(FP, sFullPath, OpenMode.Output)
                PrintLine(FP, sContents)
                FileClose(FP)
            Catch expr As Exception
                FileClose(FP)
                RC = -11
            End Try

        End If


        KSPFileCreateWithContents = RC

    End Function

    ''' <summary>
    ''' File.Replace moves the source's contents over the destination, removes the source, and saves
    ''' the old destination as the backup. It throws, giving -1, when the destination does not
    ''' exist.
    ''' </summary>
    Public Function KSPFileReplace(ByVal sFullPathFr As String, ByVal sFullPathTo As String, ByVal sFullPathBackup As String) As Integer

        Dim RC As Integer = 0

        RC = 0

        Try
            System.IO.File.Replace(sFullPathFr, sFullPathTo, sFullPathBackup)
        Catch ex As Exception
            RC = -1
        End Try

        KSPFileReplace = RC

    End Function

    ''' <summary>
    ''' Directory.Delete with only a path removes an empty folder only. A folder that still has
    ''' contents gives -1.
    ''' </summary>
    Public Function KSPDirDelete(ByVal sFullPath As String) As Integer

        Dim RC As Integer = 0
        RC = 0

        Try
            System.IO.Directory.Delete(sFullPath)
        Catch ex As Exception
            RC = -1
        End Try

        KSPDirDelete = RC

    End Function

    ''' <summary>
    ''' Removes the folder together with all its files and subfolders.
    ''' </summary>
    Public Function KSPDirDeleteAll(ByVal sFullPath As String) As Integer

        Dim RC As Integer = 0
        RC = 0

        Try
            My.Computer.FileSystem.DeleteDirectory(sFullPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        Catch ex As Exception
            RC = -1
        End Try

        KSPDirDeleteAll = RC

    End Function
    ''' <summary>
    ''' CopyDirectory is called without overwriting, so a file that already exists in the target
    ''' makes it throw and return -1.
    ''' </summary>
    Public Function KSPDirCopyAll(ByVal sFullPathFr As String, ByVal sFullPathTo As String) As Integer

        Dim RC As Integer = 0
        RC = 0

        Try
            My.Computer.FileSystem.CopyDirectory(sFullPathFr, sFullPathTo)
        Catch ex As Exception
            RC = -1
        End Try

        KSPDirCopyAll = RC

    End Function

    ''' <summary>
    ''' Sends a Tab keystroke to the active window, which normally moves focus to the next control.
    ''' </summary>
    Public Sub KSPDoSendkeys()

        SendKeys.Send("{TAB}")

    End Sub
    ''' <summary>
    ''' Gregorian rule: divisible by 4 is a leap year, except when divisible by 100 but not by 400.
    ''' So a year divisible by 100 but not 400 gives False.
    ''' </summary>
    Public Function KSPIsLeapYear(ByVal intYear As Integer) As Boolean

        If ((intYear Mod 4) = 0) Then

            If ((intYear Mod 100) = 0) Then

                If ((intYear Mod 400) = 0) Then
                    KSPIsLeapYear = True
                Else
                    KSPIsLeapYear = False
                End If

            Else
                KSPIsLeapYear = True
            End If

        Else

            KSPIsLeapYear = False

        End If

    End Function

    ''' <summary>
    ''' Returns the number of days in month intM, using intY only to decide whether February has 28
    ''' or 29 days.
    ''' </summary>
    Public Function KSPRetNumberOfDate(ByVal intY As Integer, ByVal intM As Integer) As Integer

        Select Case intM
            Case 1
                KSPRetNumberOfDate = 31
            Case 2
                If KSPIsLeapYear(intY) Then
                    KSPRetNumberOfDate = 29
                Else
                    KSPRetNumberOfDate = 28
                End If
            Case 3
                KSPRetNumberOfDate = 31
            Case 4
                KSPRetNumberOfDate = 30
            Case 5
                KSPRetNumberOfDate = 31
            Case 6
                KSPRetNumberOfDate = 30
            Case 7
                KSPRetNumberOfDate = 31
            Case 8
                KSPRetNumberOfDate = 31
            Case 9
                KSPRetNumberOfDate = 30
            Case 10
                KSPRetNumberOfDate = 31
            Case 11
                KSPRetNumberOfDate = 30
            Case 12
                KSPRetNumberOfDate = 31
            ' Any month outside 1 to 12 returns 0 rather than raising an error, so callers must
            ' check for 0.
            Case Else
                KSPRetNumberOfDate = 0   '// $@Error
        End Select
    End Function

End Module
