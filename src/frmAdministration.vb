''' <summary>
''' The clipboard profiles (process, regular expression, windream search file) and the users each
''' belongs to. The hidden column USERS holds the linked user GUIDs as ",1,3,".
''' </summary>
Public Class frmAdministration

    ''' <summary>
    ''' Profiles bound to the grid, plus the added USERS column; their row states (Added, Modified,
    ''' Deleted) decide what btnSave_Click writes.
    ''' </summary>
    Private DT_PROFILES As DataTable
    ''' <summary>
    ''' Users ordered by name; as the data source of clbUsers, row i here is item i there, which
    ''' Show_Profile_Users and clbUsers_ItemCheck rely on.
    ''' </summary>
    Private DT_USERS As DataTable
    ''' <summary>
    ''' Set while the grid is being bound or the boxes are checked from code, so CurrentCellChanged
    ''' and ItemCheck don't write back into USERS meanwhile.
    ''' </summary>
    Private Loading As Boolean = False

    Private Sub frmAdministration_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Loading = True
        DT_USERS = clsDatabase.Return_Datatable("SELECT GUID, USERNAME FROM TBDD_USER ORDER BY USERNAME", True)
        clbUsers.DataSource = DT_USERS
        clbUsers.DisplayMember = "USERNAME"
        DT_PROFILES = clsDatabase.Return_Datatable("SELECT GUID, PROC_NAME, REGEX_EXPRESSION, WD_SEARCH FROM TBCS_PROFILES ORDER BY GUID", True)
        ' New rows from btnNew start as "," so that the ",GUID," searches and the Replace below
        ' work on them.
        DT_PROFILES.Columns.Add("USERS", GetType(String)).DefaultValue = ","
        ' The default is set after the column exists, so rows already loaded get no value and are
        ' filled here.
        For Each Profile As DataRow In DT_PROFILES.Rows
            Profile("USERS") = ","
        Next
        For Each Link As DataRow In clsDatabase.Return_Datatable("SELECT PROFILE_ID, USER_ID FROM TBCS_USER_PROFILE", True).Rows
            ' Builds the list per profile, e.g. links (1,3) and (2,3) turn profile 3's USERS into
            ' ",1,2,".
            For Each Profile As DataRow In DT_PROFILES.Select("GUID = " & Link("PROFILE_ID"))
                Profile("USERS") &= Link("USER_ID") & ","
            Next
        Next
        ' Without this the filled USERS values would mark every profile as modified, and each
        ' would be saved again.
        DT_PROFILES.AcceptChanges()
        dgvProfiles.DataSource = DT_PROFILES
        dgvProfiles.Columns("GUID").Visible = False
        dgvProfiles.Columns("USERS").Visible = False
        Loading = False
        ' Called by hand because the handler skipped every call while Loading was set.
        Show_Profile_Users()
    End Sub

    Private Function Current_Profile() As DataRowView
        If dgvProfiles.CurrentRow Is Nothing Then Return Nothing
        ' Nothing when no row is current or it isn't bound to a DataRowView.
        Return TryCast(dgvProfiles.CurrentRow.DataBoundItem, DataRowView)
    End Function

    Private Sub Show_Profile_Users() Handles dgvProfiles.CurrentCellChanged
        If Loading Then Exit Sub
        Dim Profile As DataRowView = Current_Profile()
        Loading = True
        For i As Integer = 0 To clbUsers.Items.Count - 1
            ' The surrounding commas keep user 1 from matching ",11,"; with no profile every box
            ' is cleared.
            clbUsers.SetItemChecked(i, Profile IsNot Nothing AndAlso Profile("USERS").ToString.Contains("," & DT_USERS.Rows(i)("GUID") & ","))
        Next
        Loading = False
    End Sub

    Private Sub clbUsers_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles clbUsers.ItemCheck
        Dim Profile As DataRowView = Current_Profile()
        If Loading Or Profile Is Nothing Then Exit Sub
        ' E.g. USERS ",1,3," and unchecking 1: Entry "1," and ",1," becomes "," giving ",3,";
        ' checking it again appends, giving ",3,1,", so a user is never listed twice.
        Dim Entry As String = DT_USERS.Rows(e.Index)("GUID") & ","
        Dim Users As String = Profile("USERS").ToString.Replace("," & Entry, ",")
        If e.NewValue = CheckState.Checked Then Users &= Entry
        Profile("USERS") = Users
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        DT_PROFILES.Rows.Add(DT_PROFILES.NewRow())
        ' Making the new row current lets the user boxes link users to it at once.
        dgvProfiles.CurrentCell = dgvProfiles.Rows(dgvProfiles.Rows.Count - 1).Cells("PROC_NAME")
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        ' An Added row is removed outright; a saved row is only marked Deleted for the next save.
        If Current_Profile() IsNot Nothing Then Current_Profile().Delete()
    End Sub

    ''' <summary>
    ''' Saves every changed profile and its users. A statement that the database refuses shows its
    ''' message; that profile and the ones after it keep their changes.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Pushes pending cell edits into the DataTable, or the Select below would miss them.
        dgvProfiles.EndEdit()
        BindingContext(DT_PROFILES).EndCurrentEdit()
        ' Deleted rows are included so that their database rows get removed too.
        For Each Profile As DataRow In DT_PROFILES.Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent Or DataViewRowState.Deleted)
            ' A row is accepted only after it was saved, so a refused row and the ones after it
            ' stay changed for another try.
            If Save_Profile(Profile) = False Then Exit Sub
            Profile.AcceptChanges()
        Next
    End Sub

    Private Function Save_Profile(Profile As DataRow) As Boolean
        If Profile.RowState = DataRowState.Deleted Then
            ' A Deleted row can be read only through its Original version.
            Dim Deleted_GUID As Object = Profile("GUID", DataRowVersion.Original)
            ' The links go before the profile; AndAlso skips the second delete if the first fails.
            Return clsDatabase.Execute_non_Query("DELETE FROM TBCS_USER_PROFILE WHERE PROFILE_ID = @p0", True, Deleted_GUID) AndAlso
                clsDatabase.Execute_non_Query("DELETE FROM TBCS_PROFILES WHERE GUID = @p0", True, Deleted_GUID)
        End If
        Dim GUID As Object = Profile("GUID")
        If Profile.RowState = DataRowState.Added Then
            ' Next key is the highest plus one, e.g. 4 gives 5; an empty table gives 1.
            GUID = clsDatabase.Execute_Scalar("SELECT COALESCE(MAX(GUID), 0) + 1 FROM TBCS_PROFILES", True)
            If clsDatabase.Execute_non_Query("INSERT INTO TBCS_PROFILES (GUID, PROC_NAME, REGEX_EXPRESSION, WD_SEARCH) VALUES (@p0, @p1, @p2, @p3)", True,
                                             GUID, Profile("PROC_NAME"), Profile("REGEX_EXPRESSION"), Profile("WD_SEARCH")) = False Then Return False
            ' Written back so the links below use it and AcceptChanges makes it the row's original
            ' value.
            Profile("GUID") = GUID
        ElseIf clsDatabase.Execute_non_Query("UPDATE TBCS_PROFILES SET PROC_NAME = @p0, REGEX_EXPRESSION = @p1, WD_SEARCH = @p2 WHERE GUID = @p3", True,
                                             Profile("PROC_NAME"), Profile("REGEX_EXPRESSION"), Profile("WD_SEARCH"), GUID) = False Then
            Return False
        End If
        ' Links are replaced whole: all deleted, then one inserted per id, e.g. ",1,3," splits
        ' into 1 and 3.
        If clsDatabase.Execute_non_Query("DELETE FROM TBCS_USER_PROFILE WHERE PROFILE_ID = @p0", True, GUID) = False Then Return False
        For Each User_ID As String In Profile("USERS").ToString.Split({","c}, StringSplitOptions.RemoveEmptyEntries)
            If clsDatabase.Execute_non_Query("INSERT INTO TBCS_USER_PROFILE (USER_ID, PROFILE_ID) VALUES (@p0, @p1)", True, CInt(User_ID), GUID) = False Then Return False
        Next
        Return True
    End Function
End Class
