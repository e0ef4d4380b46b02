''' <summary>
''' Logging.vb as the program uses it: LoggingInit reads an INI beside the exe and Write_Logging
''' writes and rotates the logs. Each test works on its own INI and puts Logging.ini back.
''' </summary>
Public Class LoggingTests
    Implements IDisposable

    ''' <summary>
    ''' Each test uses its own INI name so that Logging.ini itself is never rewritten; Dispose
    ''' deletes this file.
    ''' </summary>
    Private Const IniName As String = "LoggingTest.ini"
    Private ReadOnly Dir As String = OYAKICHK.My.Application.Info.DirectoryPath

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Every log file the tests name starts with "Test", so this pattern removes them all.
        For Each name As String In Directory.GetFiles(Dir, "Test*.log").Concat({Path.Combine(Dir, IniName)})
            File.Delete(name)
        Next
        G_LoggingININame = LoggingIniName_def
        ' Reloading from the default INI gives the other test classes, which read AdmLogs, the
        ' program's settings back.
        LoggingInit()
    End Sub

    Private Sub UseIni(ByVal ParamArray lines As String())
        ' The INI is written beside the exe because LoggingInit reads it from there.
        File.WriteAllLines(Path.Combine(Dir, IniName), lines)
        G_LoggingININame = IniName
        LoggingInit()
    End Sub

    Private Function LogFile(ByVal name As String, ByVal generation As Integer) As String
        ' For example, ("TestCom", 1) gives TestCom-1.log.
        Return Path.Combine(Dir, name & "-" & generation & ".log")
    End Function

    <Fact>
    Public Sub ALineLandsInItsLogWithLocalAndUtcTimeAndTheCounter()
        UseIni("[LogFilesInfo]", "LogFiles=2", "[LogIDName]", "Log1=Main", "Log2=Com",
               "[Main]", "FileName=TestMain", "[Com]", "FileName=TestCom")
        ' Log ID 2 maps to the section Com, so only TestCom gets lines.
        Write_Logging(2, "<2>MPR<3>")
        Write_Logging(2, "OK")

        Dim lines As String() = File.ReadAllLines(LogFile("TestCom", 1))
        Assert.False(File.Exists(LogFile("TestMain", 1)))
        Assert.Equal(2, lines.Length)
        Dim first As Match = Regex.Match(lines(0), "^(\S+) \S+ (\d+):(\d+):\d+:\d+\((\d+)\) <2>MPR<3>$")
        Assert.True(first.Success, lines(0))
        Assert.Equal(Today.ToString("d"), first.Groups(1).Value)
        Dim utc As New TimeSpan(CInt(first.Groups(2).Value), CInt(first.Groups(3).Value), 0)
        ' Adding a day's minutes before Mod keeps the difference positive across midnight, so
        ' logged 23:59 and now 00:00 give (-1439 + 1440) Mod 1440 = 1.
        Assert.InRange(((Date.UtcNow.TimeOfDay - utc).TotalMinutes + 24 * 60) Mod (24 * 60), 0, 2)
        ' The counter goes up by one with each line.
        Assert.EndsWith("(" & (CInt(first.Groups(4).Value) + 1) & ") OK", lines(1))
    End Sub

    <Fact>
    Public Sub PastItsSizeALogMovesToItsNextGenerationAndWrapsAfterTheLast()
        UseIni("[LogFilesInfo]", "LogFiles=1", "[LogIDName]", "Log1=Rot",
               "[Rot]", "FileName=TestRot", "LogUnit=B", "LogSize=60", "LogGeneration=2", "NowGeneration=1")
        File.WriteAllText(LogFile("TestRot", 2), "old")
        ' The line goes into generation 1 and takes it past 60 bytes, so the next generation, 2,
        ' is emptied of "old" and NowGeneration=2 is written back into the INI.
        Write_Logging(1, "first " & New String("x"c, 40))

        Assert.Single(File.ReadAllLines(LogFile("TestRot", 1)))
        Assert.Equal(0, New FileInfo(LogFile("TestRot", 2)).Length)
        Assert.Contains("NowGeneration=2", File.ReadAllText(Path.Combine(Dir, IniName)))

        ' Started again, the program goes on in generation 2, then wraps to 1.
        LoggingInit()
        Write_Logging(1, "second " & New String("x"c, 40))
        ' Past the last generation, 2, the log wraps to 1 and empties it.
        Assert.EndsWith("second " & New String("x"c, 40), File.ReadAllLines(LogFile("TestRot", 2)).Single())
        Assert.Equal(0, New FileInfo(LogFile("TestRot", 1)).Length)
        Assert.Contains("NowGeneration=1", File.ReadAllText(Path.Combine(Dir, IniName)))
    End Sub

    <Fact>
    Public Sub TheIniRulesGiveSizesAndGenerations()
        UseIni("[LogFilesInfo]", "LogFiles=6", "[LogIDName]", "Log1=A", "Log2=B", "Log3=C", "Log4=D", "Log5=E", "Log6=F",
               "[A]", "FileName=TestA", "LogUnit=K",
               "[B]", "FileName=TestB", "LogUnit=M", "LogSize=2", "LogGeneration=3", "NowGeneration=3",
               "[C]", "FileName=TestC", "LogUnit=KB", "LogSize=3", "LogGeneration=3", "NowGeneration=5",
               "[D]", "FileName=TestD", "LogUnit=B", "LogSize=7", "NowGeneration=0",
               "[E]", "FileName=TestE", "LogUnit=X", "LogSize=9",
               "[F]", "FileName=TestF", "LogSize=5")

        ' LogUnit K with no LogSize gives 1024 and M, KB and B scale LogSize, an unknown unit
        ' gives 0 and a missing unit counts as KB.
        Assert.Equal({1024, 2 * 1024 * 1024, 3 * 1024, 7, 0, 5 * 1024}, AdmLogs.Skip(1).Take(6).Select(Function(log) CInt(log.Filesize)))
        ' A NowGeneration of 0, one above LogGeneration or one missing becomes 1.
        Assert.Equal({1, 3, 1, 1, 1, 1}, AdmLogs.Skip(1).Take(6).Select(Function(log) CInt(log.NowGeneration)))
        ' Entries past LogFiles are left with an empty FileName.
        Assert.Equal("", AdmLogs(7).FileName)
    End Sub
End Class
