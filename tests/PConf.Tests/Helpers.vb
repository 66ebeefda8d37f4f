Imports Microsoft.Win32

''' <summary> Runs the program's forms the way the application does, with the message loop pumped. </summary>
Module Helpers
    Public Const Interfaces As String = "HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\services\Tcpip\Parameters\Interfaces\"
    Public Const Printers As String = "HKEY_LOCAL_MACHINE\SYSTEM\ControlSet001\Control\Print\Printers\"

    ''' <summary> Lets the form's events and timer run for the given time. </summary>
    Public Sub Pump(seconds As Double)
        Dim watch = Diagnostics.Stopwatch.StartNew()
        While watch.Elapsed.TotalSeconds < seconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary> Empties the (temporary) registry keys the program and the stand-ins use. </summary>
    Public Sub ClearRegistry()
        Registry.LocalMachine.DeleteSubKeyTree("SYSTEM", False)
        Registry.CurrentUser.DeleteSubKeyTree("Software", False)
    End Sub

    ''' <summary> Records a card's static address and DNS servers, as Windows keeps them, for other processes too. </summary>
    Public Sub SetCard(id As String, ip As String, mask As String, Optional dns As String = "")
        Using key = Registry.LocalMachine.CreateSubKey("SYSTEM\CurrentControlSet\services\Tcpip\Parameters\Interfaces\" & id)
            key.SetValue("IPAddress", {ip}, RegistryValueKind.MultiString)
            key.SetValue("SubnetMask", {mask}, RegistryValueKind.MultiString)
            key.SetValue("NameServer", dns)
            key.Flush()
        End Using
    End Sub

    ''' <summary> Raises a control's event as a user's action does, through its On... method. </summary>
    Public Sub Raise(control As Control, method As String, args As EventArgs)
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {args})
    End Sub

    ''' <summary> A clean registry with card lo at 127.0.0.1, and a printer stand-in running at the address. </summary>
    Public Function StartPrinter(address As String) As PrinterDevice
        ClearRegistry()
        SetCard("lo", "127.0.0.1", "255.0.0.0")
        Return New PrinterDevice(address)
    End Function

    ''' <summary> Creates and shows the main form, which runs its Load job. </summary>
    Public Function ShowMain() As frmMain
        Dim form As New frmMain()
        form.Show()
        Pump(0.2)
        Return form
    End Function
End Module

''' <summary> The printer stand-in of stubs/, running on an address of this machine. </summary>
Public Class PrinterDevice
    Implements IDisposable
    Public Const Model As String = "Branch Laser"
    Private ReadOnly Process As Process

    Public Sub New(address As String)
        Dim exe = IO.Path.Combine(Environment.GetEnvironmentVariable("MONO_PATH"), "Printer.exe")
        Process = Process.Start(New ProcessStartInfo("mono", """" & exe & """ --address " & address & " --model """ & Model & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Process.StandardOutput.ReadLine()
    End Sub

    ''' <summary> The device's page at the given address, as the device answers it now. </summary>
    Public Shared Function Page(url As String) As String
        Using client As New Net.WebClient
            Return client.DownloadString(url)
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Kill()
        Process.WaitForExit()
    End Sub
End Class
