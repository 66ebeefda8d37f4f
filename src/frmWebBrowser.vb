Public Class frmWebBrowser

    ''' <summary> Show the given address (a bare host or a full URL) in the browser. </summary>
    Public Function LoadTheForm(ByVal sAddress As String, ByVal oOwner As Form) As Boolean
        WebBrowser1.Navigate(sAddress)
        Show(oOwner)
        Return True
    End Function

End Class
