''' <summary>
''' Gates a license editor behind a password: the load handler shows only the password controls, and
''' OpenLicenseManager, reached by the check button or Enter, reveals the license group once the
''' entry matches. The shared CLIENT_ID field decides which client is read and written, taken from
''' the single row of DT_CLIENT_USER or from the client combo box. Refresh_Licence loads that
''' client's count and expiry into the controls, and the new-licenses button encodes them back into
''' TBDD_CLIENT, then refreshes.
''' </summary>
Public Class frmLicense

    ''' <summary>
    ''' Stays 0 until a client is chosen or the table has exactly one row; every load and update is
    ''' keyed on it.
    ''' </summary>
    Dim CLIENT_ID As Integer

    Public _lizenzManager As DD_LIB_Standards.clsLicenseManager

    Private Sub btnPW_check_Click(sender As Object, e As EventArgs) Handles btnPW_check.Click
        OpenLicenseManager()
    End Sub

    Public Sub OpenLicenseManager()

        ' An empty entry returns silently; only a non-empty wrong entry hides the group and shows
        ' the error.
        If Not txtPW.Text = "" Then
            If txtPW.Text = "<MASTER_PASSWORD>" Then
                grbBoxlicense.Visible = True
                Refresh_Licence(False)
                lblPW.Visible = False
                txtPW.Visible = False
                btnPW_check.Visible = False

                ' With more than one client the user must choose; with zero rows neither branch
                ' runs and CLIENT_ID keeps its current value.
                If DT_CLIENT_USER.Rows.Count > 1 Then
                    'Mehere Clients = Auswahlbox
                    lblClient.Visible = True
                    cmbClients.Visible = True
                    Try
                        cmbClients.DataSource = DT_CLIENT_USER
                        cmbClients.DisplayMember = DT_CLIENT_USER.Columns("CLIENT_NAME").ColumnName
                        cmbClients.ValueMember = DT_CLIENT_USER.Columns("CLIENT_ID").ColumnName

                    Catch ex As Exception
                        MsgBox("Unexpected Error in Loading Clients: " & ex.Message, MsgBoxStyle.Critical)
                    End Try
                ElseIf DT_CLIENT_USER.Rows.Count = 1 Then
                    ' Es gibt keine Auswahl. Deshalb wird hier der jeweilige angelegt.
                    lblClient.Visible = False
                    cmbClients.Visible = False
                    CLIENT_ID = DT_CLIENT_USER.Rows(0)("CLIENT_ID")
                End If
            Else
                grbBoxlicense.Visible = False
                MsgBox("Das eingegebene Passwort stimmt nicht überein!", MsgBoxStyle.Critical, "Falsche Eingabe:")
                txtPW.Text = ""
                txtPW.Focus()
            End If
        End If
    End Sub

    Private Sub btnnewLicenses_Click(sender As Object, e As EventArgs) Handles btnnewLicenses.Click
        Try
            _lizenzManager = New DD_LIB_Standards.clsLicenseManager("<LICENSE_KEY>", "")
            If Not txtNewlicences.Text = "" Then
                ' The plaintext is the count, a '#', then the picker's displayed text, so a count
                ' of 25 becomes "25#" followed by that date text.
                Dim LIzenzString As String = _lizenzManager.EncodeLicenseKey(txtNewlicences.Text & "#" & dtpGueltig_GI.Text, "<LICENSE_KEY>")
                ' Single quotes in the encoded key are doubled so it stays inside the SQL string
                ' literal; CLIENT_ID fills the GUID filter.
                Dim SQLString As String = String.Format("UPDATE TBDD_CLIENT SET LICENSE_DDCBSEARCHER = '" & LIzenzString.Replace("'", "''") & "' WHERE GUID = {0}", CLIENT_ID)
                ' The refresh runs only when the update reports True, reloading the stored values
                ' and showing the confirmation.
                If DD_LIB_Standards.clsDatabase.Execute_non_Query(SQLString, False) = True Then Refresh_Licence(True)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fehler bei New Licenses:")
        End Try
    End Sub

    Public Sub Refresh_Licence(Neu As Boolean)
        Try
            ' The controls are filled from LICENSE_COUNT and LICENSE_DATE as they stand after this
            ' call.
            clsLicense.Refresh_Licence(CLIENT_ID)
            txtNewlicences.Text = LICENSE_COUNT
            dtpGueltig_GI.Value = LICENSE_DATE

            If Neu = True Then
                If LICENSE_COUNT > 0 Then
                    Dim NachrichtText As String = "Die Lizenz wurde aktualisiert!" & vbNewLine & Now()
                    ' Any language other than exactly de-DE gets the English text.
                    If Not USER_LANGUAGE = "de-DE" Then NachrichtText = "The license was renewed!" & vbNewLine & Now()
                    MsgBox(NachrichtText, MsgBoxStyle.Information, "License renewed:")
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error in licensemanager:")
        End Try
    End Sub

    Private Sub frmLicense_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            'Stellt nur die Passwort-Abfrage bereit und versteckt den Rest
            grbBoxlicense.Visible = False
            lblPW.Visible = True
            txtPW.Visible = True
            btnPW_check.Visible = True
            txtPW.Text = ""
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Fehler bei Formular Load:")
        End Try
    End Sub

    Private Sub frmLicense_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Enter Then
            ' Focus returns True only when the password box accepted focus, so the check runs only
            ' then.
            If txtPW.Focus = True Then OpenLicenseManager()
        End If
    End Sub

    Private Sub cmbClients_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbClients.SelectedIndexChanged
        ' An index of -1 means nothing is selected, so nothing is reloaded.
        If Not cmbClients.SelectedIndex = -1 Then
            Try
                CLIENT_ID = cmbClients.SelectedValue
                Refresh_Licence(False)
            Catch ex As Exception
                ' If the selected value can't be turned into an Integer, CLIENT_ID falls back to
                ' 99 and no refresh runs.
                CLIENT_ID = 99
            End Try
        End If
    End Sub
End Class
