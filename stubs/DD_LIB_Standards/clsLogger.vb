' Stand-in for the maker's clsLogger, which can't be had here: it appends dated lines to LOGFILE_PATH.
Public Class clsLogger
    Public Shared LOGFILE_PATH As String
    ''' <summary>The lines that could not be written yet, for a later Add to write.</summary>
    Public Shared LOGG_MSG As String = String.Empty

    Public Shared Sub Add(ByVal Message As String, ByVal IsError As Boolean)
        Dim Line As String = Now.ToString("yyyy-MM-dd HH:mm:ss") & If(IsError, " ERROR ", " ") & Message
        Try
            IO.File.AppendAllText(LOGFILE_PATH, Line & vbNewLine)
        Catch ex As Exception
            LOGG_MSG &= Line & vbNewLine
        End Try
    End Sub
End Class
