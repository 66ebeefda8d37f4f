' Configures a Windows network card and a networked printer from one form. Choosing a card in
' cboNetwork reads its current IPv4 settings into the lblNet labels, derives target settings into
' the lblSet labels from the last section of the current address, and lists installed printers
' through WMI. The printer side reads and submits the printer's own web configuration pages
' through WebBrowser1, finding fields by fixed table, row and input positions, and derives the
' required printer settings from the same network prefix. Card changes run netsh on a worker
' thread while the UI thread pumps messages. Printer port changes write Standard TCP/IP port keys
' to the registry and restart the spooler.
Imports System.Threading
Imports System.Management
Imports Microsoft.Win32
Imports System.Net
Imports System.ServiceProcess

Partial Public Class frmMain

#Region "Private Variables"

    ''' <summary>
    ''' Module name passed to WriteToErrorLog by the handlers here, so log entries from this form
    ''' can be told apart.
    ''' </summary>
    Private msModuleName As String = "frmMain"
    ''' <summary>
    ''' Chooses the branch SetNetwork takes: True applies the static lblSet values, False switches
    ''' the card to DHCP. SetNetwork takes no arguments, so the click handlers set this field just
    ''' before starting the worker thread.
    ''' </summary>
    Private bFixedIP As Boolean = True

#End Region

    ''' <summary>
    ''' Allows the program to display messages to the user on the form
    ''' </summary>
    Private Sub SetStatus(ByVal sText As String, Optional ByVal bGreen As Boolean = False)
        Try
            ' Each call replaces the previous message. Green is shown only when bGreen is passed;
            ' otherwise the strip's own colour is restored, so an earlier green highlight does not
            ' linger.
            lblStatus.Text = sText
            If bGreen = True Then
                lblStatus.BackColor = Color.LightGreen
            Else
                lblStatus.BackColor = StatusStrip1.BackColor
            End If
            ' Invalidate, Refresh and DoEvents repaint the strip at once. Callers do long WMI,
            ' registry and browser work on the UI thread, and without this the text would only
            ' appear after they return.
            lblStatus.Invalidate()
            StatusStrip1.Refresh()
            My.Application.DoEvents()
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "SetStatus", ex.Message, Erl)
        End Try
    End Sub
    ''' <summary>
    ''' Set up the form
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            lblFoundPrinter.Text = ""
            ListView1.BringToFront()
            lblNewPort.Visible = False
            lblNewPortLabel.Visible = False
            ' Show is called before the cards are read, so the window is on screen during the slow
            ' reads that follow.
            Show()
            ' Filling cboNetwork selects index 0, which raises cboNetwork_SelectedIndexChanged.
            ' That handler reads the first card's settings and fills the printer list before this
            ' method continues.
            GetNetworkCards()
            Text = My.Application.Info.AssemblyName & ", v." & My.Application.Info.Version.ToString
            ' This runs after the printer scan triggered above, so the list is hidden only when
            ' WMI returned no printer with a non-blank name.
            If ListView1.Items.Count = 0 Then
                ListView1.Visible = False
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "frmMain_Load", ex.Message, Erl)
        End Try
    End Sub
    ''' <summary>
    ''' See if a network card reader is found and add it if found.
    ''' </summary>
    Private Sub GetNetworkCards()
        Dim objNetworkInterface As System.Net.NetworkInformation.NetworkInterface
        Dim allNetworkInterfaces As System.Net.NetworkInformation.NetworkInterface()
        Try
            ' Every interface the OS reports is listed, loopback included. The Description text is
            ' what later identifies the card, both in GetNetworkCardsFromThisForm and in the WMI
            ' query of GetLeaseInfo.
            allNetworkInterfaces = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()

            For Each objNetworkInterface In allNetworkInterfaces
                cboNetwork.Items.Add(objNetworkInterface.Description)
            Next
            ' Setting SelectedIndex triggers the selection handler. With no interfaces it stays
            ' unset, and nothing else is read.
            If cboNetwork.Items.Count > 0 Then cboNetwork.SelectedIndex = 0
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "GetNetworkCards", ex.Message, Erl)
        End Try
    End Sub

#Region "Network Card Settings"


    ''' <summary>
    ''' When the selected network card changes, loop through the data and display it
    ''' </summary>
    Private Sub cboNetwork_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboNetwork.SelectedIndexChanged
        Try
            ' The wait cursor is restored in Finally even if either call throws.
            Cursor = Cursors.WaitCursor
            ' Settings are read before printers so the lblNet values are current.
            ' cmdFindPrinters_Click is called directly with Nothing for both arguments, which it
            ' never reads.
            GetNetworkCardsFromThisForm()
            cmdFindPrinters_Click(Nothing, Nothing)
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "cboNetwork_SelectedIndexChanged", ex.Message, Erl)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary> Get the network card(s), loop through the cards and display the data. </summary>
    Private Sub GetNetworkCardsFromThisForm()
        Dim objNetworkInterface As System.Net.NetworkInformation.NetworkInterface
        Dim allNetworkInterfaces As System.Net.NetworkInformation.NetworkInterface()
        Dim properties As System.Net.NetworkInformation.IPInterfaceProperties
        Dim sFirstIP_3Sections As String
        Dim sLastIP_Section As String
        Dim IpAddresses As String()
        Dim SubnetMasks As String()
        Dim sVar As String
        Dim sVar2 As String

        Try
            ' All five labels are reset first, so if no interface matches cboNetwork.Text the form
            ' shows zeros rather than the previous card's values.
            lblNetIP.Text = "0.0.0.0"
            lblNetSM.Text = "0.0.0.0"
            lblNetGW.Text = "0.0.0.0"
            lblNetDNS1.Text = "0.0.0.0"
            lblNetDNS2.Text = "0.0.0.0"
            allNetworkInterfaces = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
            ' The list is read again rather than reusing the one from GetNetworkCards. The loop
            ' does not exit on a match, so if two adapters share a description, the last one found
            ' fills the labels.
            For Each objNetworkInterface In allNetworkInterfaces
                SetStatus("Reading Network Cards...")
                If objNetworkInterface.Description = cboNetwork.Text Then
                    ' lblSetName holds the connection name that SetNetwork passes to netsh as
                    ' name=.
                    lblSetName.Text = objNetworkInterface.Name

                    properties = objNetworkInterface.GetIPProperties()
                    ' The Boolean reaches the label through implicit conversion and shows as True
                    ' or False.
                    lblNetDHCP.Text = properties.GetIPv4Properties.IsDhcpEnabled

                    ' This must run before the registry reads below. It sets lblSettingID, the
                    ' interface GUID used in their key paths. If no WMI configuration matches,
                    ' lblSettingID is left blank, so no other card's key is read.
                    GetLeaseInfo()

                    ' The branch follows IsDhcpEnabled. DHCP cards read the leased DhcpIPAddress
                    ' and DhcpSubnetMask values under the interface GUID key; static cards read
                    ' the IPAddress and SubnetMask lists.
                    If properties.GetIPv4Properties.IsDhcpEnabled = True Then
                        ' A missing DHCP value shows the N/A default.
                        lblNetIP.Text = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\services\Tcpip\Parameters\Interfaces\" & lblSettingID.Text, "DhcpIPAddress", "N/A").ToString
                        lblNetSM.Text = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\services\Tcpip\Parameters\Interfaces\" & lblSettingID.Text, "DhcpSubnetMask", "N/A").ToString
                    Else
                        'If netwoork is not using DHCP then the user may ahve had multiple ip address and subnets defined
                        'check for more than one ip address
                        IpAddresses = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\services\Tcpip\Parameters\Interfaces\" & lblSettingID.Text, "IPAddress", "N/A")
                        ' Only the first entry of the multi-string list is used, because the loop
                        ' exits after one pass. If the value is missing, the N/A default string
                        ' cannot convert to the String array, and the Catch below logs the error
                        ' and reports it in the status bar.
                        For Each sVar In IpAddresses
                            lblNetIP.Text = sVar
                            Exit For
                        Next
                        SubnetMasks = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\services\Tcpip\Parameters\Interfaces\" & lblSettingID.Text, "SubnetMask", "N/A")
                        For Each sVar2 In SubnetMasks
                            lblNetSM.Text = sVar2
                            Exit For
                        Next
                    End If

                    ' Only the first gateway is used. With none, the label keeps its zero reset.
                    If properties.GatewayAddresses.Count > 0 Then
                        lblNetGW.Text = properties.GatewayAddresses(0).Address.ToString
                    End If
                    If properties.DnsAddresses.Count > 0 Then
                        lblNetDNS1.Text = properties.DnsAddresses(0).ToString
                    End If

                    ' Only the first two DNS servers are shown; any further ones are ignored.
                    If properties.DnsAddresses.Count > 1 Then
                        lblNetDNS2.Text = properties.DnsAddresses(1).ToString
                    Else
                        lblNetDNS2.Text = "0.0.0.0"
                    End If

                    ' InStrRev gives the 1-based position of the last dot, which as a Substring
                    ' length keeps the dot. For w.x.y.141 it is 6, so the prefix is w.x.y. and the
                    ' last section is 141. Text without a dot, such as N/A, gives an empty prefix
                    ' and the whole text as the last section.
                    sFirstIP_3Sections = lblNetIP.Text.Substring(0, InStrRev(lblNetIP.Text, "."))
                    sLastIP_Section = lblNetIP.Text.Substring(InStrRev(lblNetIP.Text, "."))
                    ' Only a last section of exactly 141 selects 184. Anything else, an unread N/A
                    ' included, gives 183. For w.x.y.141 the target becomes w.x.y.184.
                    If sLastIP_Section = "141" Then
                        lblSetIP.Text = sFirstIP_3Sections & "184"
                    Else
                        lblSetIP.Text = sFirstIP_3Sections & "183"
                    End If
                    ' The target mask and DNS servers are fixed, and the gateway takes the same
                    ' prefix with 190. These lblSet labels are exactly what SetNetwork applies.
                    lblSetSM.Text = "255.255.255.240"
                    lblSetGW.Text = sFirstIP_3Sections & "190"
                    lblSetDNS1.Text = "172.30.64.210"
                    lblSetDNS2.Text = "172.30.64.220"
                End If
            Next
            ' This message is shown even when no card matched, since the loop only skips
            ' non-matching cards.
            SetStatus("Finished Reading Network Cards.")
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "GetNetworkCardsFromThisForm", ex.Message, Erl)
            SetStatus("Rerror Reading Network Cards.")
        End Try
    End Sub
    ''' <summary> Get and display DHCP info if needed. </summary>
    Private Sub GetLeaseInfo()
        Dim TCPIP As ManagementObjectSearcher
        Dim TCPIPObject As ManagementObject

        Try
            ' Backslashes and single quotes in the description are escaped for the WQL string
            ' literal. If several configurations match, the last one's SettingID is kept. Any
            ' error here is ignored without logging, and leaves the SettingID blank.
            lblSettingID.Text = ""
            ' SettingID of a Win32_NetworkAdapterConfiguration is the adapter GUID in braces, the
            ' form the Tcpip Interfaces subkeys are named with. That is why it can be appended
            ' directly to the registry paths in GetNetworkCardsFromThisForm.
            TCPIP = New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_NetworkAdapterConfiguration Where Description = '" & cboNetwork.Text.Replace("\", "\\").Replace("'", "\'") & "'")
            If TCPIP Is Nothing Then
            Else
                For Each TCPIPObject In TCPIP.Get()
                    lblSettingID.Text = ""
                    ' ReturnString turns a null WMI property into an empty string instead of
                    ' throwing.
                    lblSettingID.Text = ReturnString(TCPIPObject("SettingID"))
                Next

            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Simple function to convert a possible null value to blank
    ''' </summary>
    Private Function ReturnString(ByVal oValue As Object) As String
        ' Nothing becomes an empty string; otherwise the value's ToString is returned. If ToString
        ' throws, the error is logged and the empty string is returned.
        Dim sRet As String = ""
        Try
            If oValue Is Nothing Then
            Else
                sRet = oValue.ToString
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ReturnString", ex.Message, Erl)
        End Try
        Return sRet
    End Function
    ''' <summary>
    ''' set up a thread to set the IP Address of the selected network card
    ''' </summary>
    Private Sub cmdApplyNetwork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApplyNetwork.Click
        Dim thSetNewNetworkInfo As System.Threading.Thread
        Try
            ' frmWait is the default instance. It is shown here and disposed in Finally once the
            ' worker and the re-read are done.
            frmWait.Show()
            frmWait.lblMessage.Text = "Setting the Network Card..."
            frmWait.Refresh()

            ' Must be set before the thread starts, since SetNetwork reads it to choose the static
            ' branch.
            bFixedIP = True

            ' SetNetwork runs on its own thread because each netsh call can block for up to 20
            ' seconds. Its Boolean result is not collected.
            thSetNewNetworkInfo = New Threading.Thread(AddressOf SetNetwork)
            thSetNewNetworkInfo.Start()

            ' The UI thread spins on IsAlive, so this handler does not return until netsh has
            ' finished, while DoEvents keeps the form painting and responding.
            While thSetNewNetworkInfo.IsAlive
                My.Application.DoEvents()
            End While
            ' After a one second wait, the selection handler runs again so the lblNet labels show
            ' the applied settings and the printer list is rebuilt.
            Wait(1)
            cboNetwork_SelectedIndexChanged(Nothing, Nothing)
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "cmdApplyNetwork_Click", ex.Message, Erl)
        Finally
            frmWait.Dispose()
        End Try
    End Sub
    ''' <summary> Set the network card IP Info. </summary>
    Private Function SetNetwork() As Boolean

        Dim bRet As Boolean = False
        Dim iWinVersion As Integer
        Dim sNetSystemLine As String
        Dim sAddress As String
        Dim sNetworkType As String
        Dim sSource As String
        Dim sMask As String
        Dim sGateway As String
        Dim sCount As String

        Try
            Try
                ' Only the major part of OSVersion is used, converted implicitly to Integer. A
                ' version string beginning 6. gives 6, and one beginning 5. gives 5.
                iWinVersion = My.Computer.Info.OSVersion.Split(".")(0)

                ' Below 6 the older netsh syntax is built: the ip context, positional arguments,
                ' and a trailing gateway metric of 1. From 6 on, the ipv4 context is used with
                ' source=, address=, mask= and gateway= keywords and no metric.
                sNetworkType = IIf(iWinVersion < 6, "ip", "ipv4")


                sSource = IIf(iWinVersion < 6, "", "source=")

                sAddress = IIf(iWinVersion < 6, "", "address=")
                sMask = IIf(iWinVersion < 6, "", "mask=")
                sGateway = IIf(iWinVersion < 6, "", "gateway=")
                sCount = IIf(iWinVersion < 6, "1", "")

                sNetSystemLine = ""

                If bFixedIP = True Then
                    'set a fixed ip address
                    sNetSystemLine = IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.System), "netsh.exe") & " interface " & sNetworkType & " set address name=""" & lblSetName.Text & """ "

                    sNetSystemLine = sNetSystemLine & "" & sSource & "static "
                    sNetSystemLine = sNetSystemLine & sAddress & lblSetIP.Text & " "
                    sNetSystemLine = sNetSystemLine & sMask & lblSetSM.Text & " "
                    ' For major version 6 and a connection named LAN, the command reads netsh.exe
                    ' interface ipv4 set address name="LAN" source=static address=, mask= and
                    ' gateway= followed by the lblSet values, with the trailing count left empty.
                    sNetSystemLine = sNetSystemLine & sGateway & lblSetGW.Text & " " & sCount

                    ' Shell waits up to 20000 ms for netsh to exit, so the address is set before
                    ' the DNS commands start. If the timeout passes, the next command starts
                    ' anyway.
                    Shell(sNetSystemLine, AppWinStyle.MinimizedNoFocus, True, 20000)

                    ' On version 6 and later, DNS2 is added at index 1 first and DNS1 at index 1
                    ' second, so DNS1 ends up ahead of DNS2. Older versions set DNS1 as the
                    ' primary and then add DNS2 after it.
                    If iWinVersion < 6 Then
                        sNetSystemLine = IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.System), "netsh.exe") & " interface " & sNetworkType & " set dns """ & lblSetName.Text & """ static " & lblSetDNS1.Text & " Primary"
                    Else
                        sNetSystemLine = IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.System), "netsh.exe") & " interface " & sNetworkType & " add dnsserver name=""" & lblSetName.Text & """ address=" & lblSetDNS2.Text & " index=1"
                    End If
                    Shell(sNetSystemLine, AppWinStyle.MinimizedNoFocus, True, 20000)

                    If iWinVersion < 6 Then
                        sNetSystemLine = IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.System), "netsh.exe") & " interface " & sNetworkType & " add dns """ & lblSetName.Text & """ " & lblSetDNS2.Text & ""
                    Else
                        sNetSystemLine = IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.System), "netsh.exe") & " interface " & sNetworkType & " add dnsserver name=""" & lblSetName.Text & """ address=" & lblSetDNS1.Text & " index=1"
                    End If
                    Shell(sNetSystemLine, AppWinStyle.MinimizedNoFocus, True, 20000)
                    ' The DNS suffix search list in the global TCP/IP parameters is set in the
                    ' static case and cleared in the DHCP branch below. Writing under
                    ' HKEY_LOCAL_MACHINE requires administrative rights.
                    My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\Tcpip\Parameters", "SearchList", "branch.example")
                Else
                    ' Both the address source and the DNS source are switched to dhcp. Below
                    ' version 6, sSource is empty, so the commands end in plain dhcp.
                    sNetSystemLine = IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.System), "netsh.exe") & " interface " & sNetworkType & " set address name=""" & lblSetName.Text & """ " & sSource & "dhcp "
                    Shell(sNetSystemLine, AppWinStyle.MinimizedNoFocus, True, 20000)
                    sNetSystemLine = IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.System), "netsh.exe") & " interface " & sNetworkType & " set dns name=""" & lblSetName.Text & """ " & sSource & "dhcp "
                    Shell(sNetSystemLine, AppWinStyle.MinimizedNoFocus, True, 20000)
                    My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\Tcpip\Parameters", "SearchList", "")
                End If
            Catch ex As Exception
                WriteToErrorLog(msModuleName, "SetNetwork", ex.Message, Erl)
            End Try
        Finally
            ' frmWait is disposed here as well as by the calling click handler.
            frmWait.Dispose()
        End Try
        Return bRet
    End Function
    ''' <summary> Remove the ip address so that is get one from DHCP. </summary>
    Private Sub cmdNetworkToDHCP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNetworkToDHCP.Click
        Dim thSetNewNetworkInfo As System.Threading.Thread
        Try
            frmWait.Show()
            frmWait.lblMessage.Text = "Renewing Network Card..."
            frmWait.Refresh()

            ' False makes the same SetNetwork method take its DHCP branch.
            bFixedIP = False

            thSetNewNetworkInfo = New Threading.Thread(AddressOf SetNetwork)
            thSetNewNetworkInfo.Start()

            While thSetNewNetworkInfo.IsAlive
                My.Application.DoEvents()
            End While

            ' RefreshIP starts only after SetNetwork has ended, so the lease is renewed once the
            ' card is already on DHCP. ipconfig /renew with no adapter name renews every adapter.
            thSetNewNetworkInfo = New Threading.Thread(AddressOf RefreshIP)
            thSetNewNetworkInfo.Start()

            While thSetNewNetworkInfo.IsAlive
                My.Application.DoEvents()
            End While
            ' Re-reads the card, which should now report DHCP values, and rebuilds the printer
            ' list. Errors anywhere in this handler are not logged.
            cboNetwork_SelectedIndexChanged(Nothing, Nothing)
            frmWait.Dispose()
        Catch ex As Exception
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Method to wait before continuine
    ''' </summary>
    Public Sub Wait(ByVal WaitInSeconds As Integer)
        Try
            Dim NewTime As Stopwatch
            NewTime = Stopwatch.StartNew
            ' The loop spins with DoEvents instead of sleeping, so timers and other events keep
            ' running during the wait. Ten seconds is 10000 ms, and zero or a negative value
            ' returns at once. A product too large for Integer throws, and the empty Catch ends
            ' the wait.
            While NewTime.ElapsedMilliseconds < WaitInSeconds * 1000
                Application.DoEvents()
            End While
            NewTime.Stop()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Release and renew the IP Address of the network card.
    ''' </summary>
    Private Sub RefreshIP()
        Try
            ' Waits up to 30 seconds for ipconfig, in a hidden window. It runs on the worker
            ' thread started by cmdNetworkToDHCP_Click.
            Shell("ipconfig /renew", AppWinStyle.Hide, True, 30000) 'renew
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "RefreshIP", ex.Message, Erl)
        End Try
    End Sub
    ''' <summary> Get the printers (network) on the given network card. </summary>
    Private Sub cmdFindPrinters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindPrinters.Click
        Dim objPc As ManagementObject
        Dim objPcs As ManagementObjectCollection
        Dim objSearcher As ManagementObjectSearcher
        Dim bIsDefaultPrinter As Boolean
        Dim bIsOffline As Boolean
        Dim lstItem As ListViewItem
        Dim sPrinterName As String
        Dim sPrinterPort As String

        Try
            SetStatus("Getting Printers on IP Addresses...")
            ' Win32_Printer returns the printers installed on this machine. The query is not
            ' filtered by card or address.
            objSearcher = New ManagementObjectSearcher("Select * from Win32_Printer")
            objPcs = objSearcher.Get
            ListView1.Items.Clear()

            For Each objPc In objPcs

                ' Printers with a blank name are skipped and are not counted in the status.
                If objPc("Name").ToString.Trim <> "" Then
                    sPrinterName = objPc("Name").ToString
                    ' Default converts implicitly to Boolean. PortName may be an address, a WSD
                    ' port name or any other port name, and later handlers branch on its first
                    ' three letters.
                    bIsDefaultPrinter = objPc("Default")
                    sPrinterPort = objPc("PortName")
                    ' bIsOffline holds WorkOffline: True shows "Offline" and anything else
                    ' shows "Online". The default printer is drawn in bold.
                    bIsOffline = objPc("WorkOffline").ToString.ToLower.Equals("true")

                    lstItem = New ListViewItem
                    lstItem.Text = sPrinterName
                    lstItem.UseItemStyleForSubItems = True
                    If bIsDefaultPrinter = True Then
                        lstItem.Font = New Drawing.Font(ListView1.Font, FontStyle.Bold)
                    Else
                        lstItem.Font = New Drawing.Font(ListView1.Font, FontStyle.Regular)
                    End If

                    ' Column order matters: subitem 1 is the port, which ListView1_DoubleClick and
                    ' the web view handler read by index.
                    lstItem.SubItems.Add(sPrinterPort)

                    If bIsOffline = True Then
                        lstItem.SubItems.Add("Offline")
                    Else
                        lstItem.SubItems.Add("Online")
                    End If
                    ListView1.Items.Add(lstItem)
                End If
            Next
            ' The count is of rows actually added, so skipped unnamed printers are excluded.
            SetStatus("Finished Getting Printers, Found: " & ListView1.Items.Count)
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "cmdFindPrinters_Click", ex.Message, Erl)
            SetStatus("Error Getting Printers on IP Addresses.")
        End Try
    End Sub
    ''' <summary> Look for the printers that are expected to be there if number "142" (this will change). </summary>
    Public Sub AddExpectedPrinters(Optional ByVal sAddress As String = "")
        Dim sIP As String
        Dim bIsPrinter As Boolean
        Dim sRet As String
        Try
            Cursor = Cursors.WaitCursor
            frmWait.LoadTheForm("Looking for Printer...", Me)
            sIP = ""
            ' With no argument, the address is the card's prefix plus 142. For a card at w.x.y.20
            ' that gives w.x.y.142.
            If sAddress = "" Then
                sIP = lblNetIP.Text.Substring(0, InStrRev(lblNetIP.Text, ".")) & "142"
            Else
                sIP = sAddress
            End If

            SetStatus("Searching for Printers on Expected IP Addresses " & sIP)
            ' A ping reply is taken as the printer being present; no other check is made before
            ' GetPrinterFromIP is called.
            bIsPrinter = My.Computer.Network.Ping(sIP)
            If bIsPrinter = True Then
                sRet = GetPrinterFromIP(sIP)
                ' The found printer name is kept in the button's Tag.
                cmdSelectPrinterAt142.Tag = sRet
                SetStatus("Found " & sRet & " on Expected IP Addresses " & sIP)
                lblFoundPrinter.Text = "Found " & sRet & " at " & sIP
                If sAddress = "" Then
                    ' With no argument, both branches read the same address, since sIP was built
                    ' from the same prefix.
                    ReadMyLexMarkPrinter(lblNetIP.Text.Substring(0, InStrRev(lblNetIP.Text, ".")) & "142")
                Else
                    ReadMyLexMarkPrinter(sIP)
                End If
            Else
                SetStatus("Did NOT Find Printer on Expected IP Addresses " & sIP)
                ' The fallback always uses the card prefix plus 182, even when an explicit address
                ' was passed and did not answer.
                sIP = lblNetIP.Text.Substring(0, InStrRev(lblNetIP.Text, ".")) & "182"
                SetStatus("Searching for Printers on Expected IP Addresses " & sIP)

                bIsPrinter = My.Computer.Network.Ping(sIP)
                If bIsPrinter = True Then
                    sRet = GetPrinterFromIP(sIP)
                    SetStatus("Found " & sRet & " on Expected IP Addresses " & sIP)
                    lblFoundPrinter.Text = "Found " & sRet & " at 182"
                    ReadMyLexMarkPrinter(lblNetIP.Text.Substring(0, InStrRev(lblNetIP.Text, ".")) & "182")
                Else
                    SetStatus("Did NOT Find Printer on Expected IP Addresses " & sIP)
                End If
            End If

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "AddExpectedPrinters", ex.Message, Erl)
        Finally
            ' frmWait is disposed and the cursor reset whether or not a printer was found.
            frmWait.Dispose()
            Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary> Go get the printer info of the printer selected in the list. </summary>
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Try
            Cursor = Cursors.WaitCursor
            frmWait.LoadTheForm("Getting Info From Printer", Me)
            ' Without a selection nothing changes, though the wait form and cursor are still reset
            ' in Finally.
            If ListView1.SelectedItems.Count > 0 Then
                ' Subitem 0 is the name and subitem 1 the port, in the order cmdFindPrinters_Click
                ' builds them.
                lblSelectedPrinter.Text = ListView1.SelectedItems(0).SubItems(0).Text
                lblSelectedPrinterPort.Text = ListView1.SelectedItems(0).SubItems(1).Text
                ListView1.Visible = False
                ' The port text is passed as the address; WSD port names are resolved inside
                ' ReadMyLexMarkPrinter.
                ReadMyLexMarkPrinter(ListView1.SelectedItems(0).SubItems(1).Text)
                ' The driver port button becomes available only after a printer has been chosen
                ' here.
                cmdSetPrinterDriverPort.Enabled = True
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ListView1_DoubleClick", ex.Message, Erl)
        Finally
            frmWait.Dispose()
            Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary> Come here if the user selects printers in the list. </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
    End Sub

    ''' <summary> Open the "control printers" windows in Windows. </summary>
    Private Sub cmdPrinters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrinters.Click
        ' Opens the Windows Printers window without waiting for it.
        Shell("control printers")
    End Sub
    ''' <summary> Display the selected printer's (on the list) web howse page. </summary>
    Private Sub ViewConfigurationOnWebInterfaceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewConfigurationOnWebInterfaceToolStripMenuItem.Click
        Dim sIP As String
        Try
            If ListView1.SelectedItems.Count > 0 Then
                'get ip from selected item
                sIP = ListView1.SelectedItems(0).SubItems(1).Text
                ' A port name shorter than three characters makes Substring throw, and the Catch
                ' logs it.
                If sIP.Substring(0, 3).ToUpper = "WSD" Then
                    'find ip address from wsd port
                    sIP = GetIpFromWsdPort(sIP)
                End If
                ' The URL points at the same IP configuration page that ReadMyLexMarkPrinter reads
                ' its values from.
                sIP = "http://" & sIP & "/cgi-bin/dynamic/config/net/ip.html"
                If frmWebBrowser.LoadTheForm(sIP, Me) Then
                End If
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ViewConfigurationOnWebInterfaceToolStripMenuItem_Click", ex.Message, Erl)
        End Try
    End Sub

    ''' <summary> WHen port is WSD this will extract the ip form the port templte. </summary>
    Private Function GetIpFromWsdPort(ByVal sPort As String) As String
        Dim sRet As String = ""
        Dim sContainerID As String
        Dim sLocation As String
        Dim iStart As Integer
        Dim iStop As Integer

        Try
            ' Reads from ControlSet001 directly. A missing ContainerID gives the empty default,
            ' and the function then returns an empty string.
            sContainerID = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\ControlSet001\Enum\SWD\PRINTENUM\" & sPort, "ContainerID", "")
            If sContainerID <> "" Then
                ' remove { and }
                sContainerID = sContainerID.Replace("{", "").Replace("}", "")
                'get the value of LocationInformation with the address of the WSD device
                sLocation = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\ControlSet001\Enum\SWD\DAFWSDProvider\urn:uuid:" & sContainerID, "LocationInformation", "")
                If sLocation <> "" Then
                    'sLocation="http://anyname.xxx.xx:xx/WebService
                    'remove all up tp //
                    iStart = InStr(sLocation, "/") + 1 'start found at the top /
                    iStop = InStrRev(sLocation, ":") - 1 'stop found before the last :, the one of the port
                    sRet = sLocation.Substring(iStart, iStop - iStart)
                End If
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "GetIpFromWsdPort", ex.Message, Erl)
        End Try
        Return sRet
    End Function
    ''' <summary> Load data from Printer </summary>
    Private Sub ReadMyLexMarkPrinter(ByVal sIP As String)
        Dim sAddress As String
        Dim sOctet1 As String
        Dim sOctet2 As String
        Dim sOctet3 As String
        Dim sOctet4 As String
        Dim sFirstIP_3Sections As String

        Try
            Cursor = Cursors.WaitCursor
            ' Every read and required label is zeroed first, so a failed read leaves zeros.
            ' Zeroing lblRequiredPrinterIP also disables cmdSetSelectedPrinter through its
            ' TextChanged handler.
            lblSelectedPrinterDHCP.Text = "False"
            lblSelectedPrinterIP.Text = "0.0.0.0"
            lblSelectedPrinterSM.Text = "0.0.0.0"
            lblSelectedPrinterGW.Text = "0.0.0.0"
            lblSelectedPrinterDNS1.Text = "0.0.0.0"
            lblSelectedPrinterDNS2.Text = "0.0.0.0"

            lblRequiredPrinterDHCP.Text = "False"
            lblRequiredPrinterIP.Text = "0.0.0.0"
            lblRequiredPrinterSM.Text = "0.0.0.0"
            lblRequiredPrinterGW.Text = "0.0.0.0"
            lblRequiredPrinterDNS1.Text = "0.0.0.0"
            lblRequiredPrinterDNS2.Text = "0.0.0.0"

            ' A WSD port name is turned into a host name. An empty result stops here with a status
            ' message and the zeroed labels.
            If sIP.Substring(0, 3).ToUpper = "WSD" Then
                'get Ip from wsd port
                sIP = GetIpFromWsdPort(sIP)
            End If
            If sIP = "" Then
                SetStatus("Unable to get IP from WSD Port")
                Exit Sub
            End If

            sAddress = "http://" & sIP & "/cgi-bin/dynamic/config/net/ip.html"
            ' Tag is cleared before navigating. The DocumentCompleted handler writes the loaded
            ' URL into Tag and the Navigating handler clears it.
            WebBrowser1.Tag = ""
            WebBrowser1.Navigate(sAddress)
            ' Values are read only when WaitForPageToComplete returns True for Net/ip.html;
            ' otherwise the zeroed labels stay.
            If WaitForPageToComplete(WebBrowser1, "Net/ip.html", False, 10) = True Then
                Cursor = Cursors.WaitCursor

                ' Values are found by fixed position in the first table. Rows 2 to 4 give address,
                ' mask and gateway from their second cell, and the checked attribute of row 5's
                ' second input gives DHCP. A page with another layout makes an index throw; the
                ' Catch logs it and leaves any labels not yet read at zero.
                lblSelectedPrinterDHCP.Text = WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(5).GetElementsByTagName("td")(1).GetElementsByTagName("input")(1).GetAttribute("checked")
                lblSelectedPrinterIP.Text = WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(2).GetElementsByTagName("td")(1).OuterText
                lblSelectedPrinterSM.Text = WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(3).GetElementsByTagName("td")(1).OuterText
                lblSelectedPrinterGW.Text = WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(4).GetElementsByTagName("td")(1).OuterText

                ' Rows 11 and 12 hold the two DNS servers as four inputs each, at indexes 2 to 5,
                ' which are joined here with dots.
                sOctet1 = WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(11).GetElementsByTagName("input")(2).GetAttribute("value")
                sOctet2 = WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(11).GetElementsByTagName("input")(3).GetAttribute("value")
                sOctet3 = WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(11).GetElementsByTagName("input")(4).GetAttribute("value")
                sOctet4 = WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(11).GetElementsByTagName("input")(5).GetAttribute("value")
                lblSelectedPrinterDNS1.Text = sOctet1 & "." & sOctet2 & "." & sOctet3 & "." & sOctet4

                sOctet1 = WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(12).GetElementsByTagName("input")(2).GetAttribute("value")
                sOctet2 = WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(12).GetElementsByTagName("input")(3).GetAttribute("value")
                sOctet3 = WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(12).GetElementsByTagName("input")(4).GetAttribute("value")
                sOctet4 = WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(12).GetElementsByTagName("input")(5).GetAttribute("value")
                lblSelectedPrinterDNS2.Text = sOctet1 & "." & sOctet2 & "." & sOctet3 & "." & sOctet4

                lblRequiredPrinterDHCP.Text = "False"
                ' The required printer address is the card's prefix with 182 and the gateway the
                ' prefix with 190, so a card at w.x.y.141 gives w.x.y.182 and w.x.y.190. DHCP is
                ' always False.
                sFirstIP_3Sections = lblNetIP.Text.Substring(0, InStrRev(lblNetIP.Text, "."))
                lblRequiredPrinterIP.Text = sFirstIP_3Sections & "182"
                lblRequiredPrinterSM.Text = "255.255.255.240"
                lblRequiredPrinterGW.Text = sFirstIP_3Sections & "190"
                lblRequiredPrinterDNS1.Text = "172.30.64.210"
                lblRequiredPrinterDNS2.Text = "172.30.64.220"

                ' Refresh and DoEvents repaint the labels before the cursor is reset in Finally.
                Refresh()
                My.Application.DoEvents()
            Else
                Debug.Print("")
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ReadMyPrinter", ex.Message, Erl)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Together with the Navigating handler, Tag is empty while a load is in progress and holds the
    ''' URL once the document completes.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        WebBrowser1.Tag = WebBrowser1.Url.ToString
    End Sub

    ''' <summary>
    ''' Runs for every navigation, including those started by a form submit, so Tag is emptied
    ''' before the reply page loads.
    ''' </summary>
    Private Sub WebBrowser1_Navigating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        WebBrowser1.Tag = ""
    End Sub

    Private Sub cmdResize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Width = 1115
    End Sub

    ''' <summary>
    ''' Shows the printer list again after a double-click has hidden it.
    ''' </summary>
    Private Sub cmdSelectAPrinter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ListView1.Visible = True
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "cmdSelectAPrinter_Click", ex.Message, Erl)
        End Try
    End Sub

    ''' <summary>
    ''' Mouse-up on the find button shows the list, which ListView1_DoubleClick hides once a printer
    ''' is chosen.
    ''' </summary>
    Private Sub cmdFindPrinters_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdFindPrinters.MouseUp
        ListView1.Visible = True
    End Sub

#Region "Printer Settings"
    ''' <summary> Apply selected settings from the printer config view and wait for reboot. </summary>
    Private Sub cmdSetSelectedPrinter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetSelectedPrinter.Click
        Dim sAddress As String
        Dim sArr As String()
        Try
            ' frmWait stays up for all three page stages and is closed in Finally.
            frmWait.LoadTheForm("Setting Printer...", Me)
            Cursor = Cursors.WaitCursor
            SetStatus("Setting DNS...")
            ' All pages are loaded from the printer's current address in lblSelectedPrinterIP. The
            ' printer's address only changes with the final submit.
            sAddress = "http://" & lblSelectedPrinterIP.Text & "/cgi-bin/dynamic/config/net/ip.html"
            WebBrowser1.Tag = ""
            WebBrowser1.Navigate(sAddress)
            ' Each stage waits for its expected page before touching the document. The stages are
            ' nested, so a later stage runs only when the earlier ones succeeded.
            If WaitForPageToComplete(WebBrowser1, "net/ip.html", False, 20) = True Then

                ' Split on dots expects four parts. A label with fewer parts makes sArr indexing
                ' throw, and the Catch logs it after any earlier fields were already written.
                sArr = lblRequiredPrinterDNS1.Text.Split(".")
                WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(11).GetElementsByTagName("input")(2).SetAttribute("value", sArr(0))
                WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(11).GetElementsByTagName("input")(3).SetAttribute("value", sArr(1))
                WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(11).GetElementsByTagName("input")(4).SetAttribute("value", sArr(2))
                WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(11).GetElementsByTagName("input")(5).SetAttribute("value", sArr(3))

                sArr = lblRequiredPrinterDNS2.Text.Split(".")
                WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(12).GetElementsByTagName("input")(2).SetAttribute("value", sArr(0))
                WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(12).GetElementsByTagName("input")(3).SetAttribute("value", sArr(1))
                WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(12).GetElementsByTagName("input")(4).SetAttribute("value", sArr(2))
                WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(12).GetElementsByTagName("input")(5).SetAttribute("value", sArr(3))

                ' Row 13 gets 8 in each of its four inputs, the same input positions as the two
                ' DNS rows.
                WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(13).GetElementsByTagName("input")(2).SetAttribute("value", 8)
                WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(13).GetElementsByTagName("input")(3).SetAttribute("value", 8)
                WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(13).GetElementsByTagName("input")(4).SetAttribute("value", 8)
                WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(13).GetElementsByTagName("input")(5).SetAttribute("value", 8)

                ' Submits through the first input of the third table. The next wait expects the
                ' printer to answer with its network.html page.
                WebBrowser1.Document.GetElementsByTagName("table")(2).GetElementsByTagName("input")(0).InvokeMember("click")
                SetStatus("Applying New DNS...")
                'kill time, wait for page to load
                If WaitForPageToComplete(WebBrowser1, "net/network.html", False, 30) = True Then
                    Cursor = Cursors.WaitCursor
                    SetStatus("Setting New IP Address...")
                    sAddress = "http://" & lblSelectedPrinterIP.Text & "/cgi-bin/dynamicpf/pf/config/net/ipsettings.html"
                    WebBrowser1.Tag = ""
                    WebBrowser1.Navigate(sAddress)
                    If WaitForPageToComplete(WebBrowser1, "net/ipsettings.html", False, 10) = True Then

                        Cursor = Cursors.WaitCursor
                        'look for the IP Address
                        sArr = lblRequiredPrinterIP.Text.Split(".")
                        ' Row 1 takes the four octets of the required address and row 2 the mask,
                        ' using inputs 2 to 5 as on the DNS page.
                        WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(1).GetElementsByTagName("input")(2).SetAttribute("value", sArr(0))
                        WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(1).GetElementsByTagName("input")(3).SetAttribute("value", sArr(1))
                        WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(1).GetElementsByTagName("input")(4).SetAttribute("value", sArr(2))
                        WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(1).GetElementsByTagName("input")(5).SetAttribute("value", sArr(3))

                        ' look for the IP Mask
                        sArr = lblRequiredPrinterSM.Text.Split(".")
                        WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(2).GetElementsByTagName("input")(2).SetAttribute("value", sArr(0))
                        WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(2).GetElementsByTagName("input")(3).SetAttribute("value", sArr(1))
                        WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(2).GetElementsByTagName("input")(4).SetAttribute("value", sArr(2))
                        WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(2).GetElementsByTagName("input")(5).SetAttribute("value", sArr(3))

                        ' This submit changes the printer's address, so the ten second wait does
                        ' not check any page. The status afterwards reports the new address
                        ' without confirming it.
                        WebBrowser1.Document.GetElementsByTagName("table")(1).GetElementsByTagName("input")(0).InvokeMember("click")
                        SetStatus("Applying New IP Address...")
                        Wait(10) 'wait for ip to get set and reboot
                        SetStatus("Printer has bee set to " & lblRequiredPrinterIP.Text & ".")
                    End If
                Else
                    SetStatus("Could not Set IP, page not found.")
                    Debug.Print("")
                End If
            Else
                SetStatus("Could not Set DNS, page not found.")
                Debug.Print("")
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "cmdSetSelectedPrinter_Click", ex.Message, Erl)

        Finally
            Cursor = Cursors.Default
            frmWait.Close()
        End Try
    End Sub
    ''' <summary> Set the printer port for the printers. </summary>
    Private Function SetPrinterDriverPort(ByVal PrinterName, ByVal PortValue) As Boolean

        Dim bRet As Boolean = False

        Try
            Dim sPortName As String = ""

            'port value is expected as the ip address of the printer
            If CreatePortInRegistry(lblRequiredPrinterIP.Text, sPortName) = True Then
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SYSTEM\ControlSet001\Control\Print\Printers\" & PrinterName & "", "Port", sPortName)
                ResetPrintSpooler()
                ' lblNewPort shows the port name; cmdSetPrinterDriverPort_Click makes it visible
                ' when this returns True.
                lblNewPort.Text = sPortName
                bRet = True
            End If

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "SetPrinterDriverPort", ex.Message, Erl)
        End Try
        Return bRet
    End Function
    ''' <summary> 
    ''' Create the printer port in the registry if it does not exist. ONLY if it does not exist, else return the name of the TCP/IP printer port.
    ''' we are using standard TCP/IP printer ports, check if one with the same IP exists
    ''' if yes return its name, else create a new one.
    ''' Standard TCP/IP printer port has this defining combination:
    ''' HostName = [IP value]
    ''' HWAddress [Blank string]
    ''' IPAddress = [IP value]
    ''' PortMonMibPortIndex = 1 (REG_DWORD value)
    ''' PortNumber = 9100 (REG_DWORD value)
    ''' Protocol = 1 (REG_DWORD value)
    ''' SNMP Community = "public"
    ''' SNMP Enabled = 1 (REG_DWORD value)
    ''' SNMP Index = 1 (REG_DWORD value)
    ''' Version = 2 (REG_DWORD value)
    ''' </summary>
    Private Function CreatePortInRegistry(ByVal sPort As String, ByRef PortNameThatHasIP As String) As Boolean
        Dim bRet As Boolean = False
        Dim bIPFound As Boolean
        Dim oKeyTCPIPPports As RegistryKey
        Dim ArrKeyTCPIPPports As String()
        Dim sName As String
        Dim sHostName As String
        Dim sIplValue As String
        Dim sIPFromPort As String
        Dim sPortName As String

        Try
            ' Opened read-only; only its subkey names are used, and the key is closed in Finally.
            ' A missing key leaves Nothing here, GetSubKeyNames throws, and the function returns
            ' False.
            oKeyTCPIPPports = Registry.LocalMachine.OpenSubKey("SYSTEM\ControlSet001\Control\Print\Monitors\Standard TCP/IP Port\Ports")
            ArrKeyTCPIPPports = oKeyTCPIPPports.GetSubKeyNames()
            bIPFound = False

            ' There are three passes, in order: a key named like the address, then a HostName
            ' value equal to it, then an IPAddress value equal to it. The first match stops all
            ' searching and its key name is returned, so an existing port is reused instead of
            ' creating another.
            For Each sName In ArrKeyTCPIPPports
                If sName = sPort Then
                    PortNameThatHasIP = sName
                    bIPFound = True
                    Exit For
                End If
            Next

            ' the keys are not equal to the IP, we also need to check for "HostName" value
            If bIPFound = False Then
                For Each sName In ArrKeyTCPIPPports
                    ' Keys without HostName compare as N/A and never match.
                    sHostName = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\ControlSet001\Control\Print\Monitors\Standard TCP/IP Port\Ports\" & sName, "HostName", "N/A").ToString
                    If sHostName = sPort Then
                        PortNameThatHasIP = sName
                        bIPFound = True
                        Exit For
                    End If
                Next
            End If

            ' check also "IPAddress" value.
            If bIPFound = False Then
                For Each sName In ArrKeyTCPIPPports
                    sIplValue = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\ControlSet001\Control\Print\Monitors\Standard TCP/IP Port\Ports\" & sName, "IPAddress", "N/A").ToString
                    If sIplValue = sPort Then
                        PortNameThatHasIP = sName
                        bIPFound = True
                        Exit For
                    End If
                Next
            End If

            ' no TCP / IP port exists with such an IP, so we create one.
            If bIPFound = False Then
                ' The new key is named after the address. Each SetValue through
                ' My.Computer.Registry creates the key if it is absent.
                PortNameThatHasIP = sPort              ' create a name for the port, use the port
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SYSTEM\ControlSet001\Control\Print\Monitors\Standard TCP/IP Port\Ports\" & PortNameThatHasIP, "HostName", sPort)
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SYSTEM\ControlSet001\Control\Print\Monitors\Standard TCP/IP Port\Ports\" & PortNameThatHasIP, "HWAddress", "")
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SYSTEM\ControlSet001\Control\Print\Monitors\Standard TCP/IP Port\Ports\" & PortNameThatHasIP, "IPAddress", sPort)
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SYSTEM\ControlSet001\Control\Print\Monitors\Standard TCP/IP Port\Ports\" & PortNameThatHasIP, "PortMonMibPortIndex", 1, Microsoft.Win32.RegistryValueKind.DWord)
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SYSTEM\ControlSet001\Control\Print\Monitors\Standard TCP/IP Port\Ports\" & PortNameThatHasIP, "PortNumber", 9100, Microsoft.Win32.RegistryValueKind.DWord)
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SYSTEM\ControlSet001\Control\Print\Monitors\Standard TCP/IP Port\Ports\" & PortNameThatHasIP, "Protocol", 1, Microsoft.Win32.RegistryValueKind.DWord)
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SYSTEM\ControlSet001\Control\Print\Monitors\Standard TCP/IP Port\Ports\" & PortNameThatHasIP, "SNMP Community", "public")
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SYSTEM\ControlSet001\Control\Print\Monitors\Standard TCP/IP Port\Ports\" & PortNameThatHasIP, "SNMP Enabled", 1, Microsoft.Win32.RegistryValueKind.DWord)
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SYSTEM\ControlSet001\Control\Print\Monitors\Standard TCP/IP Port\Ports\" & PortNameThatHasIP, "SNMP Index", 1, Microsoft.Win32.RegistryValueKind.DWord)
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SYSTEM\ControlSet001\Control\Print\Monitors\Standard TCP/IP Port\Ports\" & PortNameThatHasIP, "Version", 2, Microsoft.Win32.RegistryValueKind.DWord)
            End If

            ' check once more, for port name as port value; the names are read again, so that a
            ' port created above is among them

            If bIPFound = False Then
                For Each sPortName In oKeyTCPIPPports.GetSubKeyNames()
                    ' This pass checks the write. Each iteration reads IPAddress back from the key
                    ' named sPort, so the first iteration succeeds when the values above were
                    ' stored.
                    sIPFromPort = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\ControlSet001\Control\Print\Monitors\Standard TCP/IP Port\Ports\" & sPort, "IPAddress", "N/A").ToString
                    If sIPFromPort = sPort Then
                        PortNameThatHasIP = sPort
                        bIPFound = True
                        Exit For
                    End If
                Next
            End If
            ' True means PortNameThatHasIP names a port whose key name, HostName or IPAddress
            ' matches the address.
            bRet = bIPFound
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "CreatePortInRegistry", ex.Message, Erl)
        Finally
            If oKeyTCPIPPports IsNot Nothing Then oKeyTCPIPPports.Close()
        End Try
        Return bRet
    End Function
    ''' <summary> Set the selected printer to DHCP. </summary>
    Private Sub cmdSetSelectedPrinterToDHCP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetSelectedPrinterToDHCP.Click
        Try
            Cursor = Cursors.WaitCursor
            SetStatus("Setting Selected Printer To DHCP...")
            If NavigateToSetupPage() = True Then
                Cursor = Cursors.WaitCursor
                ' The DHCP choice is the second input of row 5. The form is submitted through the
                ' third table's first input, with no wait for the printer's reply page.
                WebBrowser1.Document.GetElementsByTagName("table")(0).GetElementsByTagName("tr")(5).GetElementsByTagName("td")(1).GetElementsByTagName("input")(1).SetAttribute("checked", True)
                WebBrowser1.Document.GetElementsByTagName("table")(2).GetElementsByTagName("input")(0).InvokeMember("click")
                SetStatus("Selected Printer Has been set To DHCP.")
            Else
                Debug.Print("")
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "cmdSetSelectedPrinterToDHCP_Click", ex.Message, Erl)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary> Navigate to the setup page. </summary>
    Private Function NavigateToSetupPage() As Boolean
        Dim bRet As Boolean = False
        Dim sAddress As String

        Try
            ' Uses the address last read from the printer. Before any read, this is the zero
            ' address set by ReadMyLexMarkPrinter.
            sAddress = "http://" & lblSelectedPrinterIP.Text & "/cgi-bin/dynamic/config/net/ip.html"
            WebBrowser1.Tag = ""
            WebBrowser1.Navigate(sAddress)
            ' Returns True only when WaitForPageToComplete reports success for the configuration
            ' page.
            If WaitForPageToComplete(WebBrowser1, "Net/ip.html", False, 10) = True Then
                bRet = True
            Else
                Debug.Print("")
            End If

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "NavigateToSetupPage", ex.Message, Erl)
        End Try
        Return bRet
    End Function
    ''' <summary> Nvigate to the printer's web page. </summary>
    Private Sub cmdWeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWeb.Click
        frmWebBrowser.LoadTheForm(lblNetIP.Text.Substring(0, InStrRev(lblNetIP.Text, ".")) & "142", Me)
    End Sub
    ''' <summary> Load Up a 142 printer. </summary>
    Private Sub cmdSelectPrinterAt142_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectPrinterAt142.Click
        ' The default argument makes AddExpectedPrinters try the card prefix plus 142 and then
        ' plus 182.
        AddExpectedPrinters()
    End Sub
    ''' <summary> If there is no IP set for the printer do not allow the "Set Selected Printer" to be selected. </summary>
    Private Sub lblRequiredPrinterIP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblRequiredPrinterIP.TextChanged
        ' Every change to the required address, including the reset in ReadMyLexMarkPrinter,
        ' updates the button. It is enabled only while a non-zero required address is shown.
        cmdSetSelectedPrinter.Enabled = (lblRequiredPrinterIP.Text <> "0.0.0.0")
    End Sub
    ''' <summary> Set the printers port in the printer drivers. </summary>
    Private Sub cmdSetPrinterDriverPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetPrinterDriverPort.Click
        Try
            ' Passes the selected printer's name from the list. The new port labels appear only on
            ' success.
            If SetPrinterDriverPort(lblSelectedPrinter.Text, lblRequiredPrinterIP.Text) = True Then
                lblNewPortLabel.Visible = True
                lblNewPort.Visible = True
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "cmdSetPrinterDriverPort_Click", ex.Message, Erl)
        End Try
    End Sub

#End Region

#Region "Print Spooler"

    Private Sub ResetPrintSpooler()
        Try
            Cursor = Cursors.WaitCursor
            Dim sPrintSpooler As String
            ' Writes lblStatus directly instead of through SetStatus, so any green background from
            ' an earlier SetStatus call is left as it was.
            lblStatus.Text = "Stopping Spooler Service..."
            Refresh()
            'Stop Print Spooler service 
            ServiceController1.Stop()
            ' Stop only requests the stop, and this loop has no time limit: it exits only when
            ' Stopped is reported. DoEvents keeps the form and Timer1 running meanwhile.
            While ServiceController1.Status <> ServiceProcess.ServiceControllerStatus.Stopped
                My.Application.DoEvents()
            End While
            lblStatus.Text = "Clearing Spooler Cache..."
            Refresh()
            ' The spool folder is emptied while the service is stopped. Its files and subfolders
            ' are removed, but the folder itself is kept.
            sPrintSpooler = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "spool", "PRINTERS")   '-   "C:\windows\system32\spool\PRINTERS" 
            ' The result is not used. A failed delete is logged inside, and the spooler is
            ' restarted regardless.
            If DeleteAllFilesInFolderAndSubFolders(sPrintSpooler) = True Then
            End If

            lblStatus.Text = "Starting Spooler Service..."
            Refresh()

            'Start Print Spooler Service    
            ServiceController1.Start()
            ' Start is followed by the same unbounded wait, which ends only when Running is
            ' reported.
            While ServiceController1.Status <> ServiceProcess.ServiceControllerStatus.Running
                My.Application.DoEvents()
            End While


            lblStatus.Text = "All Done"
            Refresh()
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "cmdYes_Click", ex.Message, Erl)
            lblStatus.Text = "Something Went Wrong"
            Refresh()
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary> Delete folders and files under the given folder. </summary>
    Public Function DeleteAllFilesInFolderAndSubFolders(ByVal Folder As String) As Boolean
        Dim bRet As Boolean = False
        Dim FileIn As String
        Dim FolderIn As String

        Try
            ' A missing folder returns False without logging.
            If IO.Directory.Exists(Folder) Then
                Dim files As String() = IO.Directory.GetFiles(Folder)

                ' Files are deleted first, then each subfolder is emptied recursively and removed.
                ' The first file that cannot be deleted throws, the remaining ones are left, and
                ' False is returned after logging.
                For Each FileIn In files
                    IO.File.Delete(FileIn)
                Next
                Dim subfolders As String() = IO.Directory.GetDirectories(Folder)

                For Each FolderIn In subfolders
                    ' The recursive result is ignored. If the inner call failed, the folder is
                    ' still not empty, so Directory.Delete throws here and the failure reaches
                    ' this level's Catch as well.
                    DeleteAllFilesInFolderAndSubFolders(FolderIn)
                    IO.Directory.Delete(FolderIn)
                Next
                ' Reached only when every file and subfolder was deleted.
                bRet = True
            End If

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "DeleteAllFilesInFolderAndSubFolders", ex.Message, Erl)
        End Try
        Return bRet
    End Function
    ''' <summary> Look at the service every second and report the sttaus. </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Each tick updates lblServiceStatus, including while ResetPrintSpooler is waiting,
            ' since that method pumps messages.
            DisplayServiceStatus()
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "Timer1_Tick", ex.Message, Erl)
        End Try
    End Sub
    ''' <summary> Display the services sttaus. </summary>
    Private Sub DisplayServiceStatus()
        Dim sStatus As String

        Try
            ' Refresh discards the cached status, so each tick sees the service's current state.
            ServiceController1.Refresh()
            sStatus = "The Service is " & ServiceController1.Status.ToString
            ' Matching on the composed sentence maps Stopped and Running to those words. Any other
            ' state, such as StartPending, shows its enum name.
            Select Case sStatus
                Case "The Service is Stopped"
                    lblServiceStatus.Text = "Stopped"
                Case "The Service is Running"
                    lblServiceStatus.Text = "Running"
                Case Else
                    lblServiceStatus.Text = ServiceController1.Status.ToString
            End Select
        Catch ex As Exception
            ' An exception whose message contains Cannot open is shown as NOT Installed; any other
            ' error shows Error.
            If ex.Message.Contains("Cannot open ") = True Then
                lblServiceStatus.Text = "NOT Installed"
            Else
                lblServiceStatus.Text = "Error"
            End If
        End Try
    End Sub
#End Region

    Private Sub CloseTheListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseTheListToolStripMenuItem.Click
        ' Hides the list without clearing it; the find button's mouse-up shows it again.
        ListView1.Visible = False
    End Sub

End Class
