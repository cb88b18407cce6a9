Imports System.IO

''' <summary>The basic settings, admin settings and licence manager forms, used as a user does.</summary>
Public Class FormTests

    <Fact>
    Public Sub ConfigBasic_SavesTheConnectionWithTheEncryptedPassword()
        OnUi(Sub()
                 Dim Database As String = New Data.SqlClient.SqlConnectionStringBuilder(Fresh_Database()).DataSource
                 Using Form As New frmConfig_Basic
                     Form.Show()
                     Form.txtServer.Text = Database & ".missing"
                     Form.btnSave.PerformClick()
                     Assert.Contains("The connection failed.", AllMessages())
                     Form.txtServer.Text = Database
                     Form.txtPassword.Text = "geheim"
                     Form.chkLogErrorsOnly.Checked = False
                     Form.btnSave.PerformClick()
                     Assert.False(Form.Visible)
                 End Using
                 Assert.DoesNotContain("geheim", File.ReadAllText(Path.Combine(Application.UserAppDataPath, "UserConfig.xml")))
                 MyConnectionString = "" : LogErrorsOnly = True
                 LoadMyConfig()
                 Dim Loaded As New Data.SqlClient.SqlConnectionStringBuilder(MyConnectionString)
                 Assert.Equal(Database, Loaded.DataSource)
                 Assert.Equal("geheim", Loaded.Password)
                 Assert.False(LogErrorsOnly)
                 Assert.True(clsDatabase.Init(MyConnectionString, False))
             End Sub)
    End Sub

    <Fact>
    Public Sub Administration_SavesAndDeletesAProfileOfTheUser_AndKeepsARefusedOne()
        OnUi(Sub()
                 Fresh_Database()
                 USER_GUID = 1
                 clsDatabase.GUI = True ' as ClassInit.InitDatabase sets it at the start
                 Using Form As New frmAdministration
                     Form.Show()
                     Form.btnNew.PerformClick()
                     Form.dgvProfiles.CurrentRow.Cells("PROC_NAME").Value = "xterm"
                     Form.dgvProfiles.CurrentRow.Cells("REGEX_EXPRESSION").Value = "\d{5}"
                     Form.dgvProfiles.CurrentRow.Cells("WD_SEARCH").Value = "/tmp/order.wdf"
                     Form.clbUsers.SetItemChecked(0, True)
                     Form.btnSave.PerformClick()
                     clsHotkey.Refresh_Profile_Links()
                     Assert.Equal({"xterm", "\d{5}", "/tmp/order.wdf"}, Assert.Single(DT_USER_PROFILES.Rows.Cast(Of DataRow)).ItemArray)

                     Form.btnNew.PerformClick()
                     Form.dgvProfiles.CurrentRow.Cells("REGEX_EXPRESSION").Value = "\d{3}"
                     Form.dgvProfiles.CurrentRow.Cells("WD_SEARCH").Value = "/tmp/other.wdf"
                     Form.btnSave.PerformClick()
                     Assert.Contains("NOT NULL constraint failed: TBCS_PROFILES.PROC_NAME", AllMessages())
                     Assert.Equal(DataRowState.Added, DirectCast(Form.dgvProfiles.CurrentRow.DataBoundItem, DataRowView).Row.RowState)

                     Form.btnDelete.PerformClick()
                     Form.dgvProfiles.CurrentCell = Form.dgvProfiles.Rows(0).Cells("PROC_NAME")
                     Form.btnDelete.PerformClick()
                     Form.btnSave.PerformClick()
                 End Using
                 clsHotkey.Refresh_Profile_Links()
                 Assert.Empty(DT_USER_PROFILES.Rows)
                 Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM TBCS_USER_PROFILE"))
             End Sub)
    End Sub

    <Fact>
    Public Sub LicenseManager_RefusesAWrongMasterPassword()
        OnUi(Sub()
                 Fresh_Database()
                 Using Form As New frmLicense
                     Form.Show()
                     Form.txtPW.Text = "falsch"
                     Form.btnPW_check.PerformClick()
                     Assert.Contains("Das eingegebene Passwort stimmt nicht überein!", AllMessages())
                     Assert.False(Form.grbBoxlicense.Visible)
                     Assert.Equal("", Form.txtPW.Text)
                 End Using
             End Sub)
    End Sub
End Class
