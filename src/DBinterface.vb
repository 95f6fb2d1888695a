' Gives the rest of the program provider-neutral access to one of three database back ends:
' SQLite, SQL Server or MySQL. Every instance creates connection, command and parameter objects
' for all three providers. Each accessor asks the licence type which provider's object to hand
' out, stores that object in an untyped field and returns it as Object. The numbered slots let a
' caller hold three connections, commands and readers at once, and repeated calls for the same
' slot return the same instance. Datenbankstring builds the matching connection string from an INI
' file in the common application data folder.
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports System.Data.SqlClient
Public Class DBinterface


    'Verbindung, Command, Data Reader für jeweilige Datenbank
    Dim conn 'value auch hier!
    Dim conn2 'value auch hier!
    Dim conn3 'value auch hier!
    Dim cmd 'value auch hier!
    Dim cmd2 'value auch hier!
    Dim cmd3 'value auch hier!
    Dim reader 'value auch hier!
    Dim reader2 'value auch hier!
    Dim reader3 'value auch hier!

    'Parameter für Commands und Prepared Statements
    Dim prm 'value auch hier!
    Dim prm2 'value auch hier!
    Dim prm3 'value auch hier!
    Dim prm4 'value auch hier!

    ''' <summary>
    ''' Holds the last SQLite or SQL Server connection string built by Datenbankstring; the MySQL
    ''' branch does not write it.
    ''' </summary>
    Dim Datenbank As String = String.Empty

    '*****************************************************************************
    'SQLite
    'Verbindung und Command-Objekte
    Dim connSQLite As New System.Data.SQLite.SQLiteConnection
    Dim conn2SQLite As New System.Data.SQLite.SQLiteConnection
    Dim conn3SQLite As New System.Data.SQLite.SQLiteConnection
    Dim cmdSQLite As New System.Data.SQLite.SQLiteCommand
    Dim cmd2SQLite As New System.Data.SQLite.SQLiteCommand
    Dim cmd3SQLite As New System.Data.SQLite.SQLiteCommand

    'Alle  Data Reader-Objekte
    Dim readerSQLite As System.Data.SQLite.SQLiteDataReader
    Dim reader2SQLite As System.Data.SQLite.SQLiteDataReader
    Dim reader3SQLite As System.Data.SQLite.SQLiteDataReader

    'Parameter für Commands und Prepared Statements
    Dim prmSQLite As New System.Data.SQLite.SQLiteParameter
    Dim prm2SQLite As New System.Data.SQLite.SQLiteParameter
    Dim prm3SQLite As New System.Data.SQLite.SQLiteParameter
    Dim prm4SQLite As New System.Data.SQLite.SQLiteParameter

    '*****************************************************************************
    'Sql Server Konfiguration
    'Verbindung und Command-Objekte
    Dim connSQL As New System.Data.SqlClient.SqlConnection
    Dim conn2SQL As New System.Data.SqlClient.SqlConnection
    Dim conn3SQL As New System.Data.SqlClient.SqlConnection
    Dim cmdSQL As New System.Data.SqlClient.SqlCommand
    Dim cmd2SQL As New System.Data.SqlClient.SqlCommand
    Dim cmd3SQL As New System.Data.SqlClient.SqlCommand

    'Alle Data Reader-Objekte
    Dim readerSQL As System.Data.SqlClient.SqlDataReader
    Dim reader2SQL As System.Data.SqlClient.SqlDataReader
    Dim reader3SQL As System.Data.SqlClient.SqlDataReader

    'Parameter für Commands und Prepared Statements
    Dim prmSQL As New System.Data.SqlClient.SqlParameter
    Dim prm2SQL As New System.Data.SqlClient.SqlParameter
    Dim prm3SQL As New System.Data.SqlClient.SqlParameter
    Dim prm4SQL As New System.Data.SqlClient.SqlParameter


    '****************************************************************************
    'MySQL-Datenbank

    'Verbindung und Command-Objekt
    Dim connmysql As New MySqlConnection
    Dim conn2mysql As New MySqlConnection
    Dim conn3mysql As New MySqlConnection
    Dim cmdmysql As New MySqlCommand
    Dim cmd2mysql As New MySqlCommand
    Dim cmd3mysql As New MySqlCommand

    'Data Reader
    Dim readermysql As MySqlDataReader
    Dim reader2mysql As MySqlDataReader
    Dim reader3mysql As MySqlDataReader

    'Parameter für Commands und Prepared Statements
    Dim prmMySQL As New MySqlParameter
    Dim prm2MySQL As New MySqlParameter
    Dim prm3MySQL As New MySqlParameter
    Dim prm4MySQL As New MySqlParameter


    Public MySQLDatenbank As String = "Data Source=127.0.0.1;Database=EquusCRM;UID=root;"


    Public ID_Datenbank As Integer




    ''' <summary>
    ''' Builds a new Lizenz on every call and returns its LizenzTyp, so each accessor re-queries the
    ''' licence type rather than caching it. The accessors map 1, 2, 17 and 18 to SQL Server, 0 and
    ''' 16 to SQLite, and 3, 4, 19 and 20 to MySQL.
    ''' </summary>
    Public Function DatabaseID() As Integer
        '1= SQL Server, 0= SQLite, 3= MySQL
        Dim Lizenzcheck As New Lizenz
        Return Lizenzcheck.LizenzTyp
    End Function

    ''' <summary>
    ''' Returns the slot-1 connection for the selected provider. A licence type outside the listed
    ''' cases matches no branch, so the untyped Function returns Nothing. Connection_2 and
    ''' Connection_3 use the same mapping for their own slots.
    ''' </summary>
    Public Function Connection_1()
        Select Case DatabaseID()
            Case 1, 2, 17, 18
                conn = connSQL
                Return conn
            Case 0, 16
                conn = connSQLite
                Return conn
            Case 3, 4, 19, 20
                conn = connmysql
                Return conn
        End Select
    End Function

    Public Function Connection_2()
        Select Case DatabaseID()
            Case 1, 2, 17, 18
                conn2 = conn2SQL
                Return conn2
            Case 0, 16
                conn2 = conn2SQLite
                Return conn2
            Case 3, 4, 19, 20
                conn2 = conn2mysql
                Return conn2
        End Select
    End Function

    Public Function Connection_3()
        Select Case DatabaseID()
            Case 1, 2, 17, 18
                conn3 = conn3SQL
                Return conn3
            Case 0, 16
                conn3 = conn3SQLite
                Return conn3
            Case 3, 4, 19, 20
                conn3 = conn3mysql
                Return conn3
        End Select
    End Function


    ''' <summary>
    ''' Uses the same dispatch for command slot 1. Nothing here links the command to any connection
    ''' slot.
    ''' </summary>
    Public Function Command_1()
        Select Case DatabaseID()
            Case 1, 2, 17, 18
                cmd = cmdSQL
                Return cmd
            Case 0, 16
                cmd = cmdSQLite
                Return cmd
            Case 3, 4, 19, 20
                cmd = cmdmysql
                Return cmd
        End Select
    End Function

    Public Function Command_2()
        Select Case DatabaseID()
            Case 1, 2, 17, 18
                cmd2 = cmd2SQL
                Return cmd2
            Case 0, 16
                cmd2 = cmd2SQLite
                Return cmd2
            Case 3, 4, 19, 20
                cmd2 = cmd2mysql
                Return cmd2
        End Select
    End Function

    Public Function Command_3()
        Select Case DatabaseID()
            Case 1, 2, 17, 18
                cmd3 = cmd3SQL
                Return cmd3
            Case 0, 16
                cmd3 = cmd3SQLite
                Return cmd3
            Case 3, 4, 19, 20
                cmd3 = cmd3mysql
                Return cmd3
        End Select
    End Function
    ''' <summary>
    ''' Returns the provider's reader field for slot 1. No code in this class assigns those fields,
    ''' so the result is whatever the field currently holds, which starts as Nothing.
    ''' </summary>
    Public Function DataReader_1()
        Select Case DatabaseID()
            Case 1, 2, 17, 18
                reader = readerSQL
                Return reader
            Case 0, 16
                reader = readerSQLite
                Return reader
            Case 3, 4, 19, 20
                reader = readermysql
                Return reader
        End Select
    End Function
    Public Function DataReader_2()
        Select Case DatabaseID()
            Case 1, 2, 17, 18
                reader2 = reader2SQL
                Return reader2
            Case 0, 16
                reader2 = reader2SQLite
                Return reader2
            Case 3, 4, 19, 20
                reader2 = reader2mysql
                Return reader2
        End Select
    End Function

    Public Function DataReader_3()
        Select Case DatabaseID()
            Case 1, 2, 17, 18
                reader3 = reader3SQL
                Return reader3
            Case 0, 16
                reader3 = reader3SQLite
                Return reader3
            Case 3, 4, 19, 20
                reader3 = reader3mysql
                Return reader3
        End Select
    End Function

    ''' <summary>
    ''' Lists its cases in a different order from param2 to param4, but maps the same codes to the
    ''' same providers. Each slot hands out one shared parameter object, so values set through it
    ''' stay until the next caller overwrites them.
    ''' </summary>
    Public Function param1()
        Select Case DatabaseID()
            Case 0, 16
                prm = prmSQLite
                Return prm
            Case 1, 2, 17, 18
                prm = prmSQL
                Return prm
            Case 3, 4, 19, 20
                prm = prmMySQL
                Return prm
        End Select
    End Function

    Public Function param2()
        Select Case DatabaseID()
            Case 1, 2, 17, 18
                prm2 = prm2SQL
                Return prm2
            Case 0, 16
                prm2 = prm2SQLite
                Return prm2
            Case 3, 4, 19, 20
                prm2 = prm2MySQL
                Return prm2
        End Select
    End Function

    Public Function param3()
        Select Case DatabaseID()
            Case 1, 2, 17, 18
                prm3 = prm3SQL
                Return prm3
            Case 0, 16
                prm3 = prm3SQLite
                Return prm3
            Case 3, 4, 19, 20
                prm3 = prm3MySQL
                Return prm3
        End Select
    End Function

    Public Function param4()
        Select Case DatabaseID()
            Case 1, 2, 17, 18
                prm4 = prm4SQL
                Return prm4
            Case 0, 16
                prm4 = prm4SQLite
                Return prm4
            Case 3, 4, 19, 20
                prm4 = prm4MySQL
                Return prm4

        End Select
    End Function

    ''' <summary>
    ''' Builds the connection string for the current provider. An unlisted licence type leaves the
    ''' Select without a Return, so the result is Nothing.
    ''' </summary>
    Public Function Datenbankstring()

        Select Case DatabaseID()
            Case 0, 16 ' SQLITE

                ' Any exception while reading the INI file is swallowed by the empty Catch.
                ' Control then leaves the Select, and the function returns Nothing.
                Try
                    Dim string_storage As String
                    string_storage = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\EquusCRMconfig.ini"
                    Dim Inidatei As New INIDatei(string_storage)

                    ' Reads Path from section DatabasepathSQLITE, with a single space as the
                    ' default. FailIfMissing=true makes opening fail instead of creating a new
                    ' file when the path is wrong. Example: Path C:\Data\crm.db gives "Data
                    ' Source=C:\Data\crm.db;FailIfMissing=true;Cache Size=200000000;".
                    Datenbank = "Data Source=" & Inidatei.WertLesen("DatabasepathSQLITE", "Path", " ", 1024) & ";FailIfMissing=true;Cache Size=200000000;"

                    Return Datenbank
                Catch ex As Exception
                End Try

            Case 1, 2, 17, 18  ' MS SQL Server
                Dim string_storage As String
                string_storage = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\EquusCRMconfig.ini"
                Dim Inidatei As New INIDatei(string_storage)
                Datenbank = "Server=.\SQLEXPRESS;Database=CRM;Trusted_Connection=Yes;"
                ' Replaces the string with the whole Path value from section DatabasepathMSSQL,
                ' passing the same SQLEXPRESS string as WertLesen's default argument.
                Datenbank = Inidatei.WertLesen("DatabasepathMSSQL", "Path", "Server=.\SQLEXPRESS;Database=CRM;Trusted_Connection=Yes;", 1024)
                Return Datenbank

            Case 3, 4, 19, 20
                Dim string_storage As String
                string_storage = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\EquusCRMconfig.ini"
                Dim Inidatei As New INIDatei(string_storage)
                Dim Crypt As New AEScrypt

                Dim Server As String
                Dim Database As String
                Dim Username As String
                Dim Password As String

                ' Lizenzprüfung is called on this new Lizenz before its AES_Key and AES_Salt are
                ' copied into the AEScrypt.
                Dim Lizenz As New Lizenz
                Lizenz.Lizenzprüfung()
                Crypt.Key = Lizenz.AES_Key
                Crypt.Salt = Lizenz.AES_Salt

                ' Server, database and user name default to localhost, equuscrm and root. The user
                ' key is spelled Usename, and the INI file must use that same spelling.
                Server = Inidatei.WertLesen("DatabaseMYSQL", "Server", "localhost", 1024)
                Database = Inidatei.WertLesen("DatabaseMYSQL", "Datenbank", "equuscrm", 1024)
                Username = Inidatei.WertLesen("DatabaseMYSQL", "Usename", "root", 1024)
                ' The stored Passwort value is decrypted with the licence key and salt, and the
                ' server name is passed as a second argument. Changing Server in the INI file
                ' therefore also changes that input to DecryptString.
                Password = Crypt.DecryptString(Inidatei.WertLesen("DatabaseMYSQL", "Passwort", "", 1024), Server)

                ' Reuses the Database variable to hold the finished string. Example: server db1,
                ' database crm, user app and password pw give "Data
                ' Source=db1;Database=crm;UID=app;Password=pw;".
                Database = "Data Source=" & Server & ";Database=" & Database & ";UID=" & Username & ";Password=" & Password & ";"
                Return Database

        End Select
    End Function
End Class
