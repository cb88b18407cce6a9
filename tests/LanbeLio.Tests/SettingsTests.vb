Imports System.IO

''' <summary>UserConfig.xml and the window place files.</summary>
Public Class SettingsTests
    ''' <summary>
    ''' The stored configuration lives here; the first-run test deletes it and expects LoadMyConfig
    ''' to write it again.
    ''' </summary>
    Private ReadOnly Config_File As String = Path.Combine(Application.UserAppDataPath, "UserConfig.xml")

    <Fact>
    Public Sub Settings_FirstRunWritesTheDefaults()
        OnUi(Sub()
                 Fresh_Database()
                 File.Delete(Config_File)
                 ' The values are set away from their defaults first, so the asserts below prove
                 ' that LoadMyConfig overwrote them with an empty connection string and
                 ' LogErrorsOnly True.
                 MyConnectionString = "alt" : LogErrorsOnly = False
                 Assert.True(LoadMyConfig())
                 Assert.Equal("", MyConnectionString)
                 Assert.True(LogErrorsOnly)
                 Assert.True(File.Exists(Config_File))
             End Sub)
    End Sub

    <Fact>
    Public Sub Settings_StoredPasswordIsDecrypted_OrKeptWhenItCannotBe()
        OnUi(Sub()
                 Fresh_Database()
                 ' The password part is encrypted with this key string, and the loaded connection
                 ' string must show it decrypted to the plain text.
                 Dim Encrypted As String = New clsEncryption("YOUR_ENCRYPTION_KEY").EncryptData("geheim")
                 SaveConfigValue("MyConnectionString", "Data Source=x.db;User ID=sa;Password=" & Encrypted)
                 LoadMyConfig()
                 Assert.Equal("Data Source=x.db;User ID=sa;Password=geheim", MyConnectionString)
                 ' Text that is not cipher text cannot be decrypted. The loader must keep the
                 ' password as stored and write a log line instead of failing.
                 SaveConfigValue("MyConnectionString", "Data Source=x.db;User ID=sa;Password=klartext")
                 LoadMyConfig()
                 Assert.Equal("Data Source=x.db;User ID=sa;Password=klartext", MyConnectionString)
                 Assert.Contains("- the Password could not be decrypted", Log_Text())
             End Sub)
    End Sub

    <Fact>
    Public Sub WindowPlace_IsSavedAndRestored_MaximisedAsMaximised()
        OnUi(Sub()
                 Fresh_Database()
                 ' A Manual start position keeps the given Location. Both forms use the Name
                 ' frmPlace and the key Test, so the restored form is expected to read what this
                 ' one saved.
                 Using Saved As New Form With {.Name = "frmPlace", .StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(120, 80), .Size = New Drawing.Size(300, 200)}
                     ClassWindowLocation.SaveFormLocationSize(Saved, "Test")
                     Using Restored As New Form With {.Name = "frmPlace", .StartPosition = FormStartPosition.CenterScreen}
                         ' Applying the place during Load, after the form is created but before it
                         ' is first shown, must still leave the saved Location despite
                         ' CenterScreen.
                         AddHandler Restored.Load, Sub() ClassWindowLocation.LoadFormLocationSize(Restored, "Test")
                         Restored.Show()
                         Assert.Equal(New Drawing.Point(120, 80), Restored.Location)
                         Assert.Equal(New Drawing.Size(300, 200), Restored.Size)
                     End Using
                     ' Saving again while maximised must record the state, so a form that is never
                     ' shown still restores as Maximized.
                     Saved.WindowState = FormWindowState.Maximized
                     ClassWindowLocation.SaveFormLocationSize(Saved, "Test")
                 End Using
                 Using Restored As New Form With {.Name = "frmPlace"}
                     ClassWindowLocation.LoadFormLocationSize(Restored, "Test")
                     Assert.Equal(FormWindowState.Maximized, Restored.WindowState)
                 End Using
             End Sub)
    End Sub
End Class
