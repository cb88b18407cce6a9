' Reads the stored license key for a client, decodes it into a user count and a last valid date,
' and marks the license expired once that date has passed. Refresh_Licence fills the shared
' license values that the login check compares against, and license_is_Valid later reports only
' the expired flag.
Imports DD_LIB_Standards

Public Class clsLicense
    ''' <summary>
    ''' Filled by Get_License and read by Refresh_Licence, so the query must run before decoding.
    ''' </summary>
    Private Shared lic_string As String
    Private Shared Sub Get_License(ByVal CLIENT_ID As Integer)
        Dim SQLAbfrage As String = String.Format("SELECT LICENSE_DDCBSEARCHER FROM TBDD_CLIENT WHERE GUID = {0}", CLIENT_ID)
        lic_string = clsDatabase.Execute_Scalar(SQLAbfrage, False)
    End Sub
    Public Shared Sub Refresh_Licence(ByVal CLIENT_ID As Integer)
        Try
            Dim LM As New clsLicenseManager("<LICENSE_KEY_PASSPHRASE>", "")
            Get_License(CLIENT_ID)
            'Lizenzstatus ermitteln
            If lic_string = "" Then
                LICENSE_COUNT = 0
                LICENSE_DATE = "1900-01-01"
                ERROR_INIT = "NO LICENSE"
                Exit Sub
            End If
            Dim ret = LM.DecodeLicenseKey(lic_string)
            ' The decoded text is expected to have the form count#date. A text without "#" makes
            ' parts(1) throw, and the Catch reports that.
            Dim parts As String() = ret.ToString.Split(New [Char]() {"#"c})
            If lic_string <> "" Then
                LICENSE_COUNT = parts(0)
                LICENSE_DATE = parts(1)
            End If
            If CDate(parts(1)) < Now.ToShortDateString Then
                MsgBox("Your license evaluated!" & vbNewLine _
                        & "Last valid date: " & parts(1) & vbNewLine _
                        & "Please contact SelviRex.", vbExclamation)
                ' An expired license drops the count to 0, which the login check then skips.
                LICENSE_EXPIRED = True
                LICENSE_COUNT = 0
                ERROR_INIT = "NO LICENSE"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation, "Error in licensemanager:")
        End Try
    End Sub
    ''' <summary>
    ''' Checks only the flag set by Refresh_Licence; it does not read the database again.
    ''' </summary>
    Public Shared Function license_is_Valid()
        If LICENSE_EXPIRED = True Then
            MsgBox("Your license has expired!" & vbNewLine & "Last valid date: " & LICENSE_DATE & vbNewLine & "Please contact SelviRex!", vbExclamation)
            Return False
        Else
            Return True
        End If
    End Function
End Class
