' One test for each thing the program does, through the form as the program joins it.
Public Class JobTests
    Implements IDisposable
    ''' <summary>
    ''' The form under test, set by ShowForm; tests that run the default instance through
    ''' My.Application leave it Nothing, and Dispose then skips it.
    ''' </summary>
    Dim oForm As GarmeLix
    Dim oSupply As PortPeer
    Const sOff As String = "1CH OFF 00 / 2CH OFF 00"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts in its own working folder
    ''' with GarmeLix's Shared state reset.
    ''' </summary>
    Public Sub New()
        NewFolder()
    End Sub

    Private Function ShowForm() As GarmeLix
        oForm = New GarmeLix()
        oForm.Show()
        Return oForm
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If oForm IsNot Nothing AndAlso Not oForm.IsDisposed Then oForm.Close()
        If oSupply IsNot Nothing Then oSupply.Dispose()
    End Sub

    <Fact>
    Public Sub StartShowsTheMainWindowWithTheControlsLocked()
        Dim oMain As GarmeLix = GarreDor._12.My.MyProject.Forms.GarmeLix
        Dim sState As String = Nothing
        ' Reads the controls once the window is up, then clicks Button_Close so Application.Run
        ' returns and the form ends up disposed.
        AddHandler oMain.Shown, Sub()
                                    sState = String.Join("|", oMain.Text, oMain.Combo_Port.Text, oMain.Button_Start.Enabled, oMain.Tool_Debug.Enabled,
                                                         oMain.Radio_on1.Enabled, oMain.Radio_off2.Enabled, oMain.Track_1CH.Enabled, oMain.Numeric_2CH.Enabled)
                                    oMain.Button_Close.PerformClick()
                                End Sub
        GarreDor._12.My.MyProject.Application.Run(New String() {})
        ' At start, Start, the debug menu, the lamp radios and the level controls are all
        ' disabled.
        Assert.Equal("GarmeLix 1.12.6|ポート検索|False|False|False|False|False|False", sState)
        Assert.True(oMain.IsDisposed)
    End Sub

    <Fact>
    Public Sub AutomaticSearchChoosesTheFtdiPort()
        AutoSearch(ShowForm())
        Assert.Equal("COM3(USB Serial Port)", oForm.Combo_Port.SelectedItem)
        Assert.True(oForm.Tool_Debug.Enabled)
    End Sub

    <Fact>
    Public Sub ManualSearchListsEveryComPort()
        ShowForm()
        oForm.Check_Manual.Checked = True
        PumpUntil(Function() oForm.Combo_Port.Text = "ポート検索終了")
        ' Manual search lists the COM entries in the device file's order and leaves Start disabled
        ' until one is selected.
        Assert.Equal(New Object() {"COM3(USB Serial Port)", "COM1(Communications Port)"}, oForm.Combo_Port.Items.Cast(Of Object)().ToArray())
        Assert.False(oForm.Button_Start.Enabled)
        oForm.Combo_Port.SelectedIndex = 1
        Assert.True(oForm.Button_Start.Enabled)
    End Sub

    <Fact>
    Public Sub StartCommunicationOpensThePortAndSendsBothChannels()
        oSupply = PortPeer.Supply()
        AutoSearch(ShowForm())
        oForm.Button_Start.PerformClick()
        ' Each W frame the supply receives adds one state line, so two lines mean both frames have
        ' arrived.
        PumpUntil(Function() oSupply.Lines().Length >= 2)
        Assert.Equal(New String() {sOff, sOff}, oSupply.Lines())
        ' The reply is shown as its lower-case letter followed by the 10 echoed characters.
        Assert.Equal("コマンドレスポンス：w0000000000", oForm.Label1.Text)
        Dim oPort As SerialPort = GarmeLix.ComPort.Port
        Assert.Equal("COM3 57600 8 None One", String.Join(" ", oPort.PortName, oPort.BaudRate, oPort.DataBits, oPort.Parity, oPort.StopBits))
        Assert.True(oPort.IsOpen)
        Assert.True(oForm.Radio_on1.Enabled)
        Assert.True(oForm.Timer_Start.Enabled)
    End Sub

    <Fact>
    Public Sub ChannelChangesAreSentAsWFrames()
        oSupply = PortPeer.Supply()
        AutoSearch(ShowForm())
        oForm.Button_Start.PerformClick()
        oForm.Radio_on1.Checked = True
        oForm.Track_1CH.Value = 200
        ' Checking on1 can send "1CH ON 00" first, so the test waits for the line with the level;
        ' C8 is hex for 200.
        PumpUntil(Function() oSupply.Lines().Contains("1CH ON C8 / 2CH OFF 00"))
        Assert.Equal(200D, oForm.Numeric_1CH.Value)
        Dim sFrame As String = Nothing
        ' SendCom fills sFrame with the frame it sends: flag 1 and C8 for channel 1 at characters
        ' 0 to 2, then flag 0 and 00 for channel 2 at characters 5 to 7.
        oForm.SendCom(sFrame)
        Assert.Equal(Chr(2) & "0W1C80000000" & Chr(3) & vbCr, sFrame)
    End Sub

    <Fact>
    Public Sub TestModesSweepUpAndDownAndStop()
        oSupply = PortPeer.Supply()
        AutoSearch(ShowForm())
        ' Timer_Test keeps the message queue busy, so the test ends each sweep from its Tick.
        ' テストモード2 is chosen once while テストモード1 runs.
        Dim bTest2 As Boolean
        ' Ends the run once the down sweep reaches F5 (245); the first time both channels reach 0A
        ' (10) it switches to テストモード2.
        AddHandler oForm.Timer_Test.Tick, Sub()
                                              If oSupply.Lines().Contains("1CH ON F5 / 2CH ON F5") Then
                                                  oForm.Menu_TestEnd.PerformClick()
                                              ElseIf Not bTest2 AndAlso oSupply.Lines().Contains("1CH ON 0A / 2CH ON 0A") Then
                                                  bTest2 = True
                                                  oForm.Menu_Test2.PerformClick()
                                              End If
                                          End Sub
        oForm.Menu_Test1.PerformClick()
        PumpUntil(Function() Not oForm.Timer_Test.Enabled)
        Assert.False(GarmeLix.ComPort.Port.IsOpen)
        ' The line right after 05 must be 0A, so the up sweep moves 5 a step; likewise FA (250)
        ' must be followed directly by F5 (245).
        Assert.Equal(Array.IndexOf(oSupply.Lines(), "1CH ON 05 / 2CH ON 05") + 1, Array.IndexOf(oSupply.Lines(), "1CH ON 0A / 2CH ON 0A"))
        Assert.Equal(Array.IndexOf(oSupply.Lines(), "1CH ON FA / 2CH ON FA") + 1, Array.IndexOf(oSupply.Lines(), "1CH ON F5 / 2CH ON F5"))
    End Sub

    <Fact>
    Public Sub VersionCheckShowsTheReplyThenWFramesFollow()
        oSupply = PortPeer.Supply()
        AutoSearch(ShowForm())
        oForm.Menu_Ver.PerformClick()
        ' The V reply's data is the version padded to 10, so 1.00 is followed by six spaces, and a
        ' V frame writes no state line.
        Assert.Equal("バージョン：v1.00      ", oForm.Label1.Text)
        Assert.Empty(oSupply.Lines())
        Dim sFrame As String = Nothing
        oForm.SendCom(sFrame)
        Assert.Equal(Chr(2) & "0W0000000000" & Chr(3) & vbCr, sFrame)
    End Sub

    <Fact>
    Public Sub CloseSendsAllOffAndEndsTheProgram()
        oSupply = PortPeer.Supply()
        Dim oMain As GarmeLix = GarreDor._12.My.MyProject.Forms.GarmeLix
        ' All the work runs inside Shown, since Application.Run blocks until Button_Close ends the
        ' program.
        AddHandler oMain.Shown, Sub()
                                    AutoSearch(oMain)
                                    oMain.Button_Start.PerformClick()
                                    oMain.Radio_on1.Checked = True
                                    PumpUntil(Function() oSupply.Lines().Contains("1CH ON 00 / 2CH OFF 00"))
                                    oMain.Button_Close.PerformClick()
                                End Sub
        GarreDor._12.My.MyProject.Application.Run(New String() {})
        ' After closing, the supply's last state must be both channels off.
        PumpUntil(Function() oSupply.Lines().Last() = sOff)
        Assert.False(GarmeLix.ComPort.Port.IsOpen)
    End Sub

    <Fact>
    Public Sub ListSerialPortsFillsThePortBox()
        Dim sNames As String() = SerialPort.GetPortNames()
        WMISample.PortList.Main()
        ' The default form's port box must hold the names from GetPortNames in the same order, and
        ' iPort must be the last index, or 0 when there are none.
        Assert.Equal(sNames, GarreDor._12.My.MyProject.Forms.GarmeLix.Combo_Port.Items.Cast(Of String)().ToArray())
        Assert.Equal(Math.Max(sNames.Length - 1, 0), GarmeLix.iPort)
    End Sub
End Class
