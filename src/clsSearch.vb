Imports System.IO

''' <summary>Opens a saved windream search with the matched clipboard text.</summary>
Public Class clsSearch
    ''' <summary>
    ''' Writes a temporary copy of the search file WD_SEARCH in which @CLIPBOARD stands replaced by
    ''' CURR_MATCH_RESULT, and hands it to windream. The copy is deleted at exit.
    ''' </summary>
    Public Shared Sub RUN_WD_SEARCH(ByVal WD_SEARCH As String)
        Try
            If Not File.Exists(WD_SEARCH) Then
                clsLogger.Add("windream search file '" & WD_SEARCH & "' not found!", True)
                MsgBox("The windream search file could not be found:" & vbNewLine & WD_SEARCH, MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            Dim SearchEncoding As Text.Encoding = If(WD_UNICODE, Text.Encoding.Unicode, Text.Encoding.Default)
            Dim Search As String = File.ReadAllText(WD_SEARCH, SearchEncoding)
            CURRENT_WD_TEMPSEARCH = Path.Combine(Path.GetTempPath(), Path.GetFileNameWithoutExtension(WD_SEARCH) & "_" & Guid.NewGuid.ToString("N") & Path.GetExtension(WD_SEARCH))
            File.WriteAllText(CURRENT_WD_TEMPSEARCH, Search.Replace("@CLIPBOARD", CURR_MATCH_RESULT), SearchEncoding)
            TEMP_FILES.Add(CURRENT_WD_TEMPSEARCH)
            Process.Start(CURRENT_WD_TEMPSEARCH)
        Catch ex As Exception
            clsLogger.Add("Unexpected Error in RUN_WD_SEARCH: " & ex.Message, True)
            MsgBox("Unexpected Error in RUN_WD_SEARCH: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
