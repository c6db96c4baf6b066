' Stand-in for the two-channel LED power supply, run behind a pseudo-terminal by socat. It reads
' 15-byte frames from standard input (STX, "0", the command letter, 10 characters, ETX, CR) and
' answers each with 15 bytes written at once: STX, "0", the letter in lower case, 10 characters,
' ETX, CR. A W frame's 10 characters are echoed and the state it sets is written to standard
' error, such as "1CH ON C8 / 2CH OFF 00"; a V frame gets the version text padded to 10.

Module LedSupply
    Const sVersion As String = "1.00"

    Sub Main()
        Dim oIn As Stream = Console.OpenStandardInput()
        Dim oOut As Stream = Console.OpenStandardOutput()
        Dim bFrame(14) As Byte
        Do
            Dim iByte As Integer = oIn.ReadByte()
            If iByte < 0 Then Exit Sub
            If iByte <> 2 Then Continue Do
            bFrame(0) = 2
            Dim iRead As Integer = 1
            While iRead < 15
                Dim iCount As Integer = oIn.Read(bFrame, iRead, 15 - iRead)
                If iCount <= 0 Then Exit Sub
                iRead += iCount
            End While
            Dim sLetter As String = Chr(bFrame(2))
            Dim sData As String = Encoding.ASCII.GetString(bFrame, 3, 10)
            If sLetter = "V" Then
                sData = sVersion.PadRight(10)
            Else
                Console.Error.WriteLine("1CH {0} {1} / 2CH {2} {3}", LampText(sData(0)), sData.Substring(1, 2), LampText(sData(5)), sData.Substring(6, 2))
            End If
            Dim bReply As Byte() = Encoding.ASCII.GetBytes(Chr(2) & "0" & sLetter.ToLower() & sData & Chr(3) & vbCr)
            oOut.Write(bReply, 0, bReply.Length)
            oOut.Flush()
        Loop
    End Sub

    Function LampText(ByVal cLamp As Char) As String
        Return If(cLamp = "1"c, "ON", "OFF")
    End Function
End Module
