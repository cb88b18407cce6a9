' Keeps small name/value settings in a per-user XML file and copies them into modCurrent globals.
' LoadMyConfig creates the file with default rows on first run, reads it back through
' GetTablefromXML and applies recognised names. SaveConfigValue reads the same table, changes
' matching rows and rewrites the whole file. Errors are shown in a message box and reported as a
' False or Nothing return.
Imports System.Data
Imports DD_LIB_Standards
Imports System.Data.SqlClient

Module modMySettings
    ''' <summary>
    ''' Under the per-user application data folder, so each Windows user has a separate file.
    ''' </summary>
    Dim ConfigPath As String = IO.Path.Combine(Application.UserAppDataPath, "UserConfig.xml")

    Public Function LoadMyConfig()
        Dim sToLog As String = ""
        Try
            ' First run writes two rows: MyConnectionString empty and LogErrorsOnly "True".
            If IO.File.Exists(ConfigPath) = False Then
                Dim dt As DataTable = CreateConfigTable()
                dt.WriteXml(ConfigPath)
            End If
            Dim tblConfig As DataTable = GetTablefromXML()

            For Each r As DataRow In tblConfig.Rows
                sToLog = sToLog & r("ConfigName")
                ' Names other than the two handled here are ignored.
                Select Case r("ConfigName")
                    Case "MyConnectionString"
                        Dim SQL_Builder = New SqlConnectionStringBuilder
                        SQL_Builder.ConnectionString = r("Value")
                        Dim this_MyConnectionString As String
                        ' Only strings containing "Password=" are decrypted; if decryption throws,
                        ' the stored text is used unchanged and a log line is added.
                        If SQL_Builder.ConnectionString.Contains("Password=") Then
                            Dim decryptPW As String
                            Dim MyEncryption As New clsEncryption("YOUR_ENCRYPTION_KEY")
                            Try
                                decryptPW = MyEncryption.DecryptData(SQL_Builder.Password)
                            Catch ex As Exception
                                clsLogger.Add("- the Password could not be decrypted", False)
                                decryptPW = SQL_Builder.Password
                            End Try
                            ' Replaces the password text inside the original string, so for
                            ' "…;Password=abc" where abc decrypts to xyz the result is
                            ' "…;Password=xyz", with all other parts kept as written.
                            this_MyConnectionString = r("Value").ToString.Replace(SQL_Builder.Password, decryptPW)
                        Else
                            this_MyConnectionString = r("Value").ToString
                        End If

                        LanbeLio.MyConnectionString = this_MyConnectionString
                    Case "LogErrorsOnly"
                        ' The stored text is converted to Boolean; text that is not a boolean
                        ' throws and makes the whole load return False.
                        LanbeLio.LogErrorsOnly = r("Value")
                End Select
            Next

            Return True
        Catch ex As Exception
            MsgBox("Error in MySettings-LoadMyConfig" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    Private Function GetTablefromXML()
        Try
            Dim ds As New DataSet
            ds.ReadXml(ConfigPath)
            ' Only the first table of the read DataSet is used.
            Return ds.Tables(0)
        Catch ex As Exception
            MsgBox("Error in GetTablefromXML" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function


    Private Function CreateConfigTable() As DataTable
        Try
            Dim dt As New DataTable
            dt.TableName = "MyConfig"

            ' ID counts up from 0, so the two default rows get IDs 0 and 1.
            Dim col As DataColumn = dt.Columns.Add("ID", GetType(Int32))
            col.AutoIncrement = True
            col.AutoIncrementSeed = 0
            col.AutoIncrementStep = 1

            dt.Columns.Add("ConfigName", GetType(String))
            dt.Columns.Add("Value", GetType(String))

            dt.PrimaryKey = {col}

            'MyConnectionString
            Dim dr As DataRow = dt.NewRow()
            dr("ConfigName") = "MyConnectionString"
            dr("Value") = ""
            dt.Rows.Add(dr)

            'LogErrorsOnly
            Dim dr2 As DataRow = dt.NewRow()
            dr2("ConfigName") = "LogErrorsOnly"
            dr2("Value") = "True"
            dt.Rows.Add(dr2)

            dt.AcceptChanges()

            Return dt
        Catch ex As Exception
            MsgBox("Error in CreateConfigTable" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function

    Public Function SaveConfigValue(ByVal name As String, ByVal value As String)
        Try
            Dim dt As DataTable = GetTablefromXML()
            For Each dr As DataRow In dt.Rows
                ' Every row with the given name is updated; an unknown name changes nothing, yet
                ' the file is still rewritten and True returned.
                If dr("ConfigName") = name Then
                    dr("Value") = value
                End If
            Next
            dt.AcceptChanges()
            ' Overwrites the whole file with the current table contents.
            dt.WriteXml(ConfigPath)
            Return True
        Catch ex As Exception
            MsgBox("Error in SaveConfigValue" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function


End Module
