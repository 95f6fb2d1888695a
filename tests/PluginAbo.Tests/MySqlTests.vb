Imports MySql.Data.MySqlClient
Imports Xunit

''' <summary>
''' The horse card on MariaDB (licence type 3), with the ini's DatabaseMYSQL entries and an
''' encrypted password. .ci/run starts MariaDB and makes the user equus.
''' </summary>
Public Class MySqlTests
    <Fact>
    Public Sub Liste_laedt_aus_MariaDB()
        Using verbindung As New MySqlConnection("Server=127.0.0.1;UID=equus;Password=equus;")
            verbindung.Open()
            Call New MySqlCommand("DROP DATABASE IF EXISTS equuscrm_test; CREATE DATABASE equuscrm_test", verbindung).ExecuteNonQuery()
        End Using
        LizenzDatei(3)
        Ini("[DatabaseMYSQL]", "Server=127.0.0.1", "Datenbank=equuscrm_test", "Usename=equus", "Passwort=" & Verschlüsseln("equus", "127.0.0.1"))
        Befüllen()
        Using karte As New Karte
            Assert.Equal({"Boxenmiete", "Einstreu"}, karte.Zeilen.Select(Function(z) z(3)))
            Assert.Equal("13,00", karte.Abo.Label_Gesamt.Text)
            Assert.Equal(2, karte.Abo.ComboBox_Besitzer.SelectedValue)
        End Using
    End Sub
End Class
