' Drives a two-channel lamp dimmer over a serial port from a Windows form, sending framed text
' commands built from each channel's on/off buttons and brightness controls. A BackgroundWorker
' repeatedly calls WMISample.PortList.Main2 until a port name appears or ten seconds pass, then
' fills the combo box, and choosing an entry enables Start. Start opens the chosen port at 57600
' baud with 8 data bits, sends the current channel state through SendCom and starts Timer_Start.
' After that, the radio, numeric and track handlers only set iCom1Ch or iCom2Ch, and each tick
' makes at most one SendCom call. The version menu reuses SendCom with a V command, the test menus
' sweep both channels through Timer_Test, and closing the form sends an all-off command before
' releasing the port.
Imports System.IO.Ports.SerialPort
Imports GarreDor._12.ShPort.ShSerialComm 'SerialComm
'シリアル通信
Imports GarreDor._12.WMISample 'ListPort

Public Class GarmeLix
    Dim sRead As String
    Dim sRead2 As String
    Dim sWrite As String
    Dim iYdsLen As Integer
    'コマンドデータ(定型)
    '開始部分
    Dim sWstart As String = Chr(2) & "0"
    '終端部分
    Dim sWend As String = Chr(3) & vbCr
    'コマンドデータ(終端より８つを入れる)

    'コマンドデータ(8桁)
    '8桁合わせ
    Dim sRes As String
    Dim iLAMP1, iLAMP2 As Integer

    Dim sLed1 As String
    Dim sLed2 As String
    Dim sVoltage1 As String
    Dim sVoltage2 As String
    Dim iVoltage1 As String
    Dim iVoltage2 As String
    'コマンドデータ(８桁)

    Dim sLight1 As String
    Dim sLight2 As String
    Dim iLight1 As Integer
    Dim iLight2 As Integer
    Dim on1 As Integer
    Dim on2 As Integer
    ''' <summary>
    ''' Pending-send flags: handlers set iCom1Ch to 1 or iCom2Ch to 2, and Timer_Start_Tick sends if
    ''' either is set, then resets both to 0.
    ''' </summary>
    Public iCom1Ch As Integer
    Public iCom2Ch As Integer
    Public bCom As Boolean

    ''' <summary>
    ''' Port names from the search, at indexes 0 to 99; the manual search waits for sData(iPort) and
    ''' then lists entries 0 through iPort.
    ''' </summary>
    Public Shared sData(99) As String
    ''' <summary>
    ''' Shared wrapper created for COM1; Start, the version menu and the test menus set its port
    ''' name and line settings to the chosen port before opening it.
    ''' </summary>
    Public Shared ComPort As New ShPort.ShSerialComm("COM1", 57600, 0, 8, 1, 0, vbCr)

    Dim iIndex As Integer
    Dim sIndex As String
    Dim sReadData As String
    ''' <summary>
    ''' Must be True before any flag is set or any timer send happens. It is set by turning a
    ''' channel on, by dragging a track bar, or by a track value change once bOpenLED is True, and
    ''' nothing shown clears it.
    ''' </summary>
    Dim bSendEnabled As Boolean
    Dim bOpenLED As Boolean

    Dim sSend As String
    '電圧
    Dim sVoltage As String
    ''' <summary>
    ''' Per-channel segments built by SendCom in entries 0 and 1; they keep their last values when
    ''' no port is selected.
    ''' </summary>
    Dim sString() As String = New String(3) {}

    Dim sLight As String

    Dim RdioON As System.Windows.Forms.Control()
    Dim RdioOFF As System.Windows.Forms.Control()
    Dim NumCH As System.Windows.Forms.Control()
    Dim Check As System.Windows.Forms.Control()
    Dim Track As System.Windows.Forms.Control()
    Dim Combo As System.Windows.Forms.Control()

    Public Shared bPortConect As Boolean
    Public Shared bPortSelect As Boolean
    Public Shared iPort As Integer
    Dim iCount As Integer
    Public Shared sCombPort As String
    Dim sPortName As String
    Public Shared bAuto, bManual As Boolean

    Dim sNumCH1, sNumCH2 As String
    ''' <summary>
    ''' While True, SendCom sends the V query instead of a W command; Menu_Ver_Click sets it and
    ''' resets it after its one send.
    ''' </summary>
    Dim bVComm As Boolean
    ''' <summary>
    ''' Sweep state: bTComm1 counts brightness up, bTComm2 counts it down, and bTEnd makes the next
    ''' Timer_Test tick stop the timer and dispose the port.
    ''' </summary>
    Dim bTComm1 As Boolean
    Dim bTComm2 As Boolean
    Dim bTEnd As Boolean

    '起動・終了処理
    '----------------------------------------------自動検出

    Private Sub GarmeLix_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Radio_on1.Checked = False
        Combo_Port.Text = "ポート検索"
    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()
        ComPort.Dispose()
        If ComPort.Port.IsOpen = True Then
            ComPort.StreamBase = ComPort.Port.BaseStream
        End If
    End Sub

    ''' <summary>
    ''' Turns both channels off on exit: it reopens ComPort, sends a W frame whose ten payload
    ''' characters are all zero, and then closes and disposes the underlying port whether or not the
    ''' send worked.
    ''' </summary>
    Private Sub LED_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        '処理
        Dim bCom As Boolean
        Dim iLen As Integer
        Dim iComNo As Integer = 15
        Dim iRes As Integer
        Dim sOff As String

        Try
            sCombPort = Combo_Port.SelectedItem
            'コマンドデータ
            '単色
            sWstart &= "W0000000000"
            ' Appending to the field gives STX and "0W0000000000", followed by ETX and CR. In
            ' SendCom's layout, that means lamp 0 and brightness 00 for both channels.
            sOff = sWstart & sWend

            ' The reply is not checked. An UnauthorizedAccessException from opening or sending is
            ' swallowed, and Finally still closes the port.
            ComPort.Comm(bCom) ' 通信をオープン
            iRes = ComPort.ComByteSend(sOff, sReadData, iComNo, iLen)
            If ComPort.Port.IsOpen Then
                '”Port”をCloseする
                ComPort.Port.Dispose()
            End If
        Catch ex As UnauthorizedAccessException
        Finally
            Try
                If ComPort.Port.IsOpen Then
                    ComPort.Port.Close()
                    ComPort.Port.Dispose()
                End If
            Catch ex2 As Exception

            End Try
        End Try

        Timer_Start.Stop()
    End Sub

    Private Sub LED_Invalidated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles Me.Invalidated
        bOpenLED = True
    End Sub

    '起動・終了処理終了

    '-----------ポート検索処理開始
    Private Function ThredStart() As Boolean
        'マルチスレッド開始
        If bAuto Or bManual Then
            ' Both check-box handlers disable both boxes before calling here, so the worker is
            ' started only once; the function returns its default False.
            Background_Count.RunWorkerAsync()
        End If
    End Function

    '-----処理開始
    Private Sub Background_Count_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Background_Count.DoWork
        ' Loops with no pause until the awaited value appears or more than 10000 ms have passed. A
        ' timeout sets e.Cancel and shows the message from the worker thread.
        Dim iTime As Integer
        Dim stpClock As System.Diagnostics.Stopwatch

        stpClock = New System.Diagnostics.Stopwatch
        stpClock.Reset()
        stpClock.Start()
        Do
            'デバイスマネージャー情報
            iTime = stpClock.ElapsedMilliseconds

            ' Manual mode waits for sData(iPort) and auto mode for sCombPort. Nothing and an empty
            ' string both count as not found, because VB string comparison treats them as equal.
            If bManual = True Then

                WMISample.PortList.Main2()

                'Windows Management Instrumentationを使用したポートの取得用
                '情報格納

                If sData(iPort) = Nothing Then
                Else
                    stpClock.Stop()
                    Exit Do
                End If
            ElseIf bAuto = True Then
                WMISample.PortList.Main2()
                If sCombPort = Nothing Then
                Else
                    stpClock.Stop()
                    Exit Do
                End If
            End If
            If iTime > 10000 Then
                stpClock.Stop()
                e.Cancel = True '中止成功
                MsgBox("1:ポートが検出されませんでした。" & vbCr & "対応電源が接続されていない可能性がある為、ご利用になれません。", MsgBoxStyle.Critical)
                Exit Do
            End If
        Loop
    End Sub

    '-----マルチスレッド終了処理
    Private Sub Background_Count_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Background_Count.RunWorkerCompleted
        ' Runs after DoWork ends, whether it found a port or timed out. If the awaited value is
        ' still empty, the form closes; otherwise the combo box is filled.
        Dim iPortCount As Integer
        If bManual = True Then
            If sData(iPort) = Nothing Then
                Close()
            Else
                iPortCount = 0
                'ポート名をコンボボックスへ取込
                Combo_Port.Enabled = True
                'ポート数だけ取得する
                For iPortCount = 0 To iPort
                    sCombPort = sData(iPortCount)
                    Combo_Port.Items.Add(sCombPort)
                Next
            End If
            Combo_Port.Text = "ポート検索終了"
        End If

        If bAuto = True Then
            If sCombPort = Nothing Then
                Close()
            Else
                ' Selecting index 0 raises Combo_Port_SelectedIndexChanged, which enables Start
                ' without the user picking an entry.
                Combo_Port.Items.Add(sCombPort)
                Combo_Port.SelectedIndex = 0
                sCombPort = Combo_Port.SelectedItem
            End If
        End If
    End Sub

    '-----ポート選択処理開始
    Private Sub Combo_Port_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo_Port.SelectedIndexChanged
        Dim sWstart As String
        Dim sWend As String
        '開始
        sWstart = Chr(2) & "00W"
        '終了
        sWend = Chr(3) & vbCr
        ' Locks the search boxes and the list so the chosen entry stays fixed. bOpenLED lets later
        ' track value changes queue sends.
        Button_Start.Enabled = True
        Button_Close.Enabled = True
        Check_Auto.Enabled = False
        Check_Manual.Enabled = False
        bOpenLED = True
        Combo_Port.Enabled = False
        Tool_Debug.Enabled = True
    End Sub
    '----ポート選択処理終了


    Public Function StringCom(ByVal iCHId As Integer, ByRef iLAMP As Integer, ByRef sLight As String) As Boolean
        ' Finds channel iCHId's controls by name, such as Radio_on1 and Numeric_1CH, and returns
        ' through ByRef a lamp digit (1 when the on button is checked, else 0) and two hex
        ' brightness digits. The Boolean result is never assigned, so it is False.
        Dim iConv2 As Integer
        Dim bChk As Boolean 'チェックボックスのチェック状態
        Dim bReturn As Boolean '戻り値
        Dim sConv As String
        'CHチェックボックス取得
        RdioON = Me.Controls.Find("Radio_on" & iCHId, True)
        RdioOFF = Me.Controls.Find("Radio_off" & iCHId, True)
        NumCH = Me.Controls.Find("Numeric_" & iCHId & "CH", True)
        Track = Me.Controls.Find("Track_" & iCHId & "CH", True)

        ' Both branches leave iConv2 equal to the numeric box value as an Integer.
        If CType(NumCH(0), NumericUpDown).Value = iConv2 Then
            iConv2 = Convert.ToInt32(CType(NumCH(0), NumericUpDown).Value)
            CType(NumCH(0), NumericUpDown).Value = (iConv2)
        Else
            iConv2 = Convert.ToInt32(CType(NumCH(0), NumericUpDown).Value)
        End If

        bChk = True
        'CHチェックがオンである場合
        If bChk = CType(RdioON(0), RadioButton).Checked Then
            '点灯
            iLAMP = 1
            ' Hex gives unpadded upper-case digits: 200 becomes "C8", and 5 becomes "5", which
            ' PadLeft turns into "05". Values up to 255 stay two characters.
            NumCH(0).Enabled = True
            '調光値取得
            sLight = Hex(iConv2)
            'もし調光値が
            If iConv2 < 16 Then
                'メモリ確保
                sLight = sLight.PadLeft(2, "0")
            End If

        ElseIf bChk <> CType(RdioON(0), RadioButton).Checked Then
            '消灯
            iLAMP = 0
            ' An off channel always sends brightness "00" and records both channels' numeric
            ' values in sNumCH1 and sNumCH2.
            NumCH(0).Enabled = True

            NumCH(0).Enabled = True
            '調光値取得
            sLight = Hex(0)
            'もし調光値が
            'メモリ確保
            sLight = sLight.PadLeft(2, "0")
            '数値取得
            sNumCH1 = Numeric_1CH.Value
            sNumCH2 = Numeric_2CH.Value
        End If
    End Function

    ''' <summary>
    ''' Builds a frame from the current state, sends it and retries until ComByteSend succeeds. The
    ''' frame is left in the caller's sSend through ByRef, and the result is True on success and
    ''' False when the retry loop gives up.
    ''' </summary>
    Public Function SendCom(ByRef sSend As String) As Boolean
        Dim isResult As Boolean
        Dim bRespons As Boolean
        Dim iComNo As Integer = 15
        Dim iLen As Integer = 0
        Dim iLamp As Integer
        Dim iCom1, iCom2 As Integer
        Dim sCom As String
        '送信文字数
        Dim iStrlen As Integer
        Dim iCount As Integer
        Dim sResData As String

        sSend = ""
        If bVComm = False Then
            If Combo_Port.SelectedIndex > -1 Then
                ' Each channel adds lamp digit plus hex brightness. With channel 1 on at 200 and
                ' channel 2 off, the segments are "1C8" and "000", so the frame is STX,
                ' "0W1C80000000", ETX, CR.
                For iCount = 0 To 1
                    isResult = StringCom(iCount + 1, iLamp, sLight)
                    sString(iCount) = iLamp & sLight
                Next
            End If
            '送信文字
            sSend = sWstart & "W" & sString(0) & "00" & sString(1) & "00" & sWend
        ElseIf bVComm = True Then
            sSend = sWstart & "V0000000000" & sWend
        End If

        iStrlen = sSend.Length

        ' Any exception from sending or parsing lands in the empty Catch with bRespons still
        ' False. Timer_Start_Tick stops Timer_Start on that result.
        Try
            isResult = ComPort.ComByteSend(sSend, sReadData, iComNo, iLen)

            ' The reply echoes the command letter in lower case, w for W and v for V, and is read
            ' up to the first CR. If neither letter is present, Label1 is left as it is.
            If sReadData.Contains("w") Then
                iCom1 = sReadData.IndexOf("w")
                iCom2 = sReadData.IndexOf(ControlChars.Cr)
                sCom = "コマンドレスポンス："
            ElseIf sReadData.Contains("v") Then
                iCom1 = sReadData.IndexOf("v")
                iCom2 = sReadData.IndexOf(ControlChars.Cr)
                sCom = "バージョン："
            End If

            If sCom <> Nothing Then
                ' Mid$ is 1-based, so position iCom1 + 1 is the letter itself. With the letter at
                ' index 0 and CR at index 4, the length is 4 - 0 - 1 = 3, which shows the letter
                ' and the two characters after it.
                sResData = Mid$(sReadData, iCom1 + 1, iCom2 - iCom1 - 1)

                Label1.Text = (sCom & sResData)
            End If
            'コマンドレスポンス：v2.0
            'コマンドレスポンス：v00

            'ポート通信チェック
            If Not isResult Then
' Resends the same frame with no limit or delay. Only an iLen of 10 ends the loop, and then a
' message is shown, the port is disposed and the form closes.
GoForRet:
                isResult = ComPort.ComByteSend(sSend, sReadData, iComNo, iLen)

                If iLen = 10 Then
                    MsgBox("3:通信に失敗しました。" & vbCr & "ポートを確認し正しければ電源ケーブルを挿し直して下さい。", MsgBoxStyle.Critical)
                    bRespons = False
                    ComPort.Port.Dispose()
                    Me.Close()
                    Exit Function
                Else
                End If
                If isResult = False Then GoTo GoForRet
                bRespons = True
            Else
                bRespons = True
            End If
        Catch ex As Exception
        End Try
        Return bRespons
    End Function

    ''' <summary>
    ''' Opens the chosen port and sends the channel state. On success it enables the channel groups
    ''' and starts Timer_Start; a failed open or send shows a numbered message and closes the form.
    ''' </summary>
    Private Sub Button_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Start.Click
        Dim bRes As Boolean
        Dim isResult As Boolean
        Dim bResult As Boolean
        Dim iResult As Integer
        Dim iNo As Integer
        Dim iComNo As Integer = 15

        Radio_on1.Enabled = True
        Radio_on2.Enabled = True
        Radio_off1.Enabled = True
        Radio_off2.Enabled = True
        Track_1CH.Enabled = True
        Track_2CH.Enabled = True

        'ポート番号を切り取る。
        sIndex = Combo_Port.SelectedItem
        ' The port name is the text before the first "(": "COM3(device)" gives index 4, and Mid$
        ' keeps "COM3". An entry without "(" gives -1, and Mid$ throws on that length before the
        ' Try.
        iNo = sIndex.IndexOf("(")
        sIndex = Mid$(sIndex, 1, iNo)
        'ポート設定
        '確認用

        '------

        Try

            ComPort.PortName = (sIndex)
            ComPort.BaudRate = 57600
            ComPort.Parity = 0
            ComPort.DataBits = 8
            ComPort.StopBits = 1
            ComPort.Handshake = 0
            ComPort.NewLine = vbCr
            ComPort.Comm(isResult)
        Catch ex As Exception
            MsgBox("4:通信に失敗しました。" & vbCr & "ポートが誤っている可能性があります。ポートを確認後、正しければ電源ケーブルを挿し直して下さい。", MsgBoxStyle.Critical)
            ComPort.Dispose()
            Me.Close()
            Exit Sub

        End Try

        ' Every send path copies the open port's BaseStream into StreamBase first, as the ticks
        ' and the version menu do.
        If ComPort.Port.IsOpen Then
            ComPort.StreamBase = ComPort.Port.BaseStream

        End If

        bRes = SendCom(sSend)
        ' A SendCom that fails has already shown its message and closed the form.
        If Not bRes Then Exit Sub
        Try
            ' bResult starts False, so this loop always runs. It resends the frame SendCom left in
            ' sSend until success, and an iResult of 10 ends it as a failure.
            If Not bResult Then
GoForRet:
                bResult = ComPort.ComByteSend(sSend, sReadData, iComNo, iResult)

                If iResult = 10 Then
                    MsgBox("5:通信に失敗しました。" & vbCr & "ポートが誤っている可能性があります。ポートを確認後、正しければ電源ケーブルを挿し直して下さい。", MsgBoxStyle.Critical)
                    ComPort.Dispose()
                    Me.Close()
                    Exit Sub
                Else
                End If
                If bResult = False Then GoTo GoForRet
            Else

            End If
        Catch ex As Exception
            MsgBox("6:ケーブルが接続されていないかポートが違う為、使用出来ません。" & vbCr & "ポート及びケーブルが正しく接続されているか確認して下さい。", MsgBoxStyle.Critical, "エラー")
            Me.Combo_Port.Enabled = True
            ComPort.Dispose()
            Me.Close()
            Exit Sub
        End Try
        GroupBox1.Enabled = True
        GroupBox2.Enabled = True
        bOpenLED = True
        Timer_Start.Start()
    End Sub

    ''' <summary>
    ''' However many handlers set the flags since the last tick, one SendCom call reads the
    ''' controls' current state.
    ''' </summary>
    Private Sub Timer_Start_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Start.Tick
        Dim bRes As Boolean
        '調光の出力--------------------------------------------
        If ComPort.Port.IsOpen Then
            ComPort.StreamBase = ComPort.Port.BaseStream

        End If


        ''スクロール判定
        If iCom1Ch = 1 Or iCom2Ch = 2 Then
            If bSendEnabled = True Then
                '最後のスクロール判定によりコマンド送信
                bRes = SendCom(sSend)
                If bRes = False Then
                    Timer_Start.Stop()
                    Exit Sub
                End If

            End If
            ' Both flags go back to 0 even when bSendEnabled is False, so a send needs a new
            ' control event.
            iCom1Ch = Nothing
            iCom2Ch = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Starts the upward sweep: it opens the chosen port, turns both channels on, starts brightness
    ''' at 0 and starts Timer_Test.
    ''' </summary>
    Private Sub Menu_Test1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Test1.Click
        'test
        Dim bRes As Boolean
        bTComm1 = True
        Dim iNo As Integer
        sIndex = Combo_Port.SelectedItem
        iNo = sIndex.IndexOf("(")
        sIndex = Mid$(sIndex, 1, iNo)
        'ポート設定
        '確認用
        '------
        ComPort.PortName = sIndex
        ComPort.BaudRate = 57600
        ComPort.Parity = 0
        ComPort.DataBits = 8
        ComPort.StopBits = 1
        ComPort.Handshake = 0
        ComPort.NewLine = vbCr

        Try
            Label4.Text = ""
            iLight1 = 0
            iLight2 = 0
            ComPort.Comm(bRes)
        Catch ex As Exception
            MsgBox("10:通信に失敗しました。" & vbCr & "ポートが誤っている可能性があります。ポートを確認後、正しければ電源ケーブルを挿し直して下さい。", MsgBoxStyle.Critical)
            ComPort.Dispose()
            Me.Close()
            Exit Sub

        End Try

        Radio_on1.Checked = True
        Radio_on2.Checked = True
        iLAMP1 = 1
        iLAMP2 = 1

        sLight1 = Hex(iLAMP1)
        sLight2 = Hex(iLAMP2)

        Timer_Test.Start()

    End Sub

    ''' <summary>
    ''' Starts the downward sweep from &amp;HFF and clears bTComm1 so Timer_Test counts down.
    ''' </summary>
    Private Sub Menu_Test2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Test2.Click

        Dim bRes As Boolean
        bTComm2 = True
        bTComm1 = False
        Dim iNo As Integer
        sIndex = Combo_Port.SelectedItem
        iNo = sIndex.IndexOf("(")
        sIndex = Mid$(sIndex, 1, iNo)
        'ポート設定
        '確認用
        '------
        ComPort.PortName = sIndex
        ComPort.BaudRate = 57600
        ComPort.Parity = 0
        ComPort.DataBits = 8
        ComPort.StopBits = 1
        ComPort.Handshake = 0
        ComPort.NewLine = vbCr

        Try
            Label4.Text = ""
            iLight1 = &HFF
            iLight2 = &HFF
            ComPort.Comm(bRes)
        Catch ex As Exception
            MsgBox("10:通信に失敗しました。" & vbCr & "ポートが誤っている可能性があります。ポートを確認後、正しければ電源ケーブルを挿し直して下さい。", MsgBoxStyle.Critical)
            ComPort.Dispose()
            Me.Close()
            Exit Sub
        End Try

        Radio_on1.Checked = True
        Radio_on2.Checked = True
        iLAMP1 = 1
        iLAMP2 = 1

        sLight1 = Hex(iLAMP1)
        sLight2 = Hex(iLAMP2)

        Timer_Test.Start()

    End Sub

    ''' <summary>
    ''' Sends the values already in the controls, then steps by 5 and writes the new values into the
    ''' numeric boxes and track bars. Each sent value therefore trails the displayed one by one
    ''' tick.
    ''' </summary>
    Private Sub Timer_Test_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Test.Tick
        Dim bRes As Boolean
        If ComPort.Port.IsOpen Then
            ComPort.StreamBase = ComPort.Port.BaseStream
        End If


        bRes = SendCom(sSend)


        ' bTComm1 is tested first. Menu_Test2_Click clears it, so test 2 started while test 1 runs
        ' turns the sweep down.
        If bTComm1 = True Then
            iLight1 = iLight1 + 5
            iLight2 = iLight2 + 5
        ElseIf bTComm2 = True Then
            iLight1 = iLight1 - 5
            iLight2 = iLight2 - 5
        End If

        Numeric_1CH.Value = iLight1
        Track_1CH.Value = iLight1
        Numeric_2CH.Value = iLight2
        Track_2CH.Value = iLight2
        ' Counting up from 0 by 5 reaches 255 after 51 ticks and wraps to 0, and counting down
        ' mirrors this. The end value is displayed, and then sent on the next tick, before the
        ' wrap takes effect.
        If bTComm1 = True Then
            If iLight1 = &HFF Or iLight2 = &HFF Then
                iLight1 = 0
                iLight2 = 0
            End If
        ElseIf bTComm2 = True Then
            If iLight1 = 0 Or iLight2 = 0 Then
                iLight1 = &HFF
                iLight2 = &HFF
            End If
        ElseIf bTEnd = True Then
            Timer_Test.Stop()
            ComPort.Dispose()
        End If


    End Sub

    Private Sub Menu_TestEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_TestEnd.Click

        bTEnd = True
        bTComm1 = False
        bTComm2 = False
    End Sub

    ''' <summary>
    ''' Sends the V query over a freshly configured port. SendCom shows the reply with the version
    ''' prefix in Label1, and bVComm is reset so later sends are W commands.
    ''' </summary>
    Private Sub Menu_Ver_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_Ver.Click
        Dim isResult As Boolean
        Dim bResult As Boolean
        Dim iNo As Integer
        Dim iComNo As Integer = 15


        bVComm = True
        Radio_on1.Enabled = True
        Radio_on2.Enabled = True
        Radio_off1.Enabled = True
        Radio_off2.Enabled = True
        Track_1CH.Enabled = True
        Track_2CH.Enabled = True

        'ポート番号を切り取る。
        sIndex = Combo_Port.SelectedItem
        iNo = sIndex.IndexOf("(")
        sIndex = Mid$(sIndex, 1, iNo)
        'ポート設定
        '確認用
        '------
        Try

            ComPort.PortName = (sIndex)
            ComPort.BaudRate = 57600
            ComPort.Parity = 0
            ComPort.DataBits = 8
            ComPort.StopBits = 1
            ComPort.Handshake = 0
            ComPort.NewLine = vbCr


            ComPort.Comm(bResult)

        Catch ex As Exception
            MsgBox("4:通信に失敗しました。" & vbCr & "ポートが誤っている可能性があります。ポートを確認後、正しければ電源ケーブルを挿し直して下さい。", MsgBoxStyle.Critical)
            ComPort.Dispose()
            Me.Close()
            Exit Sub

        End Try
        If ComPort.Port.IsOpen Then
            ComPort.StreamBase = ComPort.Port.BaseStream

        End If

        isResult = SendCom(sSend)
        bVComm = False
    End Sub

    '処理開始-

    Private Sub Check_Auto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check_Auto.CheckedChanged
        ' Checking either box disables both boxes and nothing shown re-enables them, so one search
        ' mode is chosen per run.
        bAuto = True
        Combo_Port.Text = "ポート検索中"
        Check_Manual.Checked = False
        Check_Manual.Enabled = False
        Check_Auto.Enabled = False
        Combo_Port.Enabled = False
        ThredStart()
        '自動でデバイスマネージャーの情報更新
    End Sub

    Private Sub Check_Manual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check_Manual.CheckedChanged
        bManual = True
        Combo_Port.Text = "ポート検索中"
        Check_Auto.Checked = False
        Check_Auto.Enabled = False
        Check_Manual.Enabled = False
        Combo_Port.Enabled = False
        ThredStart()
    End Sub

    '処理開始ー

    'チェックボックス判定から文字列作成
    '全チェックボックス
    '1CH
    Public Sub Radio_on1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Radio_on1.CheckedChanged
        ' Also runs on uncheck, so switching the channel off queues a send once bSendEnabled is
        ' set. Turning it off disables only the numeric box.
        If Radio_on1.Checked = True Then
            Numeric_1CH.Enabled = True
            Track_1CH.Enabled = True
            bSendEnabled = True
        ElseIf Radio_on1.Checked <> True Then
            Numeric_1CH.Enabled = False
        End If

        If bSendEnabled = True Then
            iCom1Ch = 1
        End If
    End Sub

    '2CH 
    Public Sub Radio_on2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Radio_on2.CheckedChanged
        If Radio_on2.Checked = True Then
            Numeric_2CH.Enabled = True
            Track_2CH.Enabled = True
            bSendEnabled = True
        ElseIf Radio_on2.Checked <> True Then
            Numeric_2CH.Enabled = False
        End If
        If bSendEnabled = True Then
            iCom2Ch = 2
        End If
    End Sub
    '---数値--------------------------------------------
    '1CH
    Public Sub Numeric_CH1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Numeric_1CH.Click
        '１CH数値取込み
        iLight1 = Numeric_1CH.Value
        'LEDバーに数値表示
        Track_1CH.Value = iLight1
        ' Setting the track bar above raises Track_ch1_ValueChanged when the value differs, which
        ' writes the same value back and may queue a send.
        If bSendEnabled = True Then
            iCom1Ch = 1
        End If
    End Sub
    '--1CH マウスホイール
    Public Sub Numeric_CH1_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Numeric_1CH.MouseWheel
        '１CH数値取込み
        iLight1 = Numeric_1CH.Value
        'LEDバーに数値表示
        Track_1CH.Value = iLight1
        If bSendEnabled = True Then
            iCom1Ch = 1
        End If
    End Sub
    '2CH
    Public Sub Numeric_CH2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Numeric_2CH.Click
        '2CH数値取込み
        iLight2 = Numeric_2CH.Value
        'LEDバーに数値表示
        Track_2CH.Value = iLight2

        If bSendEnabled = True Then
            iCom2Ch = 2
        End If
    End Sub
    '2CH マウスホイール
    Public Sub Numeric_CH2_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Numeric_2CH.MouseWheel
        '2CH数値取込み
        iLight2 = Numeric_2CH.Value
        'LEDバーに数値表示
        Track_2CH.Value = iLight2

        If bSendEnabled = True Then
            iCom2Ch = 2
        End If
    End Sub
    '---バーの読み込み--------------------------------------------
    '1CH
    Public Sub Track_ch1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Track_1CH.Scroll
        ' A user drag also changes the value, so Track_ch1_ValueChanged runs as well; Scroll alone
        ' sets bSendEnabled unconditionally.
        bSendEnabled = True
        'LEDバーに数値取込み
        iLight1 = Track_1CH.Value
        'LEDバーに数値表示
        Numeric_1CH.Value = iLight1
        If bSendEnabled = True Then
            iCom1Ch = 1
        End If
    End Sub

    'LEDバーの数値変更後イベント
    Public Sub Track_ch1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Track_1CH.ValueChanged
        ' bOpenLED is set by port selection or by any Invalidated event. Before that, value
        ' changes do not set bSendEnabled and so queue no send.
        If bOpenLED = True Then
            bSendEnabled = True
        End If
        'LEDバーに数値取込み
        iLight1 = Track_1CH.Value
        'LEDバーに数値表示
        Numeric_1CH.Value = iLight1

        If bSendEnabled = True Then
            iCom1Ch = 1
        End If
    End Sub
    '2CH
    Public Sub Track_ch2_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Track_2CH.Scroll
        bSendEnabled = True
        'LEDバーに数値取込み
        iLight2 = Track_2CH.Value
        'LEDバーに数値表示
        Numeric_2CH.Value = iLight2
        If bSendEnabled = True Then
            iCom2Ch = 2
        End If
    End Sub
    ''' <summary>
    ''' Also runs when the sweep or a numeric handler writes Track_2CH.Value, so those writes queue
    ''' channel 2 once bSendEnabled is True.
    ''' </summary>
    Public Sub Track_ch2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Track_2CH.ValueChanged
        If bOpenLED = True Then
            bSendEnabled = True
        End If
        'LEDバーに数値取込み
        iLight2 = Track_2CH.Value
        'LEDバーに数値表示
        Numeric_2CH.Value = iLight2

        If bSendEnabled = True Then
            iCom2Ch = 2
        End If
    End Sub

End Class
