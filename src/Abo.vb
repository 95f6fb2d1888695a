' Shows the recurring postings (table Posten_Auto) booked on the current horse card, and keeps a
' small per-card record of owner, pass and deposit flags and remark texts. The host sets the card
' ID, user ID and rights string through the IPlugin members; the Load event then binds the owner
' combo, reads the stored record into the controls and fills the posting grid, in that order. All
' database work runs over the shared conn/cmd/reader fields that DBconnect fills, with a second
' connection set for lookups made while the first reader is open. Edits to the record are written
' back as one semicolon-separated string in Kontakt.PlugInString, but only once FirstStart has
' been cleared at the end of loading. Posting dialogs opened from this control are modal, and the
' grid is reloaded after each one closes.
Imports System.Drawing.Printing
Imports System.Globalization
Imports PluginShared
Imports ReportPrinting
Imports CRM

<PluginInfoAttribute(Name:="Abo-Liste EquusCRM",
                     Description:="Terminierte Posten in der Pferdekarte als Abo-Liste anzeigen",
                     Url:="http://www.crm-vendor.example")>
Public Class Abo
    Inherits System.Windows.Forms.UserControl
    Implements PluginShared.IPlugin

#Region "Deklarationen"

    '=====Deklarationen====================================================================
    Private FormID As Int32 = 5204
    ''' <summary>
    ''' Rights string indexed by position; handlers compare single positions (42, 69, 70, 71)
    ''' against "N" to refuse an action. Until SetUserRights replaces it, every slot holds the
    ''' default Char, never "N", so nothing is refused.
    ''' </summary>
    Private UserRechteString(9999) As Char
    ''' <summary>
    ''' Holds the ID of the card this control is shown on; it filters Posten_Auto by ID_Pferd and is
    ''' the row in Kontakt whose PlugInString is read and written. The initial 0 is converted
    ''' implicitly to the string "0".
    ''' </summary>
    Private ID_Kontakt As String = 0
    Private User_ID As String = 0
    Private ID_Medi As String = 0
    Private Status As String = 2
    Private PlugIn_String As String
    Private ID_Kontaktauswahl As String
    Private Checkbox_Pferdepass As String
    ''' <summary>
    ''' While True, Create_PlugIn_String and Set_PluginString do nothing, so control changes made
    ''' during loading (binding the combo, setting checkboxes and texts from the stored string) are
    ''' not written back to the database. main_Load clears it as its last step.
    ''' </summary>
    Private FirstStart As Boolean = True
    Private index As Int32
    Private terminindex As Int32
    Public SQL_DRUCKEN As Object
    Private Kontaktauswahl_ID_Kontakt As Integer = 0
#End Region


#Region "Datenbankverbindung & Declaration"
    '========================================================================
    'DB Connection
    '========================================================================
    Dim conn As Object
    ''' <summary>
    ''' The second and third connection sets come from the same DBinterface call as the first;
    ''' LadePostenAutoListe uses conn2/cmd2 for a name lookup per row while the reader on conn is
    ''' still open.
    ''' </summary>
    Dim conn2 As Object
    Dim conn3 As Object

    Dim cmd As Object
    Dim cmd2 As Object
    Dim cmd3 As Object
    Dim reader As Object
    Dim reader2 As Object
    Dim reader3 As Object

    Dim DatenbankString As String
    Public Datenbank As String

    Private DatenbankStatus As String

    ''' <summary>
    ''' Every call creates a new DBinterface and replaces all nine connection, command and reader
    ''' fields plus the connection string, so a method that calls it discards whatever objects the
    ''' fields held before.
    ''' </summary>
    Function DBconnect()

        '========================================================================
        'DB Connection
        '========================================================================
        Dim MyDBconnector As New DBinterface
        conn = MyDBconnector.Connection_1()
        cmd = MyDBconnector.Command_1()
        reader = MyDBconnector.DataReader_1()
        conn2 = MyDBconnector.Connection_2()
        cmd2 = MyDBconnector.Command_2()
        reader2 = MyDBconnector.DataReader_2()
        conn3 = MyDBconnector.Connection_3()
        cmd3 = MyDBconnector.Command_3()
        reader3 = MyDBconnector.DataReader_3()

        DatenbankString = MyDBconnector.Datenbankstring

    End Function

    ' Fügt dem Befehl einen benannten Parameter hinzu
    Private Sub SetParameter(ByVal command As Object, ByVal name As String, ByVal value As Object)
        ' The parameter is built by the command's own CreateParameter, so the same code works for
        ' whatever provider DBinterface hands out; callers clear Parameters first, because the
        ' command object is reused across queries.
        Dim parameter As Object = command.CreateParameter()
        parameter.ParameterName = name
        parameter.Value = value
        command.Parameters.Add(parameter)
    End Sub


    ''' <summary>
    ''' The steps run in a fixed order: connections first, then the combo must be bound before
    ''' Read_Plugin_String sets its SelectedValue, and the list is filled last.
    ''' </summary>
    Private Sub main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DBconnect()
        Datenbank = DatenbankString
        Try
            Dim benutzerinfo As New BenutzerInfo

        Catch ex As Exception
            Dim counter2 As Int32 = 0
            Do
                counter2 = counter2 + 1
            Loop Until counter2 > 9999
        End Try
        BindCombo_Kontakte()
        ' Reads the stored record of the current card into the combo, checkboxes and text boxes;
        ' FirstStart is still True here, so the events this raises do not save anything.
        Read_Plugin_String(ID_Kontakt)
        LadePostenAutoListe()
        ' From here on, changes in the record controls are written to Kontakt.PlugInString.
        FirstStart = False
    End Sub

    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Long)
#End Region


    ''' <summary>
    ''' Only builds the designer controls; database setup happens in the Load event or in
    ''' Initialize.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Liste der Abo´s
    ''' </summary>
    ''' <remarks></remarks>
    Public Function LadePostenAutoListe() As Object
        '========================================================================
        'variablen Declaration
        '========================================================================
        Dim index As Int32
        ' The grid is cleared and its ten columns redefined on every call, so the method can be
        ' called again after any change to reload the list; gesamt accumulates the gross amount of
        ' each row shown.
        Dim gesamt As Double

        '========================================================================
        ' DataGrid_Postenliste verwalten.
        '========================================================================
        DataGrid_Postenliste.Rows.Clear()                          ' "Aufräumen"
        DataGrid_Postenliste.ColumnCount = 10                      ' Anzahl der zu verwendeten Spalten
        With DataGrid_Postenliste
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            .RowHeadersVisible = False
            ' Wrapping is needed because the date column holds several lines joined by vbNewLine.
            .DefaultCellStyle.WrapMode = DataGridViewTriState.True

            .Columns(0).Name = "ID_Posten"
            .Columns(1).Name = "Startdatum"
            .Columns(2).Name = "E/A"
            .Columns(3).Name = "Buchungstext"
            .Columns(4).Name = "Menge"
            .Columns(5).Name = "ME"
            .Columns(6).Name = "Mwst"
            .Columns(7).Name = "Betrag"
            .Columns(8).Name = "Postentyp"
            .Columns(9).Name = "gebucht auf"

            .Columns(1).Width = 60
            .Columns(2).Width = 70
            .Columns(3).Width = 250
            .Columns(4).Width = 60
            .Columns(5).Width = 60
            .Columns(6).Width = 60
            .Columns(7).Width = 60
            .Columns(8).Width = 100
            .Columns(9).Width = 100

            ' Column 0 holds the ID_PA key that the delete and edit handlers read from the current
            ' row, so it must stay first even though it is hidden.
            .Columns(0).Visible = False
            .Columns(2).Visible = False
            .Columns(8).Visible = False
            .Columns(9).Visible = False
            '"gebucht auf spalte Ansprechpartner"

            .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
            .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
            .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
            .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
            .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

            .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(5).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(6).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(7).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(8).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(9).SortMode = DataGridViewColumnSortMode.NotSortable

            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False

        End With
        Dim i As Int32 = 0

        Dim sqlstring As String
        ' With "Alle" checked every posting of the card is listed; otherwise only those whose
        ' EndetUNIXDatum is today's timestamp or later, so expired postings are hidden.
        If CheckBox_Alle.Checked = True Then
            sqlstring = "SELECT * FROM Posten_Auto where ID_Pferd = @id_pferd order by Postentext;"
        Else
            sqlstring = "SELECT * FROM Posten_Auto where ID_Pferd = @id_pferd and EndetUNIXDatum >= @endet  order by Postentext ;"

        End If

        Try
            conn.ConnectionString = Datenbank
            cmd.Connection = conn
            conn.Open()
            cmd.CommandText = sqlstring
            ' cmd is shared with other methods, so parameters from the previous query are removed
            ' before new ones are added.
            cmd.Parameters.Clear()
            SetParameter(cmd, "@id_pferd", ID_Kontakt)
            If CheckBox_Alle.Checked = False Then
                ' The end-date filter is passed as the timestamp GetTimestamp returns for today,
                ' matching the UNIX-style EndetUNIXDatum column.
                SetParameter(cmd, "@endet", GetTimestamp(Date.Today))
            End If
            reader = cmd.ExecuteReader
            Dim rows As DataGridViewRowCollection = DataGrid_Postenliste.Rows
            If reader.HasRows Then
                While reader.Read
                    ' Owner contact of this posting; its name is fetched per row from Kontakt over
                    ' the second connection and shown in the hidden "gebucht auf" column.
                    Dim _Besitzer_ID_Kontakt As Object = reader.Item("ID_Kontakt")
                    '-----------------------------------------------------------------------------

                    Dim _Postendatum As Date = reader.Item("Datum")
                    Dim _endetdatum As Date = reader.Item("EndetDatum")
                    Dim _Brutto As String = reader.Item("Bruttobetrag")
                    Dim _Ansprechpartner As String
                    Dim _Faellig As Int32 = reader.Item("Faellig")
                    Dim _termin As String
                    Try
                        ' This lookup runs once per posting row with its own open and close on
                        ' conn2, because the reader on conn stays open during the loop.
                        Dim sqlstring_kontaktname As String = "SELECT Namen from Kontakt where ID_Kontakt = @id_kontakt"
                        conn2.ConnectionString = Datenbank
                        cmd2.Connection = conn2
                        conn2.Open()
                        cmd2.CommandText = sqlstring_kontaktname
                        cmd2.Parameters.Clear()
                        SetParameter(cmd2, "@id_kontakt", _Besitzer_ID_Kontakt)
                        reader2 = cmd2.ExecuteReader
                        While reader2.read
                            _Ansprechpartner = reader2.Item("Namen")
                        End While
                        reader2.Close()

                        ' The format "#.#0" has no leading zero, so an amount below 1 would lose
                        ' its integer digit; such values keep the default ToString instead.
                        ' Example: 12.5 becomes "12.50" (with the current culture's decimal
                        ' separator) while 0.5 stays "0.5".
                        Dim Bruttowert As Double = CDbl(_Brutto)
                        If Bruttowert < 1 Then
                            _Brutto = Bruttowert.ToString
                        Else
                            _Brutto = Bruttowert.ToString("#.#0")
                        End If
                        ' Faellig maps 0 to monthly, 1 to yearly and 2 to daily; the text is
                        ' appended to the date cell.
                        Select Case _Faellig
                            Case 0
                                _termin = "Monatlich"
                            Case 1
                                _termin = "Jährlich"
                            Case 2
                                _termin = "Täglich"

                        End Select

                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Fehler: Postenliste - Ermitteln des Kontakt", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        reader2.Close()
                        conn2.Close()
                    Finally
                        conn2.Close()
                    End Try


                    ' In "Alle" mode the date cell shows start date, end date and interval on
                    ' three lines; otherwise only start date and interval, since every listed
                    ' posting is still running.
                    If CheckBox_Alle.Checked = True Then
                        rows.Add(reader.Item("ID_PA"),
                                 _Postendatum.ToShortDateString & vbNewLine & _endetdatum.ToShortDateString & vbNewLine & _termin,
                                 GetBuchungsartString(reader.Item("Buchungsart")),
                                 reader.Item("Postentext"),
                                 reader.Item("Menge"),
                                 reader.Item("ME"),
                                 reader.Item("MWST") & " %",
                                 _Brutto & " €",
                                 GetPostenTypString(reader.Item("Postentyp")),
                                 _Ansprechpartner)

                    Else
                        rows.Add(reader.Item("ID_PA"),
                                 _Postendatum.ToShortDateString & vbNewLine & _termin,
                                 GetBuchungsartString(reader.Item("Buchungsart")),
                                 reader.Item("Postentext"),
                                 reader.Item("Menge"),
                                 reader.Item("ME"),
                                 reader.Item("MWST") & " %",
                                 _Brutto & " €",
                                 GetPostenTypString(reader.Item("Postentyp")),
                                 _Ansprechpartner)
                    End If

                    ' i counts the rows added so far, so it equals the index of the new row; even
                    ' rows get a light grey and odd rows white for striping.
                    If i Mod 2 = 0 Then
                        DataGrid_Postenliste.Rows(i).DefaultCellStyle.BackColor = Color.FromArgb(245, 245, 245)
                    Else
                        DataGrid_Postenliste.Rows(i).DefaultCellStyle.BackColor = Color.FromArgb(255, 255, 255)
                    End If
                    ' _Brutto is a string here and is converted back to Double by the addition,
                    ' using the current culture, so its formatting above must stay parseable.
                    gesamt = gesamt + _Brutto
                    i = i + 1
                End While
            End If
            reader.Close()
            rows = Nothing
        Catch ex As Exception
            MsgBox(ex.Message)
            reader.Close()
        Finally
            conn.Close()
        End Try

        ' The total is formatted as German currency and then stripped of the euro sign and plain
        ' spaces. Example: 1234.5 becomes "1.234,50 €" and then "1.234,50".
        Dim cultureinfo_1 As New Globalization.CultureInfo("de-DE")
        Dim CurrencyString_GESAMT As String = gesamt.ToString("C", cultureinfo_1)
        CurrencyString_GESAMT = CurrencyString_GESAMT.Replace("€", "")
        CurrencyString_GESAMT = CurrencyString_GESAMT.Replace(" ", "")
        Label_Gesamt.Text = CurrencyString_GESAMT


        Try
            ' index here is the local declared at the top of this method, not the field, and it is
            ' not assigned anywhere in this method, so it is 0 and the selection is cleared.
            If index <> 0 Then
                DataGrid_Postenliste.CurrentCell = DataGrid_Postenliste.Item(3, index)
            Else
                DataGrid_Postenliste.ClearSelection()
            End If
        Catch
            ' If selecting the remembered row failed, the selection is cleared when that row lies
            ' beyond the list, otherwise the row before it is tried.
            If index + 1 > DataGrid_Postenliste.Rows.Count Then
                DataGrid_Postenliste.ClearSelection()
            Else

                Try
                    DataGrid_Postenliste.CurrentCell = DataGrid_Postenliste.Item(3, index - 1)
                Catch ex As Exception

                End Try
            End If
        End Try

    End Function

#Region "Plugin Definitionen"
    'Das ist der Container um uns herum
    Public Function GetView() As System.Windows.Forms.Control Implements PluginShared.IPlugin.GetView
        ' The control itself is what the host embeds.
        Return Me
    End Function

    Public Function GetTitle() As String Implements PluginShared.IPlugin.GetTitle
        Return "Abo-Liste 2.0.0"
    End Function

    Public Function GetMenuTitle() As String Implements PluginShared.IPlugin.GetMenuTitle
        Return "Auflistung terminierter Posten und Zusatzinformationen in der Pferdekarte"
    End Function

    Function GetFormID() As Integer Implements PluginShared.IPlugin.GetFormID
        ' Fixed form ID 5204 reported to the host.
        Return FormID
    End Function
    Function SetID(ByVal id As Integer) As Integer Implements PluginShared.IPlugin.SetID
        ' The integer card ID is stored as a string in ID_Kontakt and converted back for the
        ' return value.
        ID_Kontakt = id
        Return ID_Kontakt
    End Function

    ''' <summary>
    ''' Empty body, so the default Date is returned and the value passed in is ignored; the same
    ''' holds for SetEndDatum.
    ''' </summary>
    Public Function SetStartDatum(ByVal sdate As Date) As Date Implements PluginShared.IPlugin.SetStartDatum

    End Function

    Public Function SetEndDatum(ByVal edate As Date) As Date Implements PluginShared.IPlugin.SetEndDatum

    End Function

    Public Function SetUserIdentID(ByVal Userid As Integer) As Integer Implements PluginShared.IPlugin.SetUserIdentID
        User_ID = Userid
        Return User_ID
    End Function

    ''' <summary>
    ''' The host's array replaces the 10000-slot default, so the rights checks index into whatever
    ''' length the host supplies.
    ''' </summary>
    Public Function SetUserRights(ByVal Rights() As Char) As Char() Implements PluginShared.IPlugin.SetUserRights
        UserRechteString = Rights
        Return UserRechteString
    End Function

    ''' <summary>
    ''' Opens connections and binds the owner combo without reading the record or filling the grid;
    ''' those happen in the Load event.
    ''' </summary>
    Public Sub Initialize() Implements PluginShared.IPlugin.Initialize
        DBconnect()
        BindCombo_Kontakte()
    End Sub

    Public Sub SetService(ByVal service As PluginShared.IPluginServiceProvider) Implements PluginShared.IPlugin.SetService

    End Sub
#End Region

#Region "Bindung Datenvordefinitionen"

    Private Function BindCombo_Kontakte() As Object
        ' Für die Verbindung per DatenGrid Element oder Combobox mit der Datenbank kann eine Normale datenbank abffrage nicht verwendet 
        ' werden, hierzu ist eine vordefinition über ein Dataset nötig welches die Infos der Datenbank entsprechend umwandelt und an die 
        'Bindung weiter gibt.
        ' Declaration der Strings für die Datenbankverbindung und die CMD

        ' Zuerst wird ein Neues Dataset erzeugt und die Verbindung in DBconnector hergestellt.

        DBconnect()
        'Es muss ein Neues Datenset erzeugt werden
        Dim datenset As New DataSet("BindingCombo")


        ' Bei der Bindung muss immer ein Tabellendefinition erzeugt werden die Tabellendefinition muss exakt den an zu zeigenden Tabellenspalten
        ' der SQL Query Entsprechen

        Dim TabelleBindung As New DataTable("Bind")
        Dim Column As DataColumn

        Column = New DataColumn("ID_Kontakt")         ' Es wird eine Tbellen Spalte definiert, die Daten in der neuen Tabellenspalte
        Column.DataType = GetType(System.Int32)        ' müssen vom typ her den eigentlichen Daten enstprechen.
        TabelleBindung.Columns.Add(Column)

        Column = New DataColumn("Namen")         ' In dieser zweiten Tabllenspalte kann FirstName oder LastName stehen, weil es
        Column.DataType = GetType(System.String)        ' für die Bindung nicht darauf ankommt. Nur der Datentyp in der Tabellenspalte 
        TabelleBindung.Columns.Add(Column)              ' darf nicht von dem der Original Datenbank abweichen.

        datenset.Tables.Add(TabelleBindung)            ' Nun kann die Tabelle mit der zuvor ind er Datenbank erzeugten zusammen gefügt

        ' Only contacts with Status '0' or '1' are offered as owners, sorted by name.
        Dim sqlstring = "SELECT  ID_Kontakt,Namen FROM Kontakt where Status = '0' or Status = '1' order by Namen asc"
        '                                                                         ^^^^^^^^^^^^^ --> hier wird der typ definiert z.B. Kontakt
        Try
            conn.ConnectionString = DatenbankString
            cmd.Connection = conn
            conn.Open()
            cmd.CommandText = sqlstring
            reader = cmd.ExecuteReader
            Dim hasrows As Boolean = reader.HasRows
            ' Row 0 is a "Bitte wählen" placeholder with ID 0; Read_Plugin_String and its error
            ' path select ID 0 to show it. It is added only after the query has run.
            TabelleBindung.Rows.Add(0, "Bitte wählen")

            If hasrows Then
                While reader.Read
                    ' Tabellenspalten und dazugehöriger Wert werden in die Dataset Tabelle eingefügt und an die Combobox gebunden.
                    TabelleBindung.Rows.Add(reader.Item("ID_Kontakt"), reader.Item("Namen"))
                End While
            End If
            reader.Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Fehler: Funktion BindCombo_Pferde_Kontakte()", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            conn.Close()
        End Try
        With Me.ComboBox_Besitzer
            ' Nun wird die Binding Combo gefüllt hierzu wird mit Datasource das Dataset angegeben.
            .DataSource = datenset.Tables.Item("Bind")

            'DisplayMember gibt an welches Feld aus dem Dataset angezeigt werden soll ID_... Feed , also die ID wird nicht angezeigt
            .DisplayMember = "Namen"
            ' Dies ist der als eigentliche Value Member Information verwendete Wert 
            'die eigentlich hinterlegt ist, in diesem Fall die ID des jeweiligen FEedes
            .ValueMember = "ID_Kontakt"
            ' Clears the shown text after binding, so the Text check in Button2_Click finds it
            ' empty until an owner is selected.
            .Text = String.Empty

        End With

    End Function

    ''' <summary>
    ''' A change of owner saves the whole record string at once, including all other fields, through
    ''' Create_PlugIn_String.
    ''' </summary>
    Private Sub ComboBox_Besitzer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Besitzer.SelectedIndexChanged
        If UserRechteString(42) = "N" Then
            MessageBox.Show("Sie besitzen hierfür keine Benutzerrechte!", "Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Create_PlugIn_String()
    End Sub

    ''' <summary>
    ''' One handler serves both the pass and the deposit checkbox; either change rewrites the full
    ''' record.
    ''' </summary>
    Private Sub CheckBox_Pass_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_Pass.CheckedChanged, CheckBox_Kaution.CheckedChanged
        If UserRechteString(42) = "N" Then
            MessageBox.Show("Sie besitzen hierfür keine Benutzerrechte!", "Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Create_PlugIn_String()
    End Sub
#End Region

    'Neuen Artikel erzeugen um diesen unter "Artikel Stecken lassen" zu setzen.
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Right 69 is needed to create a new recurring posting.
        If UserRechteString(69) = "N" Then
            MessageBox.Show("Sie besitzen hierfür keine Benutzerrechte!", "Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim Fenster As New Posten_neu
        Fenster.BindCombo_Kontakte()
        Fenster.ComboBox_Kontakt.SelectedIndex = 0
        Fenster.ComboBox_Buchungsart.SelectedIndex = 0
        Fenster.BindComboZahlart()
        Fenster.BindCombo_MWST()
        Fenster.BindComboMandant()
        Fenster.BindComboMandant()
        ' The dialog is preset for a recurring posting: Fälligkeit index 2, the auto-posting
        ' option ticked and locked, and the horse combo set to the current card.
        Fenster.ComboBox_Fälligkeit.SelectedIndex = 2
        Fenster.CheckBox_Widerruf.Checked = True
        Fenster.Button_Artikel_wählen.Visible = True
        Fenster.ToolStripButton_Ändern.Visible = False
        Fenster.ToolStripSeparator1.Visible = False

        Fenster.GroupBox_Auto_Posten.Enabled = True
        Fenster.CheckBox_Auto_Posten.Checked = True
        Fenster.CheckBox_Auto_Posten.Enabled = False

        ' SelectedValue is set from the string ID_Kontakt; the combo in Posten_neu decides how the
        ' value matches.
        Fenster.ComboBox_Pferd.SelectedValue = ID_Kontakt

        Fenster.ShowDialog()
        ' ShowDialog blocks until the dialog closes, so the reload shows the posting just created.
        LadePostenAutoListe()
    End Sub

    Private Sub PostenLöschenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PostenLöschenToolStripMenuItem.Click
        If UserRechteString(71) = "N" Then
            MessageBox.Show("Sie besitzen hierfür keine Benutzerrechte!", "Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If DataGrid_Postenliste.CurrentRow Is Nothing Then
            Exit Sub
        End If
        Dim deletecounter As Int32 = 0
        ' The key comes from hidden column 0 (ID_PA) of the current row; a row without a value
        ' there would fail on ToString.
        Dim ID_Artikel = DataGrid_Postenliste.CurrentRow.Cells(0).Value.ToString
        Dim result As Int32 = MsgBox("Wollen Sie den ausgewählten Datensatz wirklich löschen?", MsgBoxStyle.YesNo)
        If result = MsgBoxResult.No Then
            Exit Sub
        End If


        Try
            conn.ConnectionString = Datenbank
            cmd.Connection = conn
            conn.Open()
            cmd.CommandText = "delete from Posten_Auto where ID_PA = @id_pa"
            cmd.Parameters.Clear()
            SetParameter(cmd, "@id_pa", ID_Artikel)
            ' ExecuteNonQuery returns the number of deleted rows; the confirmation appears only
            ' when at least one row was removed, and the list is reloaded in either case.
            deletecounter = cmd.ExecuteNonQuery
            If deletecounter > 0 Then
                MessageBox.Show("Datensatz wurde gelöscht!", "Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Fehler: LöschenPostenAuto", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            conn.Close()
        Finally
            conn.Close()
        End Try
        LadePostenAutoListe()

    End Sub

    ''' <summary>
    ''' Also bound to leaving the grid, so moving focus out of the list saves the record as well.
    ''' </summary>
    Private Sub TextBox_Bemerkung_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_Bemerkung.Leave, DataGrid_Postenliste.Leave
        If UserRechteString(42) = "N" Then
            MessageBox.Show("Sie besitzen hierfür keine Benutzerrechte!", "Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Create_PlugIn_String()
    End Sub

    Private Sub RichTextBox_Bemerkungen_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RichTextBox_Bemerkungen.Leave
        If UserRechteString(42) = "N" Then
            MessageBox.Show("Sie besitzen hierfür keine Benutzerrechte!", "Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Create_PlugIn_String()
    End Sub

    Private Sub Button_Zähler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Zähler.Click
        If UserRechteString(42) = "N" Then
            MessageBox.Show("Sie besitzen hierfür keine Benutzerrechte!", "Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        DBconnect()
        Dim zähler As Decimal = NumericUpDown_Zähler.Value
        ' The stored value is one less than the number entered. Example: entering 1000 writes 999.
        zähler = zähler - 1
        Try
            conn.ConnectionString = DatenbankString
            cmd.Connection = conn
            conn.Open()
            ' The statement has no WHERE clause, so Nummer is set in every row of Rechnung.
            cmd.CommandText = "Update Rechnung Set Nummer = @nummer;"
            cmd.Parameters.Clear()
            SetParameter(cmd, "@nummer", CStr(zähler))
            ' The command text is shown in a message box before the update runs.
            MessageBox.Show(cmd.CommandText.ToString, "Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Information)
            cmd.ExecuteNonQuery()
            MessageBox.Show("Zähler wurde geändert!", "Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Fehler beim Zähler setzen!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            conn.Close()
        End Try


    End Sub

#Region "Pluginstring erzeugen"


    Private Sub GroupBox_Terminliste_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox_Terminliste.Leave
        If UserRechteString(42) = "N" Then
            MessageBox.Show("Sie besitzen hierfür keine Benutzerrechte!", "Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Create_PlugIn_String()
    End Sub

    Private Sub TextBox_GAG_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_GAG.Leave
        If UserRechteString(42) = "N" Then
            MessageBox.Show("Sie besitzen hierfür keine Benutzerrechte!", "Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Create_PlugIn_String()
    End Sub



#End Region

    ''' <summary>
    ''' Reloads the grid so it switches between all postings and only running ones.
    ''' </summary>
    Private Sub CheckBox_Alle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_Alle.CheckedChanged
        LadePostenAutoListe()
    End Sub

    Private Sub DataGrid_Postenliste_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid_Postenliste.CellDoubleClick
        ' Right 70 is needed to edit a posting by double-click.
        If UserRechteString(70) = "N" Then
            MessageBox.Show("Sie besitzen hierfür keine Benutzerrechte!", "Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        End If
        If DataGrid_Postenliste.CurrentRow Is Nothing Then
            Exit Sub
        End If
        ' Selektieren des Artikels
        Dim ID_Posten As Integer = DataGrid_Postenliste.CurrentRow.Cells(0).Value.ToString()
        ' Erzeugen eines Neuen Postens
        Dim Fenster As New Posten_neu

        Fenster.DBconnect()
        Fenster.BindCombo_MWST()
        Fenster.BindCombo_Kontakte()
        Fenster.BindComboMandant()
        Fenster.BindComboZahlart()
        Fenster.ComboBox_Kontakt.SelectedIndex = 0
        Fenster.ComboBox_Buchungsart.SelectedIndex = 0
        ' Fälligkeit and the auto-posting box are locked, so the interval of an existing posting
        ' cannot be changed here.
        Fenster.ComboBox_Fälligkeit.SelectedIndex = 0
        Fenster.Button_Artikel_wählen.Visible = False
        Fenster.CheckBox_Auto_Posten.Enabled = False
        Fenster.ComboBox_Fälligkeit.Enabled = False
        Fenster.ToolStripButton_Buchen.Visible = False
        Fenster.ToolStripSeparator1.Visible = False
        ' Titel des Auftrages ändern
        Fenster.Text = "Terminierten Artikelposten ändern"
        ' LadePostenDetails receives the ID_PA from column 0 and the value 2, then fills the
        ' dialog before it is shown.
        Fenster.LadePostenDetails(ID_Posten, 2)
        Fenster.ShowDialog()
        LadePostenAutoListe()
    End Sub

    Private Sub Button_Auswahl_Besitzer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Auswahl_Besitzer.Click
        If UserRechteString(42) = "N" Then
            MessageBox.Show("Sie besitzen hierfür keine Benutzerrechte!", "Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Keeps the currently selected owner ID in Kontaktauswahl_ID_Kontakt before the selection
        ' dialog opens.
        Kontaktauswahl_ID_Kontakt = ComboBox_Besitzer.SelectedValue
        Dim K_auswahl As New Kontakte_Auswahl()
        ' The selection dialog runs modally with Status 1; the result is read afterwards from the
        ' clipboard.
        K_auswahl.Status = 1
        K_auswahl.ShowDialog()
        ' The chosen ID is taken from the clipboard text after the dialog closes. A text of "0",
        ' or one that is no number, leaves the combo unchanged.
        sender.tag = Clipboard.GetText()
        Dim gewählt As Integer
        If Integer.TryParse(sender.tag.ToString, gewählt) AndAlso gewählt <> 0 Then
            ComboBox_Besitzer.SelectedValue = gewählt
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim ID_Kontakt As Int32
        Dim Fenster As New Kontakt

        ' SelectedValue is the ID_Kontakt of the bound row; the placeholder row yields 0.
        ID_Kontakt = ComboBox_Besitzer.SelectedValue
        ' The contact card opens only when a contact name is shown, not for the placeholder row.
        If ComboBox_Besitzer.Text <> String.Empty AndAlso ID_Kontakt <> 0 Then
            Fenster.id(ID_Kontakt)
            Fenster.Show()
            Fenster.KontaktDetails()
        End If

    End Sub


    Function Create_PlugIn_String() As Object
        If FirstStart = False Then
            ' Defaults used when building the record; the pass and deposit flags are stored as "J"
            ' or "N".
            Dim _ID_Kontakt As String = 0
            Dim _Pferdepass As String = "N"
            Dim _Kaution_bezahlt As String = "N"
            ' Semicolons in the texts are replaced by spaces because the record is split on ";"
            ' when read, and an extra separator would shift every later field.
            Dim _Bemerkung As String = TextBox_Bemerkung.Text.Replace(";", " ")
            Dim _Bemerkung_lang As String = RichTextBox_Bemerkungen.Text.Replace(";", " ")
            Dim _GAG As String = TextBox_GAG.Text.Replace(";", " ")

            ' String zusammenbauen 
            Dim Daten As String = ";"
            '-----------------------------------------------------------------------------------

            If CheckBox_Pass.Checked = True Then
                _Pferdepass = "J"
            Else
                _Pferdepass = "N"
            End If
            If CheckBox_Kaution.Checked = True Then
                _Kaution_bezahlt = "J"
            Else
                _Kaution_bezahlt = "N"
            End If

            ' The record is saved on the card ID_Kontakt, and its first field is the selected
            ' owner's ID. Example: owner 17, pass ticked, remark "ruhig", empty long remark,
            ' deposit not paid, GAG "x" gives "17;J;ruhig;;N;x".
            _ID_Kontakt = ComboBox_Besitzer.SelectedValue

            '-----------------------------------------------------------------------------
            'Datenbankabfrage -> UPDATE
            '-----------------------------------------------------------------------------
            Set_PluginString(ID_Kontakt, _ID_Kontakt & Daten & _Pferdepass & Daten & _Bemerkung & Daten & _Bemerkung_lang & Daten & _Kaution_bezahlt & Daten & _GAG)
        End If
    End Function

    ''' <summary>
    ''' Does nothing while FirstStart is True; otherwise overwrites Kontakt.PlugInString of the
    ''' given ID with the whole string.
    ''' </summary>
    Function Set_PluginString(ByVal id_kontakt As String, ByVal plugstring As String) As Object
        If FirstStart = False Then
            ' Connections are recreated here, replacing the shared fields, before the update runs.
            DBconnect()
            '-----------------------------------------------------------------------------
            '-----------------------------------------------------------------------------
            'Datenbankabfrage -> UPDATE
            '-----------------------------------------------------------------------------

            Try
                conn.ConnectionString = DatenbankString
                cmd.Connection = conn
                conn.Open()
                ' Both values go in as parameters, so the free text in the record needs no
                ' escaping.
                cmd.CommandText = "Update Kontakt set PlugInString =  @pluginstring WHERE ID_Kontakt = @id_kontakt ;"
                cmd.Parameters.Clear()
                SetParameter(cmd, "@pluginstring", plugstring)
                SetParameter(cmd, "@id_kontakt", id_kontakt)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Fehler beim ändern des PlugIn String!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                conn.Close()
            End Try
        End If
    End Function

    ''' <summary>
    ''' Reads the record of the given card and fills the owner combo, two checkboxes and three text
    ''' boxes from its six fields.
    ''' </summary>
    Function Read_Plugin_String(ByVal id_kontakt As String) As Object
        ' Einlesen der Stammdaten in die Textboxen

        Dim _Pferdepass As String = "N"
        Dim _Kaution_bezahlt As String = "N"
        Dim _Besitzer_ID_Kontakt As Int32 = 0

        DBconnect()

        Try
            Dim eingabe2 As String

            eingabe2 = Nothing

            conn.ConnectionString = DatenbankString
            cmd.Connection = conn
            conn.Open()
            cmd.CommandText = "SELECT ID_Kontakt,PlugInString FROM Kontakt where ID_Kontakt = @id_kontakt;"
            cmd.Parameters.Clear()
            SetParameter(cmd, "@id_kontakt", id_kontakt)
            reader = cmd.ExecuteReader
            While reader.Read


                ' If several rows match, the last one wins; if none match, eingabe2 stays Nothing
                ' and the Split below throws into the inner Catch.
                eingabe2 = reader.Item("PlugInString").ToString
            End While


            reader.Close()
            conn.Close()

            ' Konvertieren der eingelesenen Daten

            Try
                ' Field order: owner ID, pass flag, short remark, long remark, deposit flag, GAG
                ' text, the same order Create_PlugIn_String writes.
                Dim felder As String() = eingabe2.Split(";")

                ' Fields are applied one by one, so a short string sets some controls before
                ' failing. Example: "17;J;Text" sets the owner, the pass flag and the short
                ' remark, then felder(3) throws, and the Catch resets owner and pass.
                _Besitzer_ID_Kontakt = felder(0)
                _Pferdepass = felder(1)
                ComboBox_Besitzer.SelectedValue = _Besitzer_ID_Kontakt
                TextBox_Bemerkung.Text = felder(2)
                RichTextBox_Bemerkungen.Text = felder(3)
                _Kaution_bezahlt = felder(4)
                TextBox_GAG.Text = felder(5)

            Catch ex As Exception
                ' Fallback for a missing or short record: placeholder owner, both flags "N" and a
                ' single space as long remark; the short remark and GAG keep whatever they held.
                ComboBox_Besitzer.SelectedValue = 0
                _Pferdepass = "N"
                RichTextBox_Bemerkungen.Text = " "
                _Kaution_bezahlt = "N"

            End Try
            ' The checkboxes are set after the parsing, from the fields or from the fallback
            ' values, so they always reflect one of the two.
            If _Pferdepass = "J" Then
                CheckBox_Pass.Checked = True

            Else
                CheckBox_Pass.Checked = False
            End If
            If _Kaution_bezahlt = "J" Then
                CheckBox_Kaution.Checked = True

            Else
                CheckBox_Kaution.Checked = False
            End If

        Catch ex As Exception

            ' Errors from opening or querying are swallowed after closing the reader and
            ' connection, leaving the controls as they were.
            reader.Close()
            conn.Close()
        Finally

        End Try

    End Function
End Class
