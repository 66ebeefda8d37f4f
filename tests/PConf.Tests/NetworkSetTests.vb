Imports Microsoft.Win32

Public Class NetworkSetTests
    Private Const Parameters As String = "HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\Tcpip\Parameters"

    Private Function ShowWithLo(Optional dns As String = "") As frmMain
        ClearRegistry()
        SetCard("lo", "127.0.0.1", "255.0.0.0", dns)
        Dim form = ShowMain()
        form.cboNetwork.SelectedItem = "lo"
        Return form
    End Function

    <Fact>
    Public Sub RequiredSettingsAreRecordedAndReadBack()
        Using form = ShowWithLo()
            form.cmdApplyNetwork.PerformClick()
            Assert.Equal({"127.0.0.183"}, Registry.GetValue(Interfaces & "lo", "IPAddress", Nothing))
            Assert.Equal({"255.255.255.240"}, Registry.GetValue(Interfaces & "lo", "SubnetMask", Nothing))
            Assert.Equal({"127.0.0.190"}, Registry.GetValue(Interfaces & "lo", "DefaultGateway", Nothing))
            Assert.Equal("172.30.64.210,172.30.64.220", Registry.GetValue(Interfaces & "lo", "NameServer", Nothing))
            Assert.Equal("branch.example", Registry.GetValue(Parameters, "SearchList", Nothing))
            Assert.Equal("127.0.0.183", form.lblNetIP.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DhcpClearsAddressDnsAndSearchList()
        Using form = ShowWithLo("172.30.64.210")
            Registry.SetValue(Parameters, "SearchList", "branch.example")
            form.cmdNetworkToDHCP.PerformClick()
            Assert.Equal(1, Registry.GetValue(Interfaces & "lo", "EnableDHCP", Nothing))
            Assert.Equal("", Registry.GetValue(Interfaces & "lo", "NameServer", Nothing))
            Assert.Equal("", Registry.GetValue(Parameters, "SearchList", Nothing))
            Assert.Equal("0.0.0.0", form.lblNetIP.Text)
        End Using
    End Sub

    <Fact>
    Public Sub UnknownCardIsLeftUnwritten()
        Using form = ShowWithLo()
            form.lblSetName.Text = "nosuchcard"
            form.cmdApplyNetwork.PerformClick()
            Assert.Null(Registry.GetValue(Interfaces & "nosuchcard", "IPAddress", Nothing))
            Assert.Equal({"127.0.0.1"}, Registry.GetValue(Interfaces & "lo", "IPAddress", Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub DevicesAndPrintersRunsControl()
        Using form = ShowMain()
            form.cmdPrinters.PerformClick()
        End Using
    End Sub
End Class
