Imports Microsoft.Win32

Public Class NetworkSetTests
    ''' <summary>
    ''' The search list is machine-wide, so it lives under Parameters rather than under a card's
    ''' key.
    ''' </summary>
    Private Const Parameters As String = "HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\Tcpip\Parameters"

    ''' <summary>
    ''' Selecting lo before returning loads that card into the form, so the buttons clicked later
    ''' act on it.
    ''' </summary>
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
            ' IPAddress, SubnetMask and DefaultGateway come back as string arrays, while
            ' NameServer is one comma-joined string.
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
        ' The DNS server and the search list are set first, so that their clearing can be seen.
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
    Public Sub DevicesAndPrintersRunsControl()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "pconf-control")
        Dim record = IO.Path.Combine(folder, "args")
        Dim script = IO.Path.Combine(folder, "control")
        IO.Directory.CreateDirectory(folder)
        IO.File.Delete(record)
        ' The script writes to a .new file and then renames it, so the loop below never reads a
        ' half-written record.
        IO.File.WriteAllText(script, "#!/bin/sh" & vbLf & "echo ""$@"" > """ & record & ".new"" && mv """ & record & ".new"" """ & record & """" & vbLf)
        Process.Start("chmod", "+x """ & script & """").WaitForExit()
        Dim path = Environment.GetEnvironmentVariable("PATH")
        ' With its folder first on PATH, this script is the control that gets run.
        Environment.SetEnvironmentVariable("PATH", folder & IO.Path.PathSeparator & path)
        Try
            Using form = ShowMain()
                form.cmdPrinters.PerformClick()
                Dim watch = Diagnostics.Stopwatch.StartNew()
                ' The launch may finish after the click returns, so the loop waits up to 10
                ' seconds while pumping messages.
                While Not IO.File.Exists(record) AndAlso watch.Elapsed.TotalSeconds < 10
                    Pump(0.1)
                End While
            End Using
        Finally
            ' Restoring PATH in Finally keeps later tests on the original PATH even when this one
            ' fails.
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
        ' Trim drops the newline that echo adds.
        Assert.Equal("printers", IO.File.ReadAllText(record).Trim())
    End Sub
End Class
