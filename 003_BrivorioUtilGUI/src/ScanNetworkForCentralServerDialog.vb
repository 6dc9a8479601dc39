' Finds a central server on the local IPv4 network by pinging each host address in the subnet of
' the first active, non-loopback interface. When a server answers, its own host name is used
' instead of its IP address if that name also answers. The subnet comes from the interface address
' and its mask. The mask is read from the framework, or from the native interface list where the
' framework lacks it. The same mask sets both the progress maximum and the list of candidate
' addresses.
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Brivorio.Extensions
Imports Brivorio.REST.ServeurCentral

Public Class ScanNetworkForCentralServerDialog : Inherits CancellableTaskProgressDialog

    Protected Overrides Function TaskFunction() As Task
        Return ScanNetworkTask()
    End Function

    ''' <summary>
    ''' Interfaces are taken in the order the framework lists them. Returns Nothing when no
    ''' interface qualifies, and the scan reports that case to the user.
    ''' </summary>
    Private Function GetLocalIPAddressInfo() As UnicastIPAddressInformation
        'circle around unless we find one that is up, not loopback and IPv4 enabled.
        For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces
            If nic.OperationalStatus = OperationalStatus.Up And
                    nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback Then
                For Each ip As UnicastIPAddressInformation In nic.GetIPProperties.UnicastAddresses
                    If ip.Address.AddressFamily = AddressFamily.InterNetwork Then Return ip
                Next
            End If
        Next
        Return Nothing
    End Function

    Private Function CountPossibleAddresses(ip As UnicastIPAddressInformation) As Integer
        Return 1 << (ip.Address.GetAddressBytes.Length * 8 - GetIPv4Mask(ip).GetAddressBytes.Sum(Function(b) Convert.ToString(b, 2).Count(Function(c) c = "1"c)))
    End Function

    <DllImport("libc")> Private Shared Function getifaddrs(ByRef ifap As IntPtr) As Integer
    End Function
    <DllImport("libc")> Private Shared Sub freeifaddrs(ifap As IntPtr)
    End Sub

    ''' <summary>
    ''' Mono has no IPv4Mask (nor PrefixLength) on Linux: there the mask is read from the system's own
    ''' list of addresses (getifaddrs: next, name, flags, addr, netmask; sockaddr_in holds the address at 4).
    ''' </summary>
    Private Shared Function GetIPv4Mask(ip As UnicastIPAddressInformation) As IPAddress
        ' Only a NotImplementedException falls through to the native lookup.
        Try
            Return ip.IPv4Mask
        Catch ex As NotImplementedException
        End Try
        Dim list As IntPtr
        ' A nonzero return means the list could not be read, so no mask is returned.
        If getifaddrs(list) <> 0 Then Return Nothing
        Try
            Dim bytes = Function(sockaddr As IntPtr)
                            Dim b(3) As Byte
                            Marshal.Copy(sockaddr + 4, b, 0, 4)
                            Return b
                        End Function
            Dim entry = list
            While entry <> IntPtr.Zero
                Dim addr = Marshal.ReadIntPtr(entry, 3 * IntPtr.Size), mask = Marshal.ReadIntPtr(entry, 4 * IntPtr.Size)
                ' Only an IPv4 entry whose address bytes equal the given address matches, so the
                ' mask returned belongs to that interface address.
                If addr <> IntPtr.Zero AndAlso mask <> IntPtr.Zero AndAlso Marshal.ReadInt16(addr) = AddressFamily.InterNetwork AndAlso
                        bytes(addr).SequenceEqual(ip.Address.GetAddressBytes) Then Return New IPAddress(bytes(mask))
                ' The first field of each entry points to the next entry, and zero ends the list.
                entry = Marshal.ReadIntPtr(entry)
            End While
        Finally
            ' Runs both after a match and after the list is exhausted, so the native list is freed
            ' once.
            freeifaddrs(list)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Try to connect to each possible address of the local network.  Return the host name or IP address of a valid server.
    ''' </summary>
    Private Async Function ScanNetworkTask() As Task(Of String)
        Dim ip = GetLocalIPAddressInfo()
        If ip Is Nothing Then
            MsgBox("Aucune interface réseau IPv4 active!", MsgBoxStyle.Exclamation)
            Return Nothing
        End If
        Dim goodServerAddress As IPAddress = Nothing

        Text = "Balayage du réseau local..."
        ' The bar advances once per address that did not answer.
        ProgressReporter = New ProgressReporter() With {
            .MaxValue = CountPossibleAddresses(ip)
        }
        For Each a In EnumeratePossibleAddresses(ip)
            Token.ThrowIfCancellationRequested()
            Message = String.Format("Tentative {0} ...", a.ToString)
            ' The first address to answer a ping within 20 ms ends the scan.
            If Await TryHost(a.ToString, 20) Then 'pas besoin d'accorder beaucoup de temps
                goodServerAddress = a
                Exit For
            End If
            ProgressReporter.Increment(1)
        Next
        If goodServerAddress Is Nothing Then
            MsgBox("Aucun résultat! Le serveur est-il démarré?", MsgBoxStyle.Exclamation)
            Return Nothing
        End If

        Token.ThrowIfCancellationRequested()

        'try to get its name
        Dim hostname As String
        Using cli As New ServeurCentralClient(goodServerAddress.ToString, False)
            hostname = Await cli.GetHostName
        End Using
        'does it work?
        If Await TryHost(hostname, 3000) Then Return hostname
        Return goodServerAddress.ToString
    End Function


    Private Async Function TryHost(host As String, timeoutMs As Integer) As Task(Of Boolean)
        Using cli As New ServeurCentralClient(host, False)
            cli.Timeout = New TimeSpan(0, 0, 0, 0, timeoutMs)
            Return Await cli.Ping
        End Using
    End Function

    Private Iterator Function EnumeratePossibleAddresses(ip As UnicastIPAddressInformation) As IEnumerable(Of IPAddress)
        ' Expands the bytes into bits, starting with the most significant bit of the first byte,
        ' so bit order matches address order.
        Dim br = Function(bytes As Byte()) As Boolean()
                     Dim bits(bytes.Length * 8 - 1) As Boolean
                     Dim i As Integer = 0
                     For Each b In bytes
                         For j = 7 To 0 Step -1
                             bits(i) = ((b And (1 << j)) <> 0)
                             i += 1
                         Next
                     Next
                     Return bits
                 End Function
        Dim bi = Function(bits As Boolean()) As Byte()
                     Dim bytes(bits.Length \ 8 - 1) As Byte
                     Dim k = 0
                     For i = 0 To bytes.Length - 1
                         For j = 7 To 0 Step -1
                             bytes(i) = bytes(i) Or (If(bits(k), (1 << j), 0))
                             k += 1
                         Next
                     Next
                     Return bytes
                 End Function
        Dim bAnd = Sub(target As Boolean(), operand As Boolean(), op As Func(Of Boolean, Boolean, Boolean))
                       For i = 0 To target.Length - 1
                           target(i) = op(target(i), operand(i))
                       Next
                   End Sub
        ' Adds one to the bits read as a big-endian number. Bits flip from the end until one
        ' becomes 1, which ends the carry.
        Dim bInc = Sub(target As Boolean())
                       For i = target.Length - 1 To 0 Step -1
                           target(i) = Not target(i)
                           If target(i) Then Exit For
                       Next
                   End Sub
        Dim ipBits = br(ip.Address.GetAddressBytes)
        Dim netBits = br(GetIPv4Mask(ip).GetAddressBytes)
        bAnd(ipBits, netBits, Function(x, y) x And y)
        ' Incrementing count - 2 times yields every address strictly between the network and
        ' broadcast addresses, which for /24 is .1 through .254.
        For i As Integer = 1 To CountPossibleAddresses(ip) - 2
            bInc(ipBits)
            Yield New IPAddress(bi(ipBits))
        Next
    End Function
End Class
