Imports System.Data.SqlClient

''' <summary>
''' The database connection and "Log errors only", kept in UserConfig.xml with the password
''' encrypted.
''' </summary>
Public Class frmConfig_Basic

    Private Sub frmConfig_Basic_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' MyConnectionString carries the password in plain text, so the field shows it readable.
        Dim SQL_Builder As New SqlConnectionStringBuilder(MyConnectionString)
        txtServer.Text = SQL_Builder.DataSource
        txtDatabase.Text = SQL_Builder.InitialCatalog
        txtUser.Text = SQL_Builder.UserID
        txtPassword.Text = SQL_Builder.Password
        chkLogErrorsOnly.Checked = LogErrorsOnly
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim SQL_Builder As New SqlConnectionStringBuilder
        SQL_Builder.DataSource = txtServer.Text
        SQL_Builder.InitialCatalog = txtDatabase.Text
        SQL_Builder.UserID = txtUser.Text
        SQL_Builder.Password = txtPassword.Text
        Dim this_MyConnectionString As String = SQL_Builder.ConnectionString
        ' The plain password is tried first; if the connection fails, nothing is saved and the
        ' form stays open with its entries.
        If clsDatabase.Init(this_MyConnectionString, False) = False Then
            MsgBox("The connection failed. More information in the logfile.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Only the saved copy carries the encrypted password; MyConnectionString below keeps the
        ' plain one in memory.
        SQL_Builder.Password = New clsEncryption("YOUR_ENCRYPTION_KEY").EncryptData(txtPassword.Text)
        SaveConfigValue("MyConnectionString", SQL_Builder.ConnectionString)
        SaveConfigValue("LogErrorsOnly", chkLogErrorsOnly.Checked.ToString)
        MyConnectionString = this_MyConnectionString
        LogErrorsOnly = chkLogErrorsOnly.Checked
        Close()
    End Sub
End Class
