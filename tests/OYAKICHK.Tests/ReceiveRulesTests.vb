''' <summary>
''' BeLinks.Rcv1Proc fed one character at a time, as both receive paths feed it, and the ring
''' buffer in GLOBAL.VB that hands its frames to the list.
''' </summary>
Public Class ReceiveRulesTests
    Private Shared ReadOnly STX As String = ChrW(2)
    Private Shared ReadOnly ETX As String = ChrW(3)

    Public Sub New()
        ' The ring buffer and the receive state are shared module state, so they are reset for
        ' each test.
        DoRingBuffer_Init()
        Rxmode_1 = 0
    End Sub

    Private Shared Sub Feed(ByVal received As String)
        For Each character As Char In received
            Rcv1Proc(character)
        Next
    End Sub

    Private Shared Function Frames() As List(Of String)
        Dim taken As New List(Of String)
        ' The loop takes frames until the buffer reports it is empty.
        While IsRingBufferAnyData() <> 0
            taken.Add(DoRingBuffer_GetData())
        End While
        Return taken
    End Function

    <Fact>
    Public Sub BodiesFromSTXToETXGoToTheBufferAndWhatComesBeforeSTXIsDropped()
        ' The leading xx and ETX and the yy between frames are dropped, and an empty frame still
        ' gives an empty entry.
        Feed("xx" & ETX & STX & "OK" & ETX & "yy" & STX & ETX & STX & "S0000000123456" & ETX)
        Assert.Equal({"OK", "", "S0000000123456"}, Frames())
    End Sub

    <Fact>
    Public Sub AnSTXInsideAFrameOrAFramePast1000CharactersIsThrownAway()
        ' The second STX throws away the whole frame it interrupts, CD included, and only EF is
        ' kept.
        Feed(STX & "AB" & STX & "CD" & ETX & STX & "EF" & ETX)
        Assert.Equal({"EF"}, Frames())

        ' A 1000-character body is kept, one of 1001 is dropped, and the d and ETX after it are
        ' dropped because no STX opens them.
        Feed(STX & New String("a"c, 1000) & ETX & STX & New String("b"c, 1001) & ETX & "d" & ETX & STX & "G" & ETX)
        Assert.Equal({New String("a"c, 1000), "G"}, Frames())
    End Sub

    <Fact>
    Public Sub TheRingBufferKeepsOrderAndDropsANewFrameWhenFull()
        ' This puts GC_RINGBUF_MAX + 1 frames, one more than the buffer holds, so the last one is
        ' dropped.
        For i As Integer = 0 To GC_RINGBUF_MAX
            DoRingBuffer_PutData(CStr(i))
        Next
        Assert.Equal(Enumerable.Range(0, GC_RINGBUF_MAX).Select(Function(i) CStr(i)), Frames())

        DoRingBuffer_PutData("after")
        DoRingBuffer_PutData("wrap")
        ' After the buffer is drained, new frames wrap around past its end and keep their order.
        Assert.Equal({"after", "wrap"}, Frames())
    End Sub
End Class
