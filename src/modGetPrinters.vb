' Lists the machine's printers through a WMI query on a worker thread while the caller keeps the
' UI responsive. GetPrinters starts GetPrintersSug, pumps messages until that thread ends, then
' reads the module-level sReturnedPrinters. The worker sets that field only when the query
' succeeds, so a failed query returns "N/A" or the result of an earlier call.
Option Explicit On

Imports System.Management
Imports System.Threading

Module modGetPrinters
    Private msModuleName As String = "modGetPrinters"
    Private sReturnedPrinters As String = "N/A"

    Public Function GetPrinters() As String
        Dim sPrinters As String = "N/A"

        Try
            Dim myThread As New Threading.Thread(AddressOf GetPrintersSug)
            myThread.Start()

            Do While myThread.IsAlive
                My.Application.DoEvents()
            Loop
            sPrinters = sReturnedPrinters
        Catch ex As Exception
            modErrorHandling.WriteToErrorLog(msModuleName, "GetExternalIp", ex.Message, Erl)
        End Try

        ' return the value to the calling routine
        Return sPrinters

    End Function

    Public Sub GetPrintersSug()
        Dim objMOC As ManagementObjectCollection
        Dim objMOS As ManagementObjectSearcher
        Dim retPrinters As String
        Dim drv As ManagementObject

        Try

            objMOS = New ManagementObjectSearcher("Select * from Win32_Printer")
            objMOC = objMOS.Get

            retPrinters = ""

            ' Each printer with a non-blank name adds "Name/Port, ", with " (Default)" after the
            ' default printer's name. For example, "HP (Default)/USB001, Fax/SHRFAX:, " keeps its
            ' trailing separator. With no printers, the result is an empty string.
            For Each drv In objMOC
                If drv("Name").ToString().Trim() <> "" Then
                    retPrinters = retPrinters & drv("Name")
                    If drv("Default") Then retPrinters = retPrinters & " (Default)"
                    retPrinters = retPrinters & "/" & drv("PortName")
                    retPrinters = retPrinters & ", "
                End If
            Next
            objMOC.Dispose()
            objMOS.Dispose()
            sReturnedPrinters = retPrinters
        Catch ex As Exception
            modErrorHandling.WriteToErrorLog(msModuleName, "GetPrinters", ex.Message, Erl)
        End Try
    End Sub


End Module
