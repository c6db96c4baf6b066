' The tests share GarmeLix's Shared fields and the working folder, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Harness
    Public ReadOnly sBase As String = AppDomain.CurrentDomain.BaseDirectory

    ' A new working folder holding the WMI stand-in's device list, and GarmeLix's Shared state
    ' and default instance as a new start leaves them.
    Public Sub NewFolder()
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(sFolder)
        File.Copy(Path.Combine(sBase, "Win32_PnPEntity.tsv"), Path.Combine(sFolder, "Win32_PnPEntity.tsv"))
        Directory.SetCurrentDirectory(sFolder)
        GarmeLix.bAuto = False
        GarmeLix.bManual = False
        GarmeLix.sCombPort = Nothing
        GarmeLix.iPort = 0
        Array.Clear(GarmeLix.sData, 0, GarmeLix.sData.Length)
        GarmeLix.ComPort.Port.Dispose()
        GarmeLix.ComPort = New ShPort.ShSerialComm("COM1", 57600, 0, 8, 1, 0, vbCr)
        GarreDor._12.My.MyProject.Forms.GarmeLix = Nothing
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
    End Sub

    ' Runs the form's events and timers until bDone gives True, for 15 s at the most.
    Public Sub PumpUntil(ByVal bDone As Func(Of Boolean))
        Dim oClock As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        While Not bDone()
            Assert.True(oClock.ElapsedMilliseconds < 15000, "timed out")
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ' The search as 自動検出 runs it, until the port is chosen.
    Public Sub AutoSearch(ByVal oForm As GarmeLix)
        oForm.Check_Auto.Checked = True
        PumpUntil(Function() oForm.Button_Start.Enabled)
    End Sub
End Module

' A pseudo-terminal linked as sLink in the working folder, joined by socat to sPeer: the LedSupply
' stand-in, or STDIO, where the test itself answers through Answer.
Public Class PortPeer
    Implements IDisposable
    Dim oProcess As Process
    Dim sLines As New List(Of String)

    Public Sub New(ByVal sLink As String, ByVal sPeer As String)
        Dim oInfo As New ProcessStartInfo("socat", "pty,link=" & sLink & ",raw,echo=0 " & sPeer)
        oInfo.UseShellExecute = False
        oInfo.RedirectStandardInput = True
        oInfo.RedirectStandardOutput = True
        oInfo.RedirectStandardError = True
        oProcess = Process.Start(oInfo)
        AddHandler oProcess.ErrorDataReceived, Sub(sender, e)
                                                   SyncLock sLines
                                                       If e.Data IsNot Nothing Then sLines.Add(e.Data)
                                                   End SyncLock
                                               End Sub
        oProcess.BeginErrorReadLine()
        PumpUntil(Function() File.Exists(sLink))
    End Sub

    Public Shared Function Supply() As PortPeer
        Return New PortPeer("COM3", "EXEC:""mono " & Path.Combine(sBase, "LedSupply.exe") & """")
    End Function

    ' What the peer wrote to standard error: the supply's state after each W frame.
    Public Function Lines() As String()
        SyncLock sLines
            Return sLines.ToArray()
        End SyncLock
    End Function

    ' What the port sent to STDIO, up to and including the next CR.
    Public Function Heard() As String
        Dim sFrame As String = ""
        Do
            sFrame &= Chr(oProcess.StandardOutput.BaseStream.ReadByte())
        Loop Until sFrame.EndsWith(vbCr)
        Return sFrame
    End Function

    Public Sub Answer(ByVal sReply As String)
        Dim bReply As Byte() = Text.Encoding.ASCII.GetBytes(sReply)
        oProcess.StandardInput.BaseStream.Write(bReply, 0, bReply.Length)
        oProcess.StandardInput.BaseStream.Flush()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not oProcess.HasExited Then oProcess.Kill()
        oProcess.WaitForExit()
    End Sub
End Class
