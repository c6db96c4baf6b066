' Wraps one System.IO.Ports.SerialPort for a command–reply exchange: the constructor stores the
' settings, Comm applies them and opens the port, ComByteSend writes a command and reads a
' fixed-length reply, and Dispose releases the port. Each method works on the shared Port field,
' so Comm has to open the port before ComByteSend is called. Text is converted with code page 932
' (Shift_JIS) in both directions.
Imports System.IO.Ports
Imports System.IO
Namespace ShPort
Public Class ShSerialComm
    Implements IDisposable
    Public PortName As String      'ポート名
    ''' <summary>
    ''' Parity, StopBits and Handshake are kept as integers and cast to the SerialPort enums in
    ''' Comm; Comm sets Port.NewLine to a carriage return rather than this NewLine value.
    ''' </summary>
    Public BaudRate As Integer, Parity As Integer, DataBits As Integer, StopBits As Integer, Handshake As Integer, NewLine As String
    Public Port As New IO.Ports.SerialPort  'シリアルポート
    Public StreamBase As Stream = Nothing
    Public disposedValue As Boolean = False
    Public Sub New(ByVal Port As String, ByVal Rate As Integer, ByVal Parity As Integer, ByVal DataBits As Integer, ByVal StopBits As Integer, ByVal Handshake As Integer, ByVal Line As String)
        PortName = Port
        BaudRate = Rate
        Me.Parity = Parity
        Me.DataBits = DataBits
        Me.StopBits = StopBits
        Me.Handshake = Handshake
        NewLine = Line
    End Sub

    ''' <summary>
    ''' bComOK is only ever set to True here, so on any failure the caller's earlier value is left
    ''' unchanged.
    ''' </summary>
    Public Sub Comm(ByRef bComOK As Boolean)
        Try
            ' An already open port keeps its current settings and still counts as success.
            If Port.IsOpen = True Then      '既に開いていれば

            Else
                Port.Close()
                Port.Dispose()
                Port.ReadBufferSize = 4096
                Port.WriteBufferSize = 2048
                Port.PortName = PortName                   '既定のポートをセット
                Port.RtsEnable = False
                Port.BaudRate = BaudRate
                Port.Parity = CType(Parity, System.IO.Ports.Parity)
                Port.DataBits = DataBits
                Port.StopBits = CType(StopBits, System.IO.Ports.StopBits)
                Port.Handshake = CType(Handshake, System.IO.Ports.Handshake)
                Port.NewLine = vbCr
                Try
                    Port.Open()
                    ' Clearing both buffers right after Open drops stale bytes, so the first reply
                    ' read starts clean.
                    Port.DiscardInBuffer()
                    Port.DiscardOutBuffer()
                Catch ex As Exception
                    Port.Close()
                    Port.Dispose()
                    Exit Sub
                End Try

            End If
            bComOK = True
        Catch ex As UnauthorizedAccessException
            Port.Close()
            Port.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Writes the command once, then keeps reading until StringLen bytes have arrived, with each
    ''' Read waiting up to 500 ms.
    ''' </summary>
    Public Function ComByteSend(ByVal sCommand As String, ByRef StrReadData As String, ByRef StringLen As Integer, ByRef ErrCount As Integer) As Boolean
        Dim SendData(0 To sCommand.Length - 1) As Byte
        Dim ByteBuf(0 To 100) As Byte 'バイトデータ
        Dim ByteStrs As Byte() = System.Text.Encoding.GetEncoding(932).GetBytes(sCommand)
        Dim ByteSize As Integer = ByteStrs.Length '文字列のバイト数取得
        Dim ReadSize As Integer = StringLen
        Dim ReadPos As Integer = 0
        Dim TimeOver As Boolean = False
        Dim readCount As Integer = 0   '読み取りバイト数
        For idx As Integer = 0 To ByteSize - 1
            SendData(idx) = ByteStrs(idx)
        Next
        Dim TimeOverCnt As Integer = 0
        Dim ShortWait As Integer = 0
        Dim strRead As String
        Dim bComOK As Boolean
        Dim keyPosition As Integer
        Dim crPosition As Integer
        Do
            Try
                ' The command goes out only on the first pass, while ReadPos is 0; later passes
                ' just go on reading.
                If ReadPos = 0 Then Port.Write(SendData, 0, SendData.Length)
                Threading.Thread.Sleep(100)
                ShortWait = 500
                Port.ReadTimeout = ShortWait   '読み込みに関するタイムアウトを設定
                readCount = Port.Read(ByteBuf, ReadPos, ReadSize)
                ' Adding ReadPos makes readCount a running total, because Read fills ByteBuf
                ' starting at offset ReadPos.
                readCount += ReadPos
            Catch ex As Exception
                ' Any exception, including a read timeout, ends the loop and adds one to the
                ' caller's ErrCount.
                TimeOver = True
                ErrCount += 1
                If TimeOverCnt > 11 Then
                    GarmeLix.ComPort.Comm(bComOK)
                End If
                Exit Do
            End Try
            ReadPos = readCount
        Loop While ReadPos < ReadSize
        If TimeOver = False Then '通信にタイムアウトでなければ
            ReadPos = 0
            ' The whole 101-byte buffer is decoded, so unfilled zero bytes follow the reply text.
            strRead = System.Text.Encoding.GetEncoding(932).GetString(ByteBuf)
            ' A reply longer than StringLen is not parsed. The function returns False and StrReadData
            ' keeps its previous value.
            If readCount = StringLen Then
                If strRead.Contains("w") Then
                    keyPosition = strRead.IndexOf("w")
                    crPosition = strRead.IndexOf(vbCr)
                ElseIf strRead.Contains("v") Then
                    keyPosition = strRead.IndexOf("v")
                    crPosition = strRead.IndexOf(vbCr)
                End If
                ' Keeps the text up to and including the first carriage return. For example,
                ' StringLen 6 and a reply of "w1234" plus CR give crPosition 5, so Mid takes 6
                ' characters and the call succeeds.
                StrReadData = Mid(strRead, 1, crPosition + 1)
                ReadPos = StrReadData.Length
                If ReadPos = StringLen Then
                    ComByteSend = True
                    ErrCount = 0
                Else
                    ComByteSend = False
                End If
            End If
        Else '通信でタイムアウトが発生した時
            ' ErrCount is not reset here, so it keeps growing across failed calls until a success
            ' sets it back to 0.
            StrReadData = ""
            ComByteSend = False
            If ErrCount = 10 Then
                Exit Function
            End If
        End If
    End Function

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then

            ' Swallows the listed exceptions, and disposedValue is still set afterwards, so a
            ' second call does nothing.
            Try
                If disposing Then Port.Dispose()

                If Port.IsOpen = False Then
                    Try
                        ' If StreamBase is Nothing, the resulting exception is caught and ignored.
                        StreamBase.Close()
                    Catch ex As Exception
                    End Try
                End If

            Catch ex As UnauthorizedAccessException

            End Try
        End If
        Me.disposedValue = True

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Passing True also disposes Port, and finalization is suppressed for this object.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
End Namespace
