' Stand-in for WMI's Win32_NetworkAdapterConfiguration (System.Management throws
' NotImplementedException under Mono): one instance for each of this machine's network adapters, read
' with System.Net.NetworkInformation, loopback left out.
Imports System.Net.NetworkInformation

Namespace System.Management

    Public Class ManagementClass
        Implements IDisposable

        Public Sub New(path As String)
            ' Only this WMI class is served here: any other path throws, while System.Management
            ' opens any class by its path.
            If path <> "Win32_NetworkAdapterConfiguration" Then Throw New NotSupportedException(path)
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Return New ManagementObjectCollection(NetworkInterface.GetAllNetworkInterfaces().
                Where(Function(n) n.NetworkInterfaceType <> NetworkInterfaceType.Loopback).
                Select(Function(n) New ManagementObject(n)).ToList())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable(Of ManagementObject)
        Private ReadOnly _liste As List(Of ManagementObject)

        Friend Sub New(liste As List(Of ManagementObject))
            _liste = liste
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of ManagementObject) Implements IEnumerable(Of ManagementObject).GetEnumerator
            Return _liste.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class ManagementObject
        Private ReadOnly _adapter As NetworkInterface

        Friend Sub New(adapter As NetworkInterface)
            _adapter = adapter
        End Sub

        ''' <summary>"IPEnabled": the adapter is up with an IP address and a hardware address;
        ''' "MacAddress": as "AA:BB:CC:DD:EE:FF", Nothing where the adapter has none.</summary>
        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                Dim mac = _adapter.GetPhysicalAddress().GetAddressBytes()
                Select Case propertyName
                    Case "IPEnabled"
                        Return _adapter.OperationalStatus = OperationalStatus.Up AndAlso mac.Length > 0 AndAlso
                            _adapter.GetIPProperties().UnicastAddresses.Count > 0
                    Case "MacAddress"
                        Return If(mac.Length = 0, Nothing, String.Join(":", mac.Select(Function(b) b.ToString("X2"))))
                End Select
                ' Every other property name throws NotSupportedException here, even one that the
                ' WMI class has, such as IPAddress.
                Throw New NotSupportedException(propertyName)
            End Get
        End Property
    End Class

End Namespace
