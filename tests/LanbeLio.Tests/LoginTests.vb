''' <summary>The rules of the login, the licence check and the database start.</summary>
Public Class LoginTests

    <Fact>
    Public Sub Login_UserMissingFromTBDD_USER_IsTold()
        OnUi(Sub()
                 Fresh_Database()
                 ' Fresh_Database inserts the current user as row GUID 1, so deleting every
                 ' TBDD_USER row leaves no match for Environment.UserName. InitUserLogin must then
                 ' return False and report the name both in a message box and in the log.
                 clsDatabase.Execute_non_Query("DELETE FROM TBDD_USER", False)
                 Assert.False(ClassInit.InitUserLogin())
                 Assert.Contains("You are not listed in the Useradministration.", AllMessages())
                 Assert.Contains(" - User '" & Environment.UserName & "' not listed in Useradministration!", Log_Text())
             End Sub)
    End Sub

    <Fact>
    Public Sub Login_WithoutModule_IsRefusedInTheUsersLanguage()
        OnUi(Sub()
                 ' The language is stored on the user row, so with en-US the refusal below is
                 ' expected in English rather than under the de-DE default.
                 Fresh_Database(Language:="en-US")
                 clsDatabase.Execute_non_Query("DELETE FROM TBDD_USER_MODULES", False)
                 Assert.False(ClassInit.InitUserLogin())
                 Assert.Contains("You are not authorized for using this module.", AllMessages())
                 ' A refused login must leave no row in the module log-in table.
                 Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM TBDD_USER_MODULE_LOG_IN"))
             End Sub)
    End Sub

    <Fact>
    Public Sub Login_WithoutModuleTable_TakesTheUserColumn()
        OnUi(Sub()
                 Fresh_Database()
                 ' With TBDD_USER_MODULES dropped, the right to use the module is expected to come
                 ' from the MODULE_DDCBSEARCHER column on the user row instead.
                 clsDatabase.Execute_non_Query("DROP TABLE TBDD_USER_MODULES; UPDATE TBDD_USER SET MODULE_DDCBSEARCHER = 1", False)
                 Assert.True(ClassInit.InitUserLogin())
                 ' Fresh_Database resets USER_IS_ADMIN to False but stores RECORD_ADMIN as True by
                 ' default, so True here shows the login read the user row.
                 Assert.True(USER_IS_ADMIN)
                 Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM TBDD_USER_MODULE_LOG_IN"))
             End Sub)
    End Sub

    <Fact>
    Public Sub Licence_EmptyKeyMeansNoLicence_AndAnUnreadableKeyIsReported()
        OnUi(Sub()
                 Fresh_Database()
                 ' No licence key has been written to TBDD_CLIENT, so the check is expected to
                 ' count zero licences and set ERROR_INIT to NO LICENSE.
                 clsLicense.Refresh_Licence(0)
                 Assert.Equal(0, LICENSE_COUNT)
                 Assert.Equal("NO LICENSE", ERROR_INIT)
                 clsDatabase.Execute_non_Query("UPDATE TBDD_CLIENT SET LICENSE_DDCBSEARCHER = 'kein Schlüssel' WHERE GUID = 0", False)
                 clsLicense.Refresh_Licence(0)
                 Assert.Equal(0, LICENSE_COUNT)
                 Assert.False(LICENSE_EXPIRED)
                 ' A key that cannot be read still gives zero licences and no expiry. It is
                 ' reported through exactly one message box, since Fresh_Database emptied
                 ' Messages.
                 Assert.Single(Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub Database_MissingFile_FailsTheStart()
        OnUi(Sub()
                 Fresh_Database()
                 ' A new GUID in the temp folder gives a path with no file behind it, so
                 ' InitDatabase is expected to fail to connect.
                 MyConnectionString = "Data Source=" & IO.Path.Combine(IO.Path.GetTempPath(), "missing-" & Guid.NewGuid.ToString("N") & ".db")
                 Assert.False(New ClassInit().InitDatabase())
                 Assert.Equal("FAILED DBCONNECTION", ERROR_INIT)
                 Assert.Contains("Error in init database. (Connection failed)", AllMessages())
                 Assert.Contains("ERROR Error in clsDatabase.Init", Log_Text())
             End Sub)
    End Sub
End Class
