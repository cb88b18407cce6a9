Imports System.IO

''' <summary>The basic settings, admin settings and licence manager forms, used as a user does.</summary>
Public Class FormTests

    <Fact>
    Public Sub FirstStart_AsksForTheConnection_AndSavesItWithTheEncryptedPassword()
        OnUi(Sub()
                 ' The Data Source of the fresh connection names the database file.
                 Dim Database As String = New Data.SqlClient.SqlConnectionStringBuilder(Fresh_Database()).DataSource
                 ' Empty on disk and in memory, so startup finds no connection.
                 SaveConfigValue("MyConnectionString", "")
                 MyConnectionString = ""
                 ' The callback drives the basic settings form, which InitDatabase below opens
                 ' because no connection is stored.
                 When_Open(Of frmConfig_Basic)(Sub(Form)
                                                   ' No file by that name exists, and a missing file
                                                   ' counts as a failed connection, so the form stays
                                                   ' open.
                                                   Form.txtServer.Text = Database & ".missing"
                                                   Form.btnSave.PerformClick()
                                                   ' The second save connects, stores the settings and
                                                   ' closes the form.
                                                   Form.txtServer.Text = Database
                                                   Form.txtPassword.Text = "geheim"
                                                   Form.chkLogErrorsOnly.Checked = False
                                                   Form.btnSave.PerformClick()
                                               End Sub)
                 Assert.True(New ClassInit().InitDatabase())
                 Assert.Contains("No Databaseconnection configured.", AllMessages())
                 Assert.Contains("The connection failed.", AllMessages())
                 ' The file holds only the encrypted password.
                 Assert.DoesNotContain("geheim", File.ReadAllText(Path.Combine(Application.UserAppDataPath, "UserConfig.xml")))
                 Dim Loaded As New Data.SqlClient.SqlConnectionStringBuilder(MyConnectionString)
                 Assert.Equal(Database, Loaded.DataSource)
                 ' The loaded connection string holds the password readable again.
                 Assert.Equal("geheim", Loaded.Password)
                 Assert.False(LogErrorsOnly)
             End Sub)
    End Sub

    <Fact>
    Public Sub AdminSettings_PauseWatching_SaveAndDeleteAProfileOfTheUser_KeepARefusedOne()
        OnUi(Sub()
                 Fresh_Database()
                 Dim Main As frmMain = Start_Main()
                 ' Starts True so the check below fails if the callback never runs.
                 Dim Watching_While_Open As Boolean = True
                 When_Open(Of frmAdministration)(Sub(Form)
                                                     ' Read while the administration form is open.
                                                     Watching_While_Open = MONITORING_ACTIVE
                                                     Form.btnNew.PerformClick()
                                                     Form.dgvProfiles.CurrentRow.Cells("PROC_NAME").Value = "xterm"
                                                     Form.dgvProfiles.CurrentRow.Cells("REGEX_EXPRESSION").Value = "\d{5}"
                                                     Form.dgvProfiles.CurrentRow.Cells("WD_SEARCH").Value = "/tmp/order.wdf"
                                                     ' Item 0 is the first user in name order.
                                                     Form.clbUsers.SetItemChecked(0, True)
                                                     Form.btnSave.PerformClick()
                                                     clsHotkey.Refresh_Profile_Links()
                                                     Assert.Equal({"xterm", "\d{5}", "/tmp/order.wdf"}, Assert.Single(DT_USER_PROFILES.Rows.Cast(Of DataRow)).ItemArray)

                                                     ' PROC_NAME is left empty, so the insert breaks its
                                                     ' NOT NULL rule.
                                                     Form.btnNew.PerformClick()
                                                     Form.dgvProfiles.CurrentRow.Cells("REGEX_EXPRESSION").Value = "\d{3}"
                                                     Form.dgvProfiles.CurrentRow.Cells("WD_SEARCH").Value = "/tmp/other.wdf"
                                                     Form.btnSave.PerformClick()
                                                     Assert.Contains("NOT NULL constraint failed: TBCS_PROFILES.PROC_NAME", AllMessages())
                                                     ' The refused row stays Added, so nothing of it was
                                                     ' accepted.
                                                     Assert.Equal(DataRowState.Added, DirectCast(Form.dgvProfiles.CurrentRow.DataBoundItem, DataRowView).Row.RowState)

                                                     ' The unsaved row is removed outright, so the save
                                                     ' sends nothing for it.
                                                     Form.btnDelete.PerformClick()
                                                     ' The first, saved profile is marked Deleted; the
                                                     ' save removes its links and then the profile.
                                                     Form.dgvProfiles.CurrentCell = Form.dgvProfiles.Rows(0).Cells("PROC_NAME")
                                                     Form.btnDelete.PerformClick()
                                                     Form.btnSave.PerformClick()
                                                 End Sub)
                 ' The click opens the administration form, and the callback above runs on it.
                 Main.btnAdminConfig.PerformClick()
                 Assert.False(Watching_While_Open)
                 ' Watching resumes once the form has closed.
                 Assert.True(MONITORING_ACTIVE)
                 clsHotkey.Refresh_Profile_Links()
                 Assert.Empty(DT_USER_PROFILES.Rows)
                 ' SQLite returns COUNT(*) as a 64-bit integer, hence 0L.
                 Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM TBCS_USER_PROFILE"))
                 Main.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub F12_OpensTheLicenseManager_WhichRefusesAWrongMasterPassword()
        OnUi(Sub()
                 Fresh_Database()
                 Dim Main As frmMain = Start_Main()
                 Dim Licence_Shown As Boolean = False
                 When_Open(Of frmLicense)(Sub(Form)
                                              Form.txtPW.Text = "falsch"
                                              Form.btnPW_check.PerformClick()
                                              ' The licence group is shown only after an accepted
                                              ' password.
                                              Licence_Shown = Form.grbBoxlicense.Visible
                                          End Sub)
                 ' The key goes to the focused window, so the main window is focused first.
                 Run_Tool("xdotool", "windowfocus --sync " & Main.Handle.ToString)
                 Run_Tool("xdotool", "key F12")
                 ' The key press is handled through the message loop, so the refusal message is
                 ' awaited.
                 Assert.True(WaitFor(Function() AllMessages.Contains("Das eingegebene Passwort stimmt nicht überein!"), 5))
                 Assert.False(Licence_Shown)
                 Main.Close()
             End Sub)
    End Sub
End Class
