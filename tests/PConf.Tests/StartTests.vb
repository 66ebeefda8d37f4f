''' <summary>
''' Opens the main form and checks its title, network card list and service status once startup has
''' run.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartShowsTitleCardsAndSpooler()
        Using form = ShowMain()
            Pump(1.5)
            Assert.StartsWith("PConf, v.", form.Text)
            Dim cards = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces().Select(Function(n) n.Description).ToArray()
            ' Arrays compare in order, so items must follow the system's interface order.
            Assert.Equal(cards, form.cboNetwork.Items.Cast(Of String)().ToArray())
            Assert.Equal("Running", form.lblServiceStatus.Text)
        End Using
    End Sub
End Class
