''' <summary>
''' The shared routines of KSPBAS1 and ModSub: fields, paths, free space and era dates.
''' </summary>
Public Class ModuleRoutinesTests

    <Fact>
    Public Sub KspGetFieldReadsEveryFieldToTheLineEnd()
        ' The line reads a,"","x,y",b,"": quoted fields lose their quotes and keep the comma
        ' inside them.
        Dim line As String = "a,"""",""x,y"",b,"""""
        Dim fields As New List(Of String)
        Dim loc As Integer = 1
        ' KspGetField must move loc past each field and its comma; the count limit stops the loop
        ' if loc ever stops moving.
        Do While loc <= Len(line) And fields.Count < 10
            fields.Add(KspGetField(loc, line))
        Loop
        Assert.Equal({"a", "", "x,y", "b", ""}, fields)
    End Sub

    <Fact>
    Public Sub KSPDoSplitFileNameTakesTheExtensionFromTheFileAlone()
        Dim folder As String = Nothing, name As String = Nothing, extension As String = Nothing
        ' The dot in the folder a.b is not taken as the start of an extension.
        KSPDoSplitFileName("C:\a.b\file", folder, name, extension)
        Assert.Equal({"C:\a.b", "file", ""}, {folder, name, extension})
        KSPDoSplitFileName("C:\a.b\f.txt", folder, name, extension)
        Assert.Equal({"C:\a.b", "f", "txt"}, {folder, name, extension})
    End Sub

    <Fact>
    Public Sub DoCheckZanryo12MatchesOnlyDrivesOfAlikeFreeSpace()
        ' The same drive compared with itself gives 1.
        Assert.Equal(1L, DoCheckZanryo12("/", "/"))
        ' A drive that can't be read has no free space.
        Assert.Equal(0L, DoCheckZanryo12("/", "Q:\"))
    End Sub

    <Fact>
    Public Sub JpnFormatNamesTheEraOfTheDate()
        ' The era letter and the era year are padded to two digits: 2018 is Heisei 30 and 2026 is
        ' Reiwa 8.
        Assert.Equal("H30/12/16", JpnFormat(New Date(2018, 12, 16)))
        Assert.Equal("R08/12/16", JpnFormat(New Date(2026, 12, 16)))
        Assert.Equal("R08年12月16日", JpnFormat2(New Date(2026, 12, 16)))
    End Sub
End Class
