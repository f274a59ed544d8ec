' Stand-in for WMI (System.Management), which Mono holds but does not implement: the network
' adapter query (Win32_NetworkAdapterConfiguration) answered from this machine's interfaces.
Imports System.Net.NetworkInformation

Namespace Global.System.Management

    Public Class ManagementClass
        Implements IDisposable

        Private ReadOnly _Path As String

        Public Sub New(ByVal path As String)
            _Path = path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            If Not String.Equals(_Path, "Win32_NetworkAdapterConfiguration", StringComparison.OrdinalIgnoreCase) Then
                Throw New ManagementException("Not found")
            End If
            Dim items As New List(Of ManagementObject)
            For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                If nic.NetworkInterfaceType = NetworkInterfaceType.Loopback Then Continue For
                ' Only Description, IPEnabled and MacAddress are filled in, so asking for any
                ' other Win32_NetworkAdapterConfiguration property, such as IPAddress, throws Not
                ' found here, where WMI returns its value.
                Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                values("Description") = nic.Description
                values("IPEnabled") = nic.OperationalStatus = OperationalStatus.Up AndAlso nic.GetIPProperties().UnicastAddresses.Count > 0
                values("MacAddress") = String.Join(":", nic.GetPhysicalAddress().GetAddressBytes().Select(Function(b) b.ToString("X2")))
                items.Add(New ManagementObject(values))
            Next
            Return New ManagementObjectCollection(items)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObject
        Private ReadOnly _Values As Dictionary(Of String, Object)

        Friend Sub New(ByVal values As Dictionary(Of String, Object))
            _Values = values
        End Sub

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                If Not _Values.ContainsKey(propertyName) Then Throw New ManagementException("Not found")
                Return _Values(propertyName)
            End Get
        End Property
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable, IDisposable

        Private ReadOnly _Items As List(Of ManagementObject)

        Friend Sub New(ByVal items As List(Of ManagementObject))
            _Items = items
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _Items.GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
