Imports System.Reflection
Imports Xunit

''' <summary>
''' The horse card jobs, through Abo in the host stand-in's window, on a SQLite database made
''' from the schema, behind the licence switch.
''' </summary>
Public Class AboTests
    ''' <summary>
    ''' xUnit makes a new instance for every fact, so each fact starts by rebuilding the database
    ''' through SQLiteDatenbank. The facts open a Karte and drive Abo only through its controls:
    ''' setting Checked or Text, moving focus, PerformClick, or a reflected double click. They then
    ''' check the grid rows through Karte.Zeilen, the stored record of contact 7 through Extras, and
    ''' table contents through Sql. Dialoge collects the texts of dialogs shown in the meantime and,
    ''' when given a function, answers each dialog with what that function returns for its form.
    ''' </summary>
    Public Sub New()
        SQLiteDatenbank()
    End Sub

    ''' <summary>
    ''' The facts tie the semicolon-separated fields to controls: owner ID, Pass flag, short remark,
    ''' long remark, deposit flag and GAG text. For example, "2;J;Box 3;lange Bemerkung;N;GAG-7"
    ''' loads owner 2 with Pass checked and deposit unchecked.
    ''' </summary>
    Private Shared Function Extras() As String
        Return CStr(Sql("SELECT PlugInString FROM Kontakt WHERE ID_Kontakt = 7"))
    End Function

    ''' <summary>
    ''' OnCellDoubleClick is protected, so it is raised through reflection, after CurrentCell is
    ''' moved to the same row.
    ''' </summary>
    Private Shared Sub Doppelklick(ByVal grid As DataGridView, ByVal zeile As Integer)
        grid.CurrentCell = grid.Rows(zeile).Cells(1)
        GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(1, zeile)})
    End Sub

    <Fact>
    Public Sub Laden_fuellt_Besitzerliste_und_Zusatzdaten()
        Using karte As New Karte
            Dim abo = karte.Abo
            ' The placeholder with ID 0 comes first, and the owners follow by name, not by ID:
            ' Anna Amsel (2) comes before Bernd Bach (1).
            Dim namen = CType(abo.ComboBox_Besitzer.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("ID_Kontakt") & " " & r("Namen")).ToArray()
            Assert.Equal({"0 Bitte wählen", "2 Anna Amsel", "1 Bernd Bach"}, namen)
            Assert.Equal(2, abo.ComboBox_Besitzer.SelectedValue)
            Assert.True(abo.CheckBox_Pass.Checked)
            Assert.False(abo.CheckBox_Kaution.Checked)
            Assert.Equal("Box 3", abo.TextBox_Bemerkung.Text)
            Assert.Equal("lange Bemerkung", abo.RichTextBox_Bemerkungen.Text)
            Assert.Equal("GAG-7", abo.TextBox_GAG.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Kurzer_Datensatz_gibt_Standardwerte_und_Laden_schreibt_nichts()
        ' With only two fields, even the ones present are not applied: the owner falls back to 0
        ' and Pass stays unchecked despite "J". The record is also left as it was.
        Sql("UPDATE Kontakt SET PlugInString = @p0 WHERE ID_Kontakt = 7", "1;J")
        Using karte As New Karte
            Assert.Equal(0, karte.Abo.ComboBox_Besitzer.SelectedValue)
            Assert.False(karte.Abo.CheckBox_Pass.Checked)
            Assert.Equal(" ", karte.Abo.RichTextBox_Bemerkungen.Text)
            Assert.Equal("1;J", Extras())
        End Using
    End Sub

    <Fact>
    Public Sub Liste_zeigt_laufende_Posten_und_mit_Alle_auch_beendete()
        Using karte As New Karte
            Dim zeilen = karte.Zeilen
            Assert.Equal(2, zeilen.Count)
            ' The columns are ID, start date with cycle, then sign, text, quantity, unit, VAT,
            ' gross, type and owner. The total of the running postings is 12,50 + 0,50 = 13,00.
            Assert.Equal({"10", "01.01.2026" & vbNewLine & "Monatlich", "E", "Boxenmiete", "1", "Stk", "19 %", "12,50 €", "autom. Buchung", "Anna Amsel"}, zeilen(0))
            Assert.Equal({"11", "01.02.2026" & vbNewLine & "Jährlich", "Einstreu", "0,5 €"}, {zeilen(1)(0), zeilen(1)(1), zeilen(1)(3), zeilen(1)(7)})
            Assert.Equal("13,00", karte.Abo.Label_Gesamt.Text)

            ' Alle adds the ended posting Weide, which shows its end date between start and cycle.
            ' The total rises to 113,00, so Weide counts 100,00.
            karte.Abo.CheckBox_Alle.Checked = True
            zeilen = karte.Zeilen
            Assert.Equal({"Boxenmiete", "Einstreu", "Weide"}, zeilen.Select(Function(z) z(3)))
            Assert.Equal("01.01.2020" & vbNewLine & "31.12.2020" & vbNewLine & "Täglich", zeilen(2)(1))
            Assert.Equal("113,00", karte.Abo.Label_Gesamt.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Zusatzdaten_werden_beim_Aendern_gespeichert()
        Using karte As New Karte
            ' The deposit flag is saved as soon as it changes. The remark is saved only once focus
            ' leaves the box, which is why focus moves and DoEvents runs. Its ";" becomes a space,
            ' so "Box 4; Stall" cannot split the record.
            karte.Abo.CheckBox_Kaution.Checked = True
            Assert.Equal("2;J;Box 3;lange Bemerkung;J;GAG-7", Extras())

            karte.Abo.TextBox_Bemerkung.Select()
            karte.Abo.TextBox_Bemerkung.Text = "Box 4; Stall"
            karte.Abo.CheckBox_Pass.Select()
            Application.DoEvents()
            Assert.Equal("2;J;Box 4  Stall;lange Bemerkung;J;GAG-7", Extras())
        End Using
    End Sub

    <Fact>
    Public Sub Loeschen_fragt_und_entfernt_den_Posten_nur_mit_Ja()
        Dim antwort As DialogResult = DialogResult.No
        ' The confirmation is answered with antwort, read each time a dialog opens. No keeps both
        ' rows, and Yes removes posting 10 from Posten_Auto.
        Using karte As New Karte, dialoge As New Dialoge(Function(f) If(f.Text = "Hinweis", DialogResult.OK, antwort))
            karte.Abo.DataGrid_Postenliste.CurrentCell = karte.Abo.DataGrid_Postenliste.Rows(0).Cells(1)
            karte.Abo.PostenLöschenToolStripMenuItem.PerformClick()
            Assert.Equal(2, karte.Zeilen.Count)

            antwort = DialogResult.Yes
            karte.Abo.DataGrid_Postenliste.CurrentCell = karte.Abo.DataGrid_Postenliste.Rows(0).Cells(1)
            karte.Abo.PostenLöschenToolStripMenuItem.PerformClick()
            Assert.Equal({"Einstreu"}, karte.Zeilen.Select(Function(z) z(3)))
            Assert.Equal(0L, Sql("SELECT COUNT(*) FROM Posten_Auto WHERE ID_PA = 10"))
            Assert.Contains("Hinweis: Datensatz wurde gelöscht!", dialoge.Texte)
        End Using
    End Sub

    <Fact>
    Public Sub Zaehler_speichert_den_Wert_minus_eins()
        Using karte As New Karte, dialoge As New Dialoge
            ' PerformClick raises Click only on a control that can be selected, so the hidden
            ' button is shown first. The value 1000 is stored as 999.
            karte.Abo.NumericUpDown_Zähler.Value = 1000
            karte.Abo.Button_Zähler.Visible = True
            karte.Abo.Button_Zähler.PerformClick()
            Assert.Equal(999L, Sql("SELECT Nummer FROM Rechnung"))
            Assert.Contains("Hinweis: Zähler wurde geändert!", dialoge.Texte)
        End Using
    End Sub

    <Fact>
    Public Sub Ohne_Rechte_meldet_jede_Aktion_und_aendert_nichts()
        Using karte As New Karte, dialoge As New Dialoge
            ' Only these four entries are "N". Each of the five actions below gets the rights
            ' message, and the record, the four postings and the counter 5 stay unchanged.
            Dim rechte(9999) As Char
            For Each i In {42, 69, 70, 71}
                rechte(i) = "N"c
            Next
            karte.Abo.SetUserRights(rechte)
            karte.Abo.CheckBox_Kaution.Checked = True
            karte.Abo.Button3.PerformClick()
            Doppelklick(karte.Abo.DataGrid_Postenliste, 0)
            karte.Abo.PostenLöschenToolStripMenuItem.PerformClick()
            karte.Abo.Button_Zähler.Visible = True
            karte.Abo.Button_Zähler.PerformClick()
            Assert.Equal(Enumerable.Repeat("Hinweis: Sie besitzen hierfür keine Benutzerrechte!", 5), dialoge.Texte)
            Assert.Equal("2;J;Box 3;lange Bemerkung;N;GAG-7", Extras())
            Assert.Equal(4L, Sql("SELECT COUNT(*) FROM Posten_Auto"))
            Assert.Equal(5L, Sql("SELECT Nummer FROM Rechnung"))
        End Using
    End Sub

    <Fact>
    Public Sub Neu_und_Aendern_oeffnen_Posten_neu_und_laden_danach_neu()
        Dim geöffnet As New List(Of String)
        Dim neuerPosten = 20
        ' Each opened dialog stands in for a booking. It records title, ID_Posten and horse, then
        ' copies posting 10 under IDs 20 and 21, so the reloaded list grows to 3 and then 4 rows.
        ' A new posting opens with ID 0 and horse 7, and a change opens with posting 10 and no
        ' horse.
        Using karte As New Karte, dialoge As New Dialoge(
            Function(f)
                Dim posten = CType(f, CRM.Posten_neu)
                geöffnet.Add(posten.Text & " " & posten.ID_Posten & " " & posten.ComboBox_Pferd.SelectedValue)
                Sql("INSERT INTO Posten_Auto (ID_PA, ID_Pferd, ID_Kontakt, Datum, EndetDatum, EndetUNIXDatum, Bruttobetrag, Faellig, Buchungsart, Postentext, Menge, ME, MWST, Postentyp) SELECT @p0, ID_Pferd, ID_Kontakt, Datum, EndetDatum, EndetUNIXDatum, Bruttobetrag, Faellig, Buchungsart, @p1, Menge, ME, MWST, Postentyp FROM Posten_Auto WHERE ID_PA = 10", neuerPosten, "Zusatz " & neuerPosten)
                neuerPosten += 1
                Return DialogResult.OK
            End Function)
            karte.Abo.Button3.PerformClick()
            Assert.Equal(3, karte.Zeilen.Count)
            Doppelklick(karte.Abo.DataGrid_Postenliste, 0)
            Assert.Equal(4, karte.Zeilen.Count)
            Assert.Equal({"Posten neu 0 7", "Terminierten Artikelposten ändern 10 "}, geöffnet)
        End Using
    End Sub

    <Fact>
    Public Sub Besitzer_aus_der_Kontaktauswahl_und_Kontaktkarte()
        Dim antwort As DialogResult = DialogResult.OK
        Dim eingabe = "kein"
        ' The picker hands its choice over the clipboard. "kein" is no ID and Cancel gives "0", so
        ' owner 2 stays until "1" with OK sets owner 1 and stores it as the first field.
        Using karte As New Karte, dialoge As New Dialoge(
            Function(f)
                CType(f, CRM.Kontakte_Auswahl).TextBox_ID.Text = eingabe
                Return antwort
            End Function)
            karte.Abo.Button_Auswahl_Besitzer.PerformClick()
            Assert.Equal(2, karte.Abo.ComboBox_Besitzer.SelectedValue)

            eingabe = "1"
            antwort = DialogResult.Cancel
            karte.Abo.Button_Auswahl_Besitzer.PerformClick()
            Assert.Equal(2, karte.Abo.ComboBox_Besitzer.SelectedValue)

            antwort = DialogResult.OK
            karte.Abo.Button_Auswahl_Besitzer.PerformClick()
            Assert.Equal(1, karte.Abo.ComboBox_Besitzer.SelectedValue)
            Assert.Equal("1;J;Box 3;lange Bemerkung;N;GAG-7", Extras())

            ' Button2 opens the contact card for the current owner.
            karte.Abo.Button2.PerformClick()
            Dim kontakt = Application.OpenForms.OfType(Of CRM.Kontakt).Single()
            Assert.Equal("Kontakt 1", kontakt.Text)
            kontakt.Close()
        End Using
    End Sub
End Class
