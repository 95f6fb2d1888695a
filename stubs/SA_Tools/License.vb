' Stand-in of the maker's licence library (SA_Tools), which can't be had. It reads the licence
' file but can check no signature, so every licence is refused: see LicenseAuthorization.

''' <summary>
''' The licence file: one line each for licence type, demo date, licence number and licensee,
''' then the AES key and the salt in Base64.
''' </summary>
Public Class License
    Public Felder As String()
    Public AES_Key As Byte()
    Public AES_Salt As Byte()

    Public Shared Function Load(ByVal path As String) As License
        Dim zeilen As String() = IO.File.ReadAllLines(path)
        Return New License With {
            .Felder = zeilen.Take(4).ToArray(),
            .AES_Key = Convert.FromBase64String(zeilen(4)),
            .AES_Salt = Convert.FromBase64String(zeilen(5))}
    End Function
End Class

Public Class LicenseAuthorization
    ''' <summary>
    ''' For tests only: no start, script, setting or environment variable sets it. While it is
    ''' False every licence is refused, whatever file, date or key.
    ''' </summary>
    Public Shared NurFuerTests_LizenzAnnehmen As Boolean = False

    Public Shared Function ValidateLicense(ByVal lic As License, ByVal publicKey As String) As Boolean
        Return NurFuerTests_LizenzAnnehmen
    End Function

    Public Shared Function ValidateLizenz(ByVal lic As License, ByVal publicKey As String) As String()
        Pruefen(lic, publicKey)
        Return lic.Felder
    End Function

    Public Shared Function Validate_AES_Key(ByVal lic As License, ByVal publicKey As String) As Byte()
        Pruefen(lic, publicKey)
        Return lic.AES_Key
    End Function

    Public Shared Function Validate_AES_Salt(ByVal lic As License, ByVal publicKey As String) As Byte()
        Pruefen(lic, publicKey)
        Return lic.AES_Salt
    End Function

    Private Shared Sub Pruefen(ByVal lic As License, ByVal publicKey As String)
        If Not ValidateLicense(lic, publicKey) Then
            Throw New Security.SecurityException("Lizenz ungültig")
        End If
    End Sub
End Class
