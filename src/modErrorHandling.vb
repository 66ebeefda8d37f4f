Option Explicit On
Option Strict On

Module modErrorHandling
    ''' <summary>
    ''' The log sits next to the executable and is named after the assembly, so an assembly named
    ''' App writes to App_ErrorLog.txt.
    ''' </summary>
    Public gsErrorLogFile As String = String.Concat(My.Application.Info.DirectoryPath, "\", My.Application.Info.AssemblyName, "_ErrorLog.txt")
    ''' <summary>
    ''' Returns True only when the entry was written. Any failure, such as a locked or read-only
    ''' file, is swallowed and returns False, so logging never throws to the caller.
    ''' </summary>
    Public Function WriteToErrorLog(sModulemName As String, sRoutine As String, sText As String, Optional ERL As Int64 = 0) As Boolean
        ' purpose: to write a message to a flat file
        Dim c As Boolean = False

        Try
            ' declare the variables for use later
            Dim MyFileInfo As System.IO.FileInfo
            Dim MyFileStreamWriter As System.IO.StreamWriter
            Dim sLine As String = ""

            ' Format the text to put in the error log
            sLine = sLine & "Date/Time: " & Format(Now(), "yyyy-MM-dd HH:mm:ss") & ControlChars.NewLine
            sLine = sLine & "Module Name: " & sModulemName & ControlChars.NewLine
            sLine = sLine & "Routine: " & sRoutine & ControlChars.NewLine
            sLine = sLine & "Line Number: " & ERL & ControlChars.NewLine
            sLine = sLine & "Message: " & sText & ControlChars.NewLine
            sLine = sLine & "----------------------------------------------" & ControlChars.NewLine & ControlChars.NewLine

            ' Debug.Print output only appears in debug builds.
            Debug.Print(sLine)

            MyFileInfo = New System.IO.FileInfo(gsErrorLogFile)
            If MyFileInfo.Exists Then
                ' Open the file to write from the end of file
                MyFileStreamWriter = System.IO.File.AppendText(gsErrorLogFile)
            Else
                MyFileStreamWriter = System.IO.File.CreateText(gsErrorLogFile)
            End If

            ' Each entry already ends in two newlines, and this adds a third, so entries are
            ' separated by blank lines. Closing releases the file handle so the next call can
            ' reopen the file; Using closes it also when the write or flush fails.
            Using MyFileStreamWriter
                MyFileStreamWriter.Write(sLine & ControlChars.NewLine)
                MyFileStreamWriter.Flush()
                MyFileStreamWriter.Close()
            End Using
            MyFileStreamWriter = Nothing
            c = True

        Catch ex As Exception
            c = False
        End Try

        WriteToErrorLog = c
    End Function

End Module
