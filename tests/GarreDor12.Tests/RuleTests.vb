' The rules that the program's work rests on.
Public Class RuleTests
    ''' <summary>
    ''' Each test gets its own working folder, which the Main2 test overwrites with its own device
    ''' list.
    ''' </summary>
    Public Sub New()
        NewFolder()
    End Sub

    <Fact>
    Public Sub RepliesAreTakenWholeAndAMissedOneIsSentAgain()
        Dim sFrame As String = Chr(2) & "0W1C80000000" & Chr(3) & vbCr
        Dim sReply As String = Chr(2) & "0w1C80000000" & Chr(3) & vbCr
        Dim sRead As String = "old"
        Dim sSent As String = Nothing
        Dim iErr As Integer = 3
        Dim bOK As Boolean
        ' COM9 is a pseudo-terminal that this test answers through STDIO; Comm must report that
        ' the port opened.
        Using oPeer As New PortPeer("COM9", "STDIO"), oCom As New ShPort.ShSerialComm("COM9", 57600, 0, 8, 1, 0, vbCr), oForm As New GarmeLix()
            oCom.Comm(bOK)
            Assert.True(bOK)
            GarmeLix.ComPort = oCom
            ' The peer stays silent for the first frame and answers only after hearing a second,
            ' so SendCom returning True shows that a frame whose reply is missed is sent again.
            Dim oAnswer As Task = Task.Run(Sub()
                                               oPeer.Heard()
                                               oPeer.Heard()
                                               oPeer.Answer(sReply)
                                           End Sub)
            Assert.True(oForm.SendCom(sSent))
            oAnswer.Wait()

            oPeer.Answer(sReply)
            ' With the reply already waiting, ComByteSend returns it whole and resets the error
            ' count from 3 to 0.
            Assert.True(oCom.ComByteSend(sFrame, sRead, 15, iErr))
            Assert.Equal(sReply, sRead)
            Assert.Equal(0, iErr)

            ' A reply split into 7 and 8 bytes, 300 ms apart, is still returned as one 15-byte
            ' reply.
            oPeer.Answer(sReply.Substring(0, 7))
            Task.Run(Sub()
                         Thread.Sleep(300)
                         oPeer.Answer(sReply.Substring(7))
                     End Sub)
            sRead = "old"
            Assert.True(oCom.ComByteSend(sFrame, sRead, 15, iErr))
            Assert.Equal(sReply, sRead)

            oPeer.Answer(sReply.Substring(0, 7))
            ' When only 7 of the 15 bytes come, ComByteSend gives False, an empty reply and an
            ' error count of 1.
            Assert.False(oCom.ComByteSend(sFrame, sRead, 15, iErr))
            Assert.Equal("", sRead)
            Assert.Equal(1, iErr)
        End Using
    End Sub

    <Fact>
    Public Sub StringComGivesLampFlagAndTwoHexDigits()
        Dim oForm As New GarmeLix()
        Dim iLamp As Integer
        Dim sLight As String = Nothing
        oForm.Radio_on1.Checked = True
        oForm.Numeric_1CH.Value = 10
        ' A level of 10 gives flag 1 and 0A; switching off gives 0 and 00 although the level is
        ' still 10.
        oForm.StringCom(1, iLamp, sLight)
        Assert.Equal("1 0A", iLamp & " " & sLight)
        oForm.Radio_off1.Checked = True
        oForm.StringCom(1, iLamp, sLight)
        Assert.Equal("0 00", iLamp & " " & sLight)
        oForm.Dispose()
    End Sub

    <Fact>
    Public Sub Main2TakesTheFtdiPortInAutomaticModeAndEveryPortInManualMode()
        File.WriteAllText("Win32_PnPEntity.tsv", "Name" & vbTab & "DeviceID" & vbLf &
                          "Communications Port (COM1)" & vbTab & "ACPI\PNP0501\1" & vbLf &
                          "USB Root Hub" & vbTab & "USB\ROOT_HUB30\4&1" & vbLf &
                          "USB Serial Port (COM7)" & vbTab & "FTDIBUS\VID_0403+PID_6001+A9Z8Y7X6A\0000" & vbLf)
        ' Only COM7's DeviceID is on the FTDI bus, and its name "USB Serial Port (COM7)" becomes
        ' "COM7(USB Serial Port)".
        GarmeLix.bAuto = True
        WMISample.PortList.Main2()
        Assert.Equal("COM7(USB Serial Port)", GarmeLix.sCombPort)

        GarmeLix.bAuto = False
        GarmeLix.bManual = True
        WMISample.PortList.Main2()
        ' Manual mode lists both COM devices in file order, leaves out the root hub, and sets
        ' iPort to 1, the index of the last port filled.
        Assert.Equal(New String() {"COM1(Communications Port)", "COM7(USB Serial Port)", Nothing}, GarmeLix.sData.Take(3).ToArray())
        Assert.Equal(1, GarmeLix.iPort)
    End Sub
End Class
