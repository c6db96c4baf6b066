Imports System
Imports System.Management ' Enables the managed WMI interface
Imports System.Collections.Generic
Imports System.IO.Ports

Namespace WMISample
Class PortList
    Public Shared Sub Main()
        Dim i As Integer
        Dim sPorts As String()
        Dim sPort As String
        sPorts = SerialPort.GetPortNames()

        For Each sPort In sPorts
            GarmeLix.sData(i) = sPort
            My.Forms.GarmeLix.Combo_Port.Items.Add(GarmeLix.sData(i))
            ' With no ports, iPort is left unchanged.
            GarmeLix.iPort = i
            i += 1
        Next sPort
    End Sub

    Public Shared Sub Main2()

        Dim i As Integer
        Try
            ' Create a sorted list of serial ports
            Dim ports As New SortedList(Of Integer, String)()

            ' Create a ManagementClass object and get the collection of ManagementObjects 
            ' in the collection. These objects represent the ports. 
            Dim processClass As New ManagementClass("Win32_PnPEntity")
            For Each processManagementObject As ManagementObject In processClass.GetInstances()
                ' Get the value for the 'Name' property of the object.
                Dim name As String = CStr(processManagementObject.GetPropertyValue("Name"))

                If name.IndexOf("(COM") >= 0 Then
                    ' Determine the ports with names containing (COM, followed by a number
                    ' and use it as the port number for the sorted list

                    ' skip the "(COM" and parenthesis
                    Dim indexOfComToken As Integer = name.IndexOf("(COM")
                    ' Only names with "(COM" past index 1 are taken, so Substring(0,
                    ' indexOfComToken - 1) below always has a valid length. It also drops the
                    ' space before the bracket: "USB Serial Port (COM3)" gives index 16 and "USB
                    ' Serial Port".
                    If indexOfComToken > 1 Then 'skip if not a *real port name (Uxxx)
                        'simple parse because we've already found "(COM" in the string
                        Dim sPort As String
                        Dim iPortLength As Integer
                        Dim port As Integer
                        sPort = name.Substring(indexOfComToken)
                        sPort = sPort.Replace("(", "")
                        sPort = sPort.Replace(")", "")
                        iPortLength = sPort.Length
                        ' Mid is 1-based, so this keeps everything after "COM": "COM12" gives 12.
                        ' Any trailing non-digit text makes CInt throw, which ends the whole scan
                        ' in the Catch.
                        port = CInt(Mid(sPort, 4, iPortLength))
                        Dim sSerialNo As String
                        sSerialNo = CStr(processManagementObject.GetPropertyValue("DeviceID"))
                        Dim sPortR As String
                        sPortR = sSerialNo
                        If GarmeLix.bAuto Then
                            Dim s As String

                            ' In automatic mode only FTDIBUS devices keep a serial; every other
                            ' device gets an empty one.
                            If sSerialNo.IndexOf("FTDIBUS") >= 0 Then 'acepto los BARRAIS con FTDIBUS
                                sSerialNo = sSerialNo.Replace("FTDIBUS\VID_0403+PID_6001+", "")
                                sSerialNo = sSerialNo.Replace("A\0000", "")
                                sSerialNo = sSerialNo.Replace(sSerialNo, "")
                            Else
                                sSerialNo = ""
                            End If

                            If sSerialNo.Length > 0 Then
                                s = name.Substring(0, indexOfComToken - 1) + (sSerialNo)
                            Else
                                s = name.Substring(0, indexOfComToken - 1)
                            End If

                            ' sCombPort is overwritten on each FTDIBUS match, so the last one
                            ' enumerated wins.
                            If sPortR.Contains("FTDIBUS") Then
                                GarmeLix.sCombPort = sPort
                                GarmeLix.sCombPort = GarmeLix.sCombPort + "(" + s + ")"
                            End If

                            ' SortedList.Add throws on a port number already present, which ends
                            ' the scan in the Catch.
                            ports.Add(port, s)

                        End If
                        If GarmeLix.bManual Then
                            sPort = name.Substring(indexOfComToken)
                            sPort = sPort.Replace("(", "")
                            sPort = sPort.Replace(")", "")

                            Dim s As String

                            If sSerialNo.Length > 0 Then 'acepta los barrais sin serial para manual
                                s = name.Substring(0, indexOfComToken - 1)
                            Else
                                s = name.Substring(0, indexOfComToken - 1)
                            End If
                            GarmeLix.sCombPort = sPort
                            GarmeLix.sData(i) = GarmeLix.sCombPort + "(" + s + ")"
                            ' iPort ends as the index of the last entry, not the count.
                            GarmeLix.iPort = i
                            i += 1
                            ports.Add(port, s)
                        End If
                    End If
                End If
                ' This is set for every PnP entity enumerated, not only for matched COM ports.
                GarmeLix.bPortConect = True
            Next

            ports.Add(12, "USB Communications Port")

            ' Print the sorted list of ports.
            Dim entry2 As KeyValuePair(Of Integer, String)
            For Each entry2 In ports
                ' {0,-2} left-aligns the port number in two columns.
                System.Console.WriteLine("port = COM{0,-2}, desc = {1}", entry2.Key, entry2.Value)
            Next

        Catch e As System.Exception
            System.Console.WriteLine("The process failed: {0}", e.ToString())
        End Try
    End Sub
End Class
End Namespace
