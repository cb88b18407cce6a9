' Stand-in for the maker's clsLicenseManager, which can't be had here: licence text encrypted with the
' manager's key through clsEncryption. It makes no key of its own.
Public Class clsLicenseManager
    Private ReadOnly Key As String

    ''' <summary>The second argument is taken as the callers give it; both give an empty one.</summary>
    Public Sub New(ByVal Key As String, ByVal LicenseKey As String)
        Me.Key = Key
    End Sub

    Public Function DecodeLicenseKey(ByVal LicenseKey As String) As String
        Return New clsEncryption(Key).DecryptData(LicenseKey)
    End Function

    Public Function EncodeLicenseKey(ByVal LicenseText As String, ByVal Key As String) As String
        Return New clsEncryption(Key).EncryptData(LicenseText)
    End Function
End Class
