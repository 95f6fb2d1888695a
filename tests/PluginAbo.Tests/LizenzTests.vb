Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' The licence check and the backend DBinterface chooses by licence type.
''' </summary>
Public Class LizenzTests
    ''' <summary>
    ''' Each test starts with no licence or ini file and the test switch off; tests run one at a
    ''' time, as Hilfen disables parallelization.
    ''' </summary>
    Public Sub New()
        IO.File.Delete(LizenzPfad)
        IO.File.Delete(IniPfad)
        LicenseAuthorization.NurFuerTests_LizenzAnnehmen = False
    End Sub

    <Fact>
    Public Sub Ohne_gueltige_Lizenz_verweigert_die_Pruefung_und_keine_Verbindung()
        Assert.False(New Lizenz().Lizenzprüfung())
        LizenzDatei(0)
        ' LizenzDatei sets the switch, so it is cleared again to check that the file alone does
        ' not pass.
        LicenseAuthorization.NurFuerTests_LizenzAnnehmen = False
        Dim lizenz As New Lizenz
        Assert.False(lizenz.Lizenzprüfung())
        Assert.Null(lizenz.AES_Key)
        ' Without a passed check, even asking for a connection is expected to throw.
        Assert.ThrowsAny(Of Exception)(Function() New DBinterface().Connection_1())
    End Sub

    <Fact>
    Public Sub Lizenzfelder()
        LizenzDatei(16)
        Dim lizenz As New Lizenz
        Assert.True(lizenz.Lizenzprüfung())
        Assert.Equal(16, lizenz.LizenzTyp())
        Assert.True(lizenz.Demo())
        Assert.Equal("31.12.2027", lizenz.DemoDatum())
        Assert.Equal("Reitstall Sonnenhof", lizenz.Lizenznehmer())
        Assert.Equal("DEMO-4711", lizenz.Demo_Lizenznummer())
        Assert.Equal(Key, lizenz.AES_Key)
        ' The same instance is reused, so the test expects it to see the rewritten file: type 4 is
        ' no demo, unlike type 16.
        LizenzDatei(4)
        Assert.False(lizenz.Demo())
        LizenzDatei(4, "X")
        ' With licence number X, type 4 is expected to come back as -1.
        Assert.Equal(-1, lizenz.LizenzTyp())
    End Sub

    <Fact>
    Public Sub SQLite_fuer_Typ_0_und_16()
        LizenzDatei(16)
        Ini("[DatabasepathSQLITE]", "Path=/tmp/crm.db")
        Dim db As New DBinterface
        Assert.IsType(Of SQLiteConnection)(db.Connection_3())
        Assert.IsType(Of SQLiteCommand)(db.Command_2())
        Assert.IsType(Of SQLiteParameter)(db.param1())
        Assert.Equal("Data Source=/tmp/crm.db;FailIfMissing=true;Cache Size=200000000;", db.Datenbankstring())
    End Sub

    <Fact>
    Public Sub SQL_Server_fuer_Typ_1_2_17_18_aus_der_Ini_oder_SQLEXPRESS()
        LizenzDatei(17)
        Dim db As New DBinterface
        Assert.IsType(Of SqlConnection)(db.Connection_1())
        Assert.IsType(Of SqlParameter)(db.param4())
        ' With no ini file, the SQL Server string falls back to the local SQLEXPRESS instance.
        Assert.Equal("Server=.\SQLEXPRESS;Database=CRM;Trusted_Connection=Yes;", db.Datenbankstring())
        Ini("[DatabasepathMSSQL]", "Path=Server=host\CRM;Database=CRM;User Id=crm;")
        Assert.Equal("Server=host\CRM;Database=CRM;User Id=crm;", db.Datenbankstring())
    End Sub

    <Fact>
    Public Sub MySQL_fuer_Typ_3_4_19_20_mit_entschluesseltem_Passwort()
        LizenzDatei(19)
        ' The password is encrypted with the server name as passphrase, as the decryption expects;
        ' Usename is the key as written.
        Ini("[DatabaseMYSQL]", "Server=db.local", "Datenbank=crm", "Usename=stall", "Passwort=" & Verschlüsseln("geheim", "db.local"))
        Dim db As New DBinterface
        Assert.IsType(Of MySqlConnection)(db.Connection_2())
        Assert.IsType(Of MySqlCommand)(db.Command_3())
        Assert.IsType(Of MySqlParameter)(db.param2())
        Assert.Equal("Data Source=db.local;Database=crm;UID=stall;Password=geheim;", db.Datenbankstring())
        ' An empty ini makes every MySQL setting fall back to its default.
        Ini()
        Assert.Equal("Data Source=localhost;Database=equuscrm;UID=root;Password=;", db.Datenbankstring())
    End Sub

    <Fact>
    Public Sub Unbekannter_Typ_gibt_nichts()
        LizenzDatei(5)
        Dim db As New DBinterface
        ' Type 5 selects no backend, so both come back as Nothing rather than throwing.
        Assert.Null(db.Connection_1())
        Assert.Null(db.Datenbankstring())
    End Sub
End Class
