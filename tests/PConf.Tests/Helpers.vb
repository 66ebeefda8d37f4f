''' <summary> Runs the program's forms the way the application does, with the message loop pumped. </summary>
Module Helpers
    ''' <summary> Lets the form's events and timer run for the given time. </summary>
    Public Sub Pump(seconds As Double)
        Dim watch = Diagnostics.Stopwatch.StartNew()
        While watch.Elapsed.TotalSeconds < seconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary> Creates and shows the main form, which runs its Load job. </summary>
    Public Function ShowMain() As frmMain
        Dim form As New frmMain()
        form.Show()
        Pump(0.2)
        Return form
    End Function
End Module
