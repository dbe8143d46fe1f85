Imports System.Net.NetworkInformation

''' <summary>An identifier of this machine: its first physical network address, else its name.</summary>
Public Class clsMachineID
    Public Function GetMachineID() As String
        Try
            For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                Dim sMac As String = nic.GetPhysicalAddress().ToString()
                If nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback AndAlso sMac.Trim("0"c) <> String.Empty Then
                    Return sMac
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Environment.MachineName
    End Function
End Class
