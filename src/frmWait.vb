Public Class frmWait

    ''' <summary> Show the message centred over the owner form while a long job runs. </summary>
    Public Sub LoadTheForm(ByVal sMessage As String, ByVal oOwner As Form)
        lblMessage.Text = sMessage
        StartPosition = FormStartPosition.Manual
        Location = New Point(oOwner.Left + (oOwner.Width - Width) \ 2, oOwner.Top + (oOwner.Height - Height) \ 2)
        Show()
        Refresh()
    End Sub

End Class
