Imports Microsoft.Win32

Public Class PrinterTests
    Private Const NetConfigPages As String = "http://127.0.0.142/cgi-bin/dynamic/config/net/"
    ''' <summary>
    ''' Relative to HKEY_LOCAL_MACHINE: it is used both with Registry.LocalMachine and with that
    ''' prefix added.
    ''' </summary>
    Private Const Ports As String = "SYSTEM\ControlSet001\Control\Print\Monitors\Standard TCP/IP Port\Ports"

    ''' <summary> Double-clicks the printer's row in the list, as the user does. </summary>
    Private Sub OpenPrinter(form As frmMain)
        ' OpenPrinter relies on the list already holding a row; the first row is selected before
        ' the double-click is raised.
        form.ListView1.Visible = True
        form.ListView1.Items(0).Selected = True
        ' Control has no public way to raise a double-click, so Raise calls OnDoubleClick through
        ' reflection.
        Raise(form.ListView1, "OnDoubleClick", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub DoubleClickReadsPrinterSettings()
        Using printer = StartPrinter("127.0.0.142"), form = ShowMain()
            OpenPrinter(form)
            Assert.Equal(PrinterDevice.Model, form.lblSelectedPrinter.Text)
            Assert.Equal("127.0.0.142", form.lblSelectedPrinterPort.Text)
            Assert.Equal({"False", "127.0.0.142", "255.255.255.0", "127.0.0.1", "0.0.0.0"}, {form.lblSelectedPrinterDHCP.Text, form.lblSelectedPrinterIP.Text, form.lblSelectedPrinterSM.Text, form.lblSelectedPrinterGW.Text, form.lblSelectedPrinterDNS1.Text})
            ' The required mask, gateway and DNS match the required card values in the card tests;
            ' only the address, .182, differs.
            Assert.Equal({"127.0.0.182", "255.255.255.240", "127.0.0.190", "172.30.64.210", "172.30.64.220"}, {form.lblRequiredPrinterIP.Text, form.lblRequiredPrinterSM.Text, form.lblRequiredPrinterGW.Text, form.lblRequiredPrinterDNS1.Text, form.lblRequiredPrinterDNS2.Text})
            Assert.True(form.cmdSetPrinterDriverPort.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub WsdPortIsResolvedThroughTheRegistry()
        Using printer = StartPrinter("127.0.0.142"), form = ShowMain()
            ' The test builds the chain a WSD port is followed through: the printer's Port names
            ' WSD-1, PRINTENUM\WSD-1 gives a ContainerID, and the provider key named from that ID
            ' without braces holds the page address whose host is the printer.
            Const Enumerated As String = "HKEY_LOCAL_MACHINE\SYSTEM\ControlSet001\Enum\SWD\"
            Registry.SetValue(Printers & PrinterDevice.Model, "Port", "WSD-1")
            Registry.SetValue(Enumerated & "PRINTENUM\WSD-1", "ContainerID", "{5f0c}")
            Registry.SetValue(Enumerated & "DAFWSDProvider\urn:uuid:5f0c", "LocationInformation", "http://127.0.0.142:80/WebService")
            ' Finding again reloads the list, so the double-click reads the changed Port value.
            form.cmdFindPrinters.PerformClick()
            OpenPrinter(form)
            Assert.Equal("127.0.0.142", form.lblSelectedPrinterIP.Text)
            ' WSD-2 has no PRINTENUM entry, so the chain breaks and the status message is expected
            ' instead of an address.
            Registry.SetValue(Printers & PrinterDevice.Model, "Port", "WSD-2")
            form.cmdFindPrinters.PerformClick()
            OpenPrinter(form)
            Assert.Equal("Unable to get IP from WSD Port", form.lblStatus.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PrinterNotAnsweringIsLoggedAndLeftAtZeros()
        ClearRegistry()
        SetCard("lo", "127.0.0.1", "255.0.0.0")
        Registry.SetValue(Printers & "office", "Port", "127.0.0.150")
        IO.File.Delete(gsErrorLogFile)
        Using form = ShowMain()
            OpenPrinter(form)
            ' The failure is expected to be logged while the form stays open and the address stays
            ' at zeros.
            Assert.False(form.IsDisposed)
            Assert.Equal("0.0.0.0", form.lblSelectedPrinterIP.Text)
            Assert.Contains("Routine: ReadMyPrinter", IO.File.ReadAllText(gsErrorLogFile))
        End Using
    End Sub

    <Fact>
    Public Sub LookOn142FindsAndReadsThePrinter()
        Using printer = StartPrinter("127.0.0.142"), form = ShowMain()
            ' Looked up again and again, as a user may: each lookup frees its connection to the printer.
            For n = 1 To 3
                form.cmdSelectPrinterAt142.PerformClick()
                Assert.Equal("Found " & PrinterDevice.Model & " at 127.0.0.142", form.lblFoundPrinter.Text)
            Next
            ' Tag is expected to keep the model name that the lookup found.
            Assert.Equal(PrinterDevice.Model, form.cmdSelectPrinterAt142.Tag)
            Assert.Equal("127.0.0.142", form.lblSelectedPrinterIP.Text)
        End Using
    End Sub

    <Fact>
    Public Sub NothingAnsweringOrNoTitleGivesNA()
        IO.File.Delete(gsErrorLogFile)
        Assert.Equal("N/A", GetPrinterFromIP("127.0.0.150"))
        Assert.Contains("Module Name: modWebStuff", IO.File.ReadAllText(gsErrorLogFile))
        Using site As New Net.HttpListener
            site.Prefixes.Add("http://127.0.0.151:80/")
            site.Start()
            ' BeginGetContext is called once, so the listener serves a single request, with a page
            ' whose only content is a title.
            site.BeginGetContext(Sub(result)
                                     Dim context = site.EndGetContext(result)
                                     Dim page = Text.Encoding.UTF8.GetBytes("<html><title>Branch Laser</title></html>")
                                     context.Response.OutputStream.Write(page, 0, page.Length)
                                     context.Response.Close()
                                 End Sub, Nothing)
            ' Even with the model as the page title, the answer expected from this address is N/A.
            Assert.Equal("N/A", GetPrinterFromIP("127.0.0.151"))
        End Using
    End Sub

    <Fact>
    Public Sub ClickMyLinkClicksANestedElementOnce()
        Using printer = StartPrinter("127.0.0.142"), form = ShowMain()
            OpenPrinter(form)
            Dim clicks = 0
            ' Each click that submits a form starts a navigation, so one Navigating event means
            ' one click, not one per matching element.
            AddHandler form.WebBrowser1.Navigating, Sub(sender, e) clicks += 1
            Assert.True(ClickMyLink(form.WebBrowser1, "submit"))
            Assert.Equal(1, clicks)
        End Using
    End Sub

    <Fact>
    Public Sub SetSelectedPrinterSetsDnsThenAddress()
        Using printer = StartPrinter("127.0.0.142"), form = ShowMain()
            OpenPrinter(form)
            form.cmdSetSelectedPrinter.PerformClick()
            Assert.Equal("Printer has bee set to 127.0.0.182.", form.lblStatus.Text)
            Dim page = PrinterDevice.Page("http://127.0.0.182/cgi-bin/dynamic/config/net/network.html")
            Assert.Contains("DNS: 172.30.64.210, 172.30.64.220, 8.8.8.8", page)
            Assert.Contains("<TD>255.255.255.240</TD>", PrinterDevice.Page("http://127.0.0.182/cgi-bin/dynamic/config/net/ip.html"))
        End Using
    End Sub

    <Fact>
    Public Sub SetSelectedToDhcpChecksDhcp()
        Using printer = StartPrinter("127.0.0.142"), form = ShowMain()
            OpenPrinter(form)
            form.cmdSetSelectedPrinterToDHCP.PerformClick()
            ' The browser engine fetches on a worker thread and posts the result back through the
            ' message loop, so pumping lets any load under way finish.
            Pump(0.5)
            Assert.Contains("DHCP: True", PrinterDevice.Page(NetConfigPages & "network.html"))
        End Using
    End Sub

    <Fact>
    Public Sub WebViewsShowThePrinterPages()
        Using printer = StartPrinter("127.0.0.142"), form = ShowMain()
            ' Selecting a row, without a double-click, is enough for the menu item to open the web
            ' view for it.
            form.ListView1.Items(0).Selected = True
            form.ViewConfigurationOnWebInterfaceToolStripMenuItem.PerformClick()
            ' The engine posts each finished load back through the message loop, so the page is
            ' only there after pumping.
            Pump(1)
            ' Single also checks that exactly one web view is open; each is closed before the next
            ' one is opened.
            Dim view = Application.OpenForms.OfType(Of frmWebBrowser)().Single()
            Assert.Equal(NetConfigPages & "ip.html", view.WebBrowser1.Url.ToString())
            Assert.Equal("TCP/IP", view.WebBrowser1.Document.Title)
            view.Close()
            form.cmdWeb.PerformClick()
            Pump(1)
            view = Application.OpenForms.OfType(Of frmWebBrowser)().Single()
            Assert.Equal("http://127.0.0.142/", view.WebBrowser1.Url.ToString())
            Assert.Equal(PrinterDevice.Model, view.WebBrowser1.Document.Title)
            view.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SetPrinterDriverPortCreatesPortAndResetsSpooler()
        ' The spool folder is relative to the working directory; the nested job file checks that
        ' subfolders are emptied too.
        IO.Directory.CreateDirectory("spool/PRINTERS/sub")
        IO.File.WriteAllText("spool/PRINTERS/sub/job.spl", "job")
        Using printer = StartPrinter("127.0.0.142"), form = ShowMain()
            ' No Standard TCP/IP port exists yet.
            Registry.LocalMachine.DeleteSubKeyTree(Ports & "\127.0.0.142")
            OpenPrinter(form)
            form.cmdSetPrinterDriverPort.PerformClick()
            Const Port As String = "HKEY_LOCAL_MACHINE\" & Ports & "\127.0.0.182"
            ' The host name and the address are both expected to be the new printer address, with
            ' port number 9100.
            Assert.Equal({"127.0.0.182", "127.0.0.182", 9100}, {Registry.GetValue(Port, "HostName", ""), Registry.GetValue(Port, "IPAddress", ""), Registry.GetValue(Port, "PortNumber", 0)})
            Assert.Equal("127.0.0.182", Registry.GetValue(Printers & PrinterDevice.Model, "Port", ""))
            Assert.True(form.lblNewPort.Visible)
            Assert.Equal("127.0.0.182", form.lblNewPort.Text)
            Assert.Equal("All Done", form.lblStatus.Text)
            Assert.Equal(ServiceProcess.ServiceControllerStatus.Running, form.ServiceController1.Status)
            Assert.Empty(IO.Directory.GetFileSystemEntries("spool/PRINTERS"))
            form.cmdFindPrinters.PerformClick()
            Assert.Equal("127.0.0.182", form.ListView1.Items(0).SubItems(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub ExistingPortWithTheAddressIsReused()
        Using printer = StartPrinter("127.0.0.142"), form = ShowMain()
            ' An existing port named office already points at the new address.
            Registry.SetValue("HKEY_LOCAL_MACHINE\" & Ports & "\office", "HostName", "127.0.0.182")
            OpenPrinter(form)
            form.cmdSetPrinterDriverPort.PerformClick()
            Assert.Equal("office", Registry.GetValue(Printers & PrinterDevice.Model, "Port", ""))
            ' Only these two keys remain, so no new port key was created for the address.
            Assert.Equal({"127.0.0.142", "office"}, Registry.LocalMachine.OpenSubKey(Ports).GetSubKeyNames().OrderBy(Function(n) n))
        End Using
    End Sub

    <Fact>
    Public Sub SpoolFolderIsEmptiedButKept()
        IO.Directory.CreateDirectory("spooltest/a/b")
        IO.File.WriteAllText("spooltest/a/b/job.spl", "job")
        IO.File.WriteAllText("spooltest/job.shd", "job")
        ' The method is called on a form that is never shown, so it does not depend on the Load
        ' work.
        Using form As New frmMain()
            ' The folder itself is expected to survive with nothing left in it, while a missing
            ' folder gives False.
            Assert.True(form.DeleteAllFilesInFolderAndSubFolders("spooltest"))
            Assert.Empty(IO.Directory.GetFileSystemEntries("spooltest"))
            Assert.False(form.DeleteAllFilesInFolderAndSubFolders("spooltest/missing"))
        End Using
    End Sub

    <Fact>
    Public Sub SpoolerLabelFollowsTheService()
        Using form = ShowMain()
            form.ServiceController1.Stop()
            ' Pumping for 1.5 seconds gives the form's timer time to catch up with the service's
            ' new status.
            Pump(1.5)
            Assert.Equal("Stopped", form.lblServiceStatus.Text)
            form.ServiceController1.Start()
            Pump(1.5)
            Assert.Equal("Running", form.lblServiceStatus.Text)
        End Using
    End Sub
End Class
