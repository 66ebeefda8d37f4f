' Stand-in for the Windows commands netsh, ipconfig and control that PConf runs. The sh wrappers
' in stubs/bin (on PATH) start it with the command's name first. It keeps a card's configuration
' where Windows does, in the registry under Tcpip\Parameters\Interfaces\<interface id>, and does
' only the forms PConf sends.
Imports System.Collections.Generic
Imports System.Net.NetworkInformation
Imports Microsoft.Win32

Module WinCommands
    Private Const InterfacesKey As String = "SYSTEM\CurrentControlSet\Services\Tcpip\Parameters\Interfaces\"

    Function Main(args As String()) As Integer
        Select Case If(args.Length > 0, args(0).ToLowerInvariant(), "")
            Case "netsh" : Return Netsh(args.Skip(1).ToArray())
            Case "ipconfig" : Return Ipconfig()
            Case "control" : Return ControlPrinters()
        End Select
        Console.Error.WriteLine("Unknown command.")
        Return 1
    End Function

    ''' <summary> netsh interface ipv4 set address | add dnsserver | set dns, with name=value arguments. </summary>
    Private Function Netsh(args As String()) As Integer
        Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each arg In args.Where(Function(a) a.Contains("="))
            values(arg.Substring(0, arg.IndexOf("="c))) = arg.Substring(arg.IndexOf("="c) + 1)
        Next
        Dim verb = String.Join(" ", args.Where(Function(a) Not a.Contains("="))).ToLowerInvariant()
        Dim name = If(values.ContainsKey("name"), values("name"), "")
        Dim card = NetworkInterface.GetAllNetworkInterfaces().FirstOrDefault(Function(n) n.Name = name)
        If card Is Nothing Then
            Console.Error.WriteLine("No interface named """ & name & """ on this machine.")
            Return 1
        End If
        Using key = Registry.LocalMachine.CreateSubKey(InterfacesKey & card.Id)
            Select Case verb
                Case "interface ipv4 set address"
                    Dim dhcp = values("source").ToLowerInvariant() = "dhcp"
                    key.SetValue("EnableDHCP", If(dhcp, 1, 0), RegistryValueKind.DWord)
                    key.SetValue("IPAddress", {If(dhcp, "0.0.0.0", values("address"))}, RegistryValueKind.MultiString)
                    key.SetValue("SubnetMask", {If(dhcp, "0.0.0.0", values("mask"))}, RegistryValueKind.MultiString)
                    If values.ContainsKey("gateway") Then key.SetValue("DefaultGateway", {values("gateway")}, RegistryValueKind.MultiString)
                Case "interface ipv4 add dnsserver"
                    Dim servers = key.GetValue("NameServer", "").ToString().Split({","c}, StringSplitOptions.RemoveEmptyEntries).ToList()
                    Dim index = If(values.ContainsKey("index"), CInt(values("index")), servers.Count + 1)
                    servers.Insert(Math.Min(index - 1, servers.Count), values("address"))
                    key.SetValue("NameServer", String.Join(",", servers))
                Case "interface ipv4 set dns"
                    key.SetValue("NameServer", "")
                Case Else
                    Console.Error.WriteLine("The command is not supported: " & verb)
                    Return 1
            End Select
            key.Flush()
        End Using
        Console.WriteLine("Ok.")
        Return 0
    End Function

    ''' <summary> ipconfig /renew: no DHCP server can be had here, so each card's recorded address is shown. </summary>
    Private Function Ipconfig() As Integer
        For Each card In NetworkInterface.GetAllNetworkInterfaces()
            Using key = Registry.LocalMachine.OpenSubKey(InterfacesKey & card.Id)
                Dim address = If(key Is Nothing, Nothing, TryCast(key.GetValue("IPAddress"), String()))
                Console.WriteLine(card.Name & ": " & If(address Is Nothing, "no address recorded", String.Join(", ", address)))
            End Using
        Next
        Return 0
    End Function

    ''' <summary> control printers: lists the installed printers and their ports. </summary>
    Private Function ControlPrinters() As Integer
        Using key = Registry.LocalMachine.OpenSubKey("SYSTEM\ControlSet001\Control\Print\Printers")
            For Each name In If(key Is Nothing, New String() {}, key.GetSubKeyNames())
                Using printer = key.OpenSubKey(name)
                    Console.WriteLine(printer.GetValue("Name", name).ToString() & " on " & printer.GetValue("Port", "").ToString())
                End Using
            Next
        End Using
        Return 0
    End Function
End Module
