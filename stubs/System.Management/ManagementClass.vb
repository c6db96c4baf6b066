' Stand-in for WMI's System.Management, which Mono does not implement: only the members that
' WMISample.PortList.Main2 calls. The instances of a class are read from a tab-separated file
' named after the class in the working folder (Win32_PnPEntity.tsv): a header line of property
' names, then one instance a line.

Public Class ManagementClass
    Dim sPath As String

    Public Sub New(ByVal sPath As String)
        Me.sPath = sPath
    End Sub

    Public Function GetInstances() As List(Of ManagementObject)
        Dim sLines As String() = File.ReadAllLines(sPath & ".tsv")
        Dim sNames As String() = sLines(0).Split(ControlChars.Tab)
        Dim oInstances As New List(Of ManagementObject)
        For iLine As Integer = 1 To sLines.Length - 1
            If sLines(iLine).Length > 0 Then
                oInstances.Add(New ManagementObject(sNames, sLines(iLine).Split(ControlChars.Tab)))
            End If
        Next
        Return oInstances
    End Function
End Class

Public Class ManagementObject
    Dim oProperties As New Dictionary(Of String, Object)

    Friend Sub New(ByVal sNames As String(), ByVal sValues As String())
        For iIndex As Integer = 0 To sNames.Length - 1
            oProperties(sNames(iIndex)) = sValues(iIndex)
        Next
    End Sub

    Public Function GetPropertyValue(ByVal sName As String) As Object
        Return oProperties(sName)
    End Function
End Class
