Option Explicit On 
 
Module RINGBUFFER
'---------------------------------------------------------------------------
'   機能：共有バッファー初期化処理
'   引数：なし
'   戻値：なし
'---------------------------------------------------------------------------
    Public Sub DoRingBuffer_Init()
        g_RingBuffer_PutPnt = 0
        g_RingBuffer_GetPnt = 0
        g_LastSequenceNumber = -1
    End Sub
    '---------------------------------------------------------------------------
    '   機能：共有バッファーへのデータ登録処理
    '   引数　sdata      : データ（String)
    '   戻り値：　なし
    '---------------------------------------------------------------------------
    Public Sub DoRingBuffer_PutData(ByVal sData As String)
        Dim wCurPutPnt As Long

        wCurPutPnt = g_RingBuffer_PutPnt + 1

        If (wCurPutPnt > GC_RINGBUF_MAX) Then
            wCurPutPnt = 0
        End If

        If wCurPutPnt <> g_RingBuffer_GetPnt Then
            g_RingBuffer(g_RingBuffer_PutPnt) = sData
            g_RingBuffer_PutPnt = wCurPutPnt
        End If
    End Sub

    '---------------------------------------------------------------------------
    '   機能：バッファのデータ有無チェック
    '   引数　なし
    '   戻値  long      0=なし  1=あり
    '---------------------------------------------------------------------------
    Public Function IsRingBufferAnyData() As Long

        If g_RingBuffer_GetPnt = g_RingBuffer_PutPnt Then
            IsRingBufferAnyData = 0
        Else
            IsRingBufferAnyData = 1
        End If
    End Function
    '---------------------------------------------------------------------------
    '   機能：共有バッファーよりのデータ取得処理
    '   引数  なし
    '   戻値  String データ
    '---------------------------------------------------------------------------
    Public Function DoRingBuffer_GetData() As String

        If (g_RingBuffer_GetPnt = g_RingBuffer_PutPnt) Then
            ' じゃ、直接戻ってください..
            DoRingBuffer_GetData = ""

        Else
            ' がんばって取得してください..
            DoRingBuffer_GetData = g_RingBuffer(g_RingBuffer_GetPnt)

            ' 最後まで見たら   0へ戻す
            g_RingBuffer_GetPnt = g_RingBuffer_GetPnt + 1
            If g_RingBuffer_GetPnt > GC_RINGBUF_MAX Then
                g_RingBuffer_GetPnt = 0
            End If
        End If
    End Function

    ' for Ringbuffer module

    '       共用　RINGBUFFER   データ部ワーク   2048個

    Public Const GC_RINGBUF_MAX As Integer = 2048

    '       共用　RINGBUFFER   前処理プログラム用格納、取得場所ポインタ
    Public g_RingBuffer_PutPnt As Long
    Public g_RingBuffer_GetPnt As Long
    Public g_RingBuffer(GC_RINGBUF_MAX) As String

    '        未チェックSEQNO取得
    Public g_LastSequenceNumber As Long            '　最終XYDO-SEQNO.

End Module
Public Enum T_wLog
    Mainlog = 1
    ErrLog = 2
    ComLog = 3
    DebugLog = 4
    EventLog = 5
End Enum

Public Structure T_DriveInfo
    Dim Name As String       ' ディスクドライブ名
    Dim Format As String     ' 媒体NTFS/FAT32  NTFS→ファイル暗号化
    Dim DriveType As String  ' ドライブタイプ HD/CDDVD/FD/UP
    Dim Youryo As Long       ' 媒体容量
    Dim ZanRyo As Long       ' 媒体残量
End Structure

Public Structure T_MediaFlag
    Dim DvdRam1 As Long     ' 1/0  媒体挿入チェック
    Dim DvdRam2 As Long
    Dim Floppy1 As Long
    Dim CD1 As Long
End Structure
