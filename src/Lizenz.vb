' Reads and checks the program's licence file and makes its contents available to the rest of the
' program. Lizenzprüfung loads the file from the common application data folder and checks it with
' SA_Tools.LicenseAuthorization against a public key stored in the resources. On success, it fills
' LizenzDaten and the AES key and salt fields. Every other public function calls Lizenzprüfung
' first and then reads fixed slots of LizenzDaten, so each call loads and checks the file again.
Imports System.Security.Cryptography
Imports SA_Tools

Public Class Lizenz
    Dim StartDate As DateTime
    Dim Username As String
    Dim ProductName As String
    Dim EndDate As DateTime
    Dim LicenceType As Integer
    Dim Ordernumber As String
    Dim CustomerID As String
    Dim Serialnumber As String
    ''' <summary>
    ''' Slot 0 is read as a numeric type code, slot 1 is returned as the demo date, slot 2 is
    ''' length-tested and returned as the demo number, and slot 3 holds the licensee.
    ''' </summary>
    Dim LizenzDaten() As String
    ''' <summary>
    ''' Set to True only after a successful check and never reset in this class, so a later failed
    ''' check leaves it True.
    ''' </summary>
    Public Programmschliessen As Boolean = False
    Public AES_Key As Byte()
    Public AES_Salt As Byte()

    ''' <summary>
    ''' Returns False when the file is missing, when ValidateLicense fails (Exit Function yields the
    ''' Boolean default), or when a SecurityException is caught. Other exceptions propagate to the
    ''' caller. A failed check leaves LizenzDaten as it was after any earlier call.
    ''' </summary>
    Public Function Lizenzprüfung() As Boolean
        Try
            Dim lic As SA_Tools.License = Nothing
            Dim PublicKeyFromPem As String = My.Resources.publicKey
            Dim datapath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            Dim licFile As String = datapath & "\Equus_user.lic"
            If IO.File.Exists(licFile) Then
                lic = SA_Tools.License.Load(licFile)
            End If
            If Not lic Is Nothing Then
                If Not SA_Tools.LicenseAuthorization.ValidateLicense(lic, PublicKeyFromPem) Then
                    Exit Function
                End If

                LizenzDaten = SA_Tools.LicenseAuthorization.ValidateLizenz(lic, PublicKeyFromPem)

                AES_Key = SA_Tools.LicenseAuthorization.Validate_AES_Key(lic, PublicKeyFromPem)
                AES_Salt = SA_Tools.LicenseAuthorization.Validate_AES_Salt(lic, PublicKeyFromPem)

                Programmschliessen = True
                Return True
            Else
                Return False
            End If
        Catch ex As System.Security.SecurityException
        End Try
        Return False
    End Function
    Public Function LizenzTyp() As Integer
        Me.Lizenzprüfung()
        'Pfad der Ini Datei auslesen abd Ini Datei mit dem Path öffnen

        Dim Path As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\EquusCRMconfig.ini"
        Dim inidat As New INIDatei(Path)
        Dim LicencePath As String = inidat.WertLesen("Licencepath", "Path", "", 1024)
        Dim LicenceIniDatei As New INIDatei(LicencePath)
        Dim crypt As New AEScrypt
        ' Returns slot 0 as the type only when slot 2 is longer than one character; otherwise
        ' returns -1.
        If (LizenzDaten(2).Length > 1) Then
            Return CInt(LizenzDaten(0))

        Else
            Return -1
        End If

    End Function
    Public Function Demo() As Boolean

        Me.Lizenzprüfung()

            ' If slot 2 is empty, the function ends without a Return and yields False. Otherwise,
            ' type codes of 16 or more give True.
            If (CType(LizenzDaten(2), Char()).Length > 0) Then
                If CDbl(LizenzDaten(0)) >= 16 Then
                    Return True
                Else
                    Return False
                End If
            End If

    End Function
    Public Function DemoDatum()
        Me.Lizenzprüfung()
        ' Returns slot 1 as an Object when slot 2 is non-empty; otherwise the result is Nothing.
        If (CType(LizenzDaten(2), Char()).Length > 0) Then
            Return LizenzDaten(1)
        End If
    End Function
    Public Function Lizenznehmer() As String
        Me.Lizenzprüfung()
        ' Returns slot 3 when it is non-empty; otherwise the function ends without a Return and
        ' yields Nothing.
        If (CType(LizenzDaten(3), Char()).Length > 0) Then
            Return LizenzDaten(3)
        End If
    End Function
    Public Function Demo_Lizenznummer() As String
        Me.Lizenzprüfung()
        If (CType(LizenzDaten(2), Char()).Length > 0) Then
            Return LizenzDaten(2)
        End If
    End Function
End Class
