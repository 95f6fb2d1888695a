Imports System.Reflection
Imports System.Security.Cryptography
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The settings, licence and database the plug-in reads, made for a test: the ini and the licence
''' file in the common application data folder, a SQLite database made from schema.sql.
''' </summary>
Public Module Umgebung
    Public ReadOnly Ordner As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
    Public ReadOnly IniPfad As String = IO.Path.Combine(Ordner, "EquusCRMconfig.ini")
    Public ReadOnly LizenzPfad As String = IO.Path.Combine(Ordner, "Equus_user.lic")
    Public ReadOnly DbPfad As String = IO.Path.Combine(IO.Path.GetTempPath(), "EquusCRM_test.db")
    Public ReadOnly Key As Byte() = Enumerable.Range(1, 32).Select(Function(i) CByte(i)).ToArray()
    Public ReadOnly Salt As Byte() = Enumerable.Range(100, 16).Select(Function(i) CByte(i)).ToArray()

    ''' <summary>
    ''' A licence file of the given type, accepted through the SA_Tools stand-in's test switch.
    ''' </summary>
    Public Sub LizenzDatei(ByVal typ As Integer, Optional ByVal nummer As String = "DEMO-4711")
        IO.File.WriteAllLines(LizenzPfad, {typ.ToString(), "31.12.2027", nummer, "Reitstall Sonnenhof", Convert.ToBase64String(Key), Convert.ToBase64String(Salt)})
        LicenseAuthorization.NurFuerTests_LizenzAnnehmen = True
    End Sub

    Public Sub Ini(ByVal ParamArray zeilen As String())
        IO.File.WriteAllLines(IniPfad, zeilen)
    End Sub

    ''' <summary>
    ''' The stand-in's scheme, run forwards: what DecryptString turns back into the text.
    ''' </summary>
    Public Function Verschlüsseln(ByVal text As String, ByVal passwort As String) As String
        Dim material As Byte() = Key.Concat(System.Text.Encoding.UTF8.GetBytes(passwort)).ToArray()
        Using ableitung As New Rfc2898DeriveBytes(material, Salt, 1000), aes As Aes = Aes.Create()
            aes.Key = ableitung.GetBytes(32)
            aes.IV = ableitung.GetBytes(16)
            Dim daten As Byte() = System.Text.Encoding.UTF8.GetBytes(text)
            Return Convert.ToBase64String(aes.CreateEncryptor().TransformFinalBlock(daten, 0, daten.Length))
        End Using
    End Function

    ''' <summary>
    ''' Runs SQL with @p0, @p1 … over the plug-in's own DBinterface; gives the first value.
    ''' </summary>
    Public Function Sql(ByVal text As String, ByVal ParamArray werte As Object()) As Object
        Dim db As New DBinterface
        Dim conn = db.Connection_1, cmd = db.Command_1
        conn.ConnectionString = db.Datenbankstring
        cmd.Connection = conn
        conn.Open()
        Try
            cmd.CommandText = text
            cmd.Parameters.Clear()
            For i As Integer = 0 To werte.Length - 1
                Dim p = cmd.CreateParameter()
                p.ParameterName = "@p" & i
                p.Value = werte(i)
                cmd.Parameters.Add(p)
            Next
            Return cmd.ExecuteScalar()
        Finally
            conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Makes the tables from schema.sql and fills them: contacts 1 to 3, horse 7 with its
    ''' extras record, two running postings and an ended one for horse 7, one for horse 8.
    ''' </summary>
    Public Sub Befüllen()
        For Each befehl As String In IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql")).Split(";"c)
            If befehl.Contains("CREATE") Then Sql(befehl)
        Next
        Sql("INSERT INTO Kontakt VALUES (1, 'Bernd Bach', 1, ''), (2, 'Anna Amsel', 0, ''), (3, 'Carla Cello', 2, ''), (7, 'Flocke', 5, @p0)", "2;J;Box 3;lange Bemerkung;N;GAG-7")
        Posten(10, 7, #1/1/2026#, #12/31/2099#, 12.5, 0, "Boxenmiete")
        Posten(11, 7, #2/1/2026#, #12/31/2099#, 0.5, 1, "Einstreu")
        Posten(12, 7, #1/1/2020#, #12/31/2020#, 100, 2, "Weide")
        Posten(13, 8, #1/1/2026#, #12/31/2099#, 40, 0, "Fremdpferd")
        Sql("INSERT INTO Rechnung VALUES (5)")
    End Sub

    Private Sub Posten(ByVal id As Integer, ByVal pferd As Integer, ByVal datum As Date, ByVal endet As Date, ByVal brutto As Double, ByVal faellig As Integer, ByVal text As String)
        Sql("INSERT INTO Posten_Auto VALUES (@p0, @p1, 2, @p2, @p3, @p4, @p5, @p6, 0, @p7, 1, 'Stk', 19, 4)",
            id, pferd, datum, endet, CLng(GetTimestamp(endet)), brutto, faellig, text)
    End Sub

    ''' <summary>
    ''' A fresh SQLite database from the schema, the ini pointing at it, a licence of type 0.
    ''' </summary>
    Public Sub SQLiteDatenbank()
        LizenzDatei(0)
        IO.File.WriteAllBytes(DbPfad, {})
        Ini("[DatabasepathSQLITE]", "Path=" & DbPfad)
        Befüllen()
    End Sub
End Module

''' <summary>
''' Answers the modal dialogs that open while a test acts (message boxes and the host's dialogs),
''' so that nothing hangs, and keeps what each showed.
''' </summary>
Public Class Dialoge
    Implements IDisposable

    Public ReadOnly Texte As New List(Of String)
    Private ReadOnly Antwort As Func(Of Form, DialogResult)
    Private ReadOnly Behandelt As New List(Of Form)
    Private WithEvents Uhr As New Timer With {.Interval = 50}

    Public Sub New(Optional ByVal antwort As Func(Of Form, DialogResult) = Nothing)
        Me.Antwort = If(antwort, Function(f) DialogResult.OK)
        Uhr.Start()
    End Sub

    Private Sub Uhr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Uhr.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.Modal AndAlso Not Behandelt.Contains(f) Then
                Behandelt.Add(f)
                Dim meldung = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Texte.Add(f.Text & ": " & If(meldung Is Nothing, "", meldung.GetValue(f)))
                f.DialogResult = Antwort(f)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Dispose()
    End Sub
End Class

''' <summary>
''' The plug-in in the host stand-in's window, shown so that main_Load runs.
''' </summary>
Public Class Karte
    Implements IDisposable

    Public ReadOnly Abo As New Abo
    Public ReadOnly Fenster As Form

    Public Sub New(Optional ByVal pferd As Integer = 7)
        Fenster = CRM.Start.PluginFenster(Abo, pferd)
        Fenster.Show()
        Application.DoEvents()
    End Sub

    Public ReadOnly Property Zeilen As List(Of String())
        Get
            Return Abo.DataGrid_Postenliste.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)).ToArray()).ToList()
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Fenster.Close()
        Fenster.Dispose()
    End Sub
End Class
