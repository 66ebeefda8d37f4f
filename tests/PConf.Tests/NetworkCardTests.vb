Imports System.Drawing

Public Class NetworkCardTests
    <Fact>
    Public Sub CardValuesAndRequiredRules()
        ' ClearRegistry leaves only what the test writes, so the labels below come from this one
        ' card entry.
        ClearRegistry()
        SetCard("lo", "127.0.0.141", "255.0.0.0")
        Using form = ShowMain()
            form.cboNetwork.SelectedItem = "lo"
            Assert.Equal("127.0.0.141", form.lblNetIP.Text)
            Assert.Equal("255.0.0.0", form.lblNetSM.Text)
            Assert.Equal("127.0.0.184", form.lblSetIP.Text)
            Assert.Equal("255.255.255.240", form.lblSetSM.Text)
            Assert.Equal("127.0.0.190", form.lblSetGW.Text)
            Assert.Equal("172.30.64.220", form.lblSetDNS2.Text)
            SetCard("lo", "127.0.0.7", "255.0.0.0")
            ' Choosing the item already selected raises no change, so clearing the selection first
            ' makes the form read the rewritten card again.
            form.cboNetwork.SelectedIndex = -1
            form.cboNetwork.SelectedItem = "lo"
            Assert.Equal("127.0.0.7", form.lblNetIP.Text)
            Assert.Equal("127.0.0.183", form.lblSetIP.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CardWithoutEntryShowsZerosAndLogs()
        ClearRegistry()
        ' With the log deleted, the Contains check below can only match an entry written during
        ' this test.
        IO.File.Delete(gsErrorLogFile)
        Using form = ShowMain()
            form.cboNetwork.SelectedIndex = -1
            form.cboNetwork.SelectedItem = "lo"
            Assert.Equal("0.0.0.0", form.lblNetIP.Text)
            Assert.Contains("Routine: GetNetworkCardsFromThisForm", IO.File.ReadAllText(gsErrorLogFile))
        End Using
    End Sub

    <Fact>
    Public Sub PrintersListedWithPortStatusAndBoldDefault()
        ClearRegistry()
        Microsoft.Win32.Registry.SetValue(Printers & "office", "Port", "127.0.0.142")
        Microsoft.Win32.Registry.SetValue(Printers & "office", "Attributes", &H400, Microsoft.Win32.RegistryValueKind.DWord)
        Microsoft.Win32.Registry.SetValue(Printers & "copier", "Port", "USB001")
        ' The default is written as Copier while the key is copier, yet the copier row is expected
        ' in bold.
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows NT\CurrentVersion\Windows", "Device", "Copier,winspool,Ne00:")
        Using form = ShowMain()
            form.ListView1.Visible = False
            form.cmdFindPrinters.PerformClick()
            ' PerformClick raises only Click, so the MouseUp that a real click also brings is
            ' raised separately.
            Raise(form.cmdFindPrinters, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Assert.True(form.ListView1.Visible)
            ' Sorting by name keeps the row indexes independent of the order in which the form
            ' adds rows.
            Dim rows = form.ListView1.Items.Cast(Of ListViewItem)().OrderBy(Function(i) i.Text).ToList()
            Assert.Equal({"copier", "USB001", "Online"}, rows(0).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(c) c.Text))
            Assert.Equal({"office", "127.0.0.142", "Offline"}, rows(1).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(c) c.Text))
            Assert.True(rows(0).Font.Bold)
            Assert.False(rows(1).Font.Bold)
            form.CloseTheListToolStripMenuItem.PerformClick()
            Assert.False(form.ListView1.Visible)
        End Using
    End Sub
End Class
