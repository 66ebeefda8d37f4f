Public Class PrinterTests
    <Fact>
    Public Sub LookOn142FindsThePrinter()
        ClearRegistry()
        SetCard("lo", "127.0.0.1", "255.0.0.0")
        Using device As New PrinterDevice("127.0.0.142"), form = ShowMain()
            form.cmdSelectPrinterAt142.PerformClick()
            Assert.Equal("Found " & PrinterDevice.Model & " at 127.0.0.142", form.lblFoundPrinter.Text)
            Assert.Equal(PrinterDevice.Model, form.cmdSelectPrinterAt142.Tag)
        End Using
    End Sub

    <Fact>
    Public Sub NothingAnsweringGivesNA()
        IO.File.Delete(gsErrorLogFile)
        Assert.Equal("N/A", GetPrinterFromIP("127.0.0.150"))
        Assert.Contains("Module Name: modWebStuff", IO.File.ReadAllText(gsErrorLogFile))
    End Sub
End Class
