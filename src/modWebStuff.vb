Option Explicit On

Module modWebStuff
    Private msModuleName As String = "modWebStuff"

    ''' <summary>
    ''' Returns the text between the first "&lt;TITLE&gt;" and the next "&lt;", or "N/A" on any
    ''' failure.
    ''' </summary>
    Public Function GetPrinterFromIP(sIP) As String
        ' purpose: this will get the passed ip, surf to that IP, and find the name of the printer
        GetPrinterFromIP = "N/A"
        Dim sHtml As String
        Dim i As Integer, j As Long, k As Long
        Dim sName As String

        Try
            Dim u As Uri
            Dim req As Net.WebRequest
            Dim resp As Net.WebResponse
            Dim stream As IO.Stream
            Dim sr As IO.StreamReader

10:         u = New Uri("http://" & sIP)
            ' The request gives up after 10 seconds.
            req = Net.WebRequest.Create(u)
21:         req.Timeout = 10000
22:         resp = req.GetResponse
            ' Closing the response, also when the read fails, frees its connection for the next request.
            Using resp
23:             stream = resp.GetResponseStream
24:             sr = New IO.StreamReader(stream)
25:             sHtml = sr.ReadToEnd
            End Using
            ' The search counts case. For "<html><TITLE>Printer X</TITLE>", i = 14 and j = 23, so
            ' k = 9 and the result is "Printer X". A page without "<TITLE>" keeps "N/A".
26:         i = InStr(sHtml, "<TITLE>") + 7
            If i = 7 Then Exit Function
            j = InStr(i, sHtml, "<")
            k = j - i
            sName = Mid(sHtml, i, k)
            GetPrinterFromIP = sName
        Catch ex As Exception
            modErrorHandling.WriteToErrorLog(msModuleName, "TryToGetExternalIP", ex.Message, Erl)
        End Try

    End Function


End Module
