' Builds a printable appointment list for the ReportPrinting library from rows returned by a
' caller-supplied SQL query. MakeDocument sets shared text styles and page layout, calls DBconnect
' to get connection objects, then calls GetReitstunden to run the query and fill a four-column
' DataTable whose column names match the report columns. Each row's third column is assembled from
' separate lookups on TerminInfo or ReitstundenInfo, chosen by the row's Terminart. The caller
' must set SQL, Anfang, Ende and Terminbezeichnung before MakeDocument runs.
Imports System.Drawing
Imports SA_Tools
Imports PluginShared

Public Class Drucken_Beritt_Liste
    Implements ReportPrinting.IReportMaker

    ''' <summary>
    ''' Late-bound connection, command and reader objects filled by DBconnect; GetReitstunden works
    ''' only with the first set (conn, cmd, reader).
    ''' </summary>
    Dim conn, conn2, conn3, cmd, cmd2, cmd3, reader, reader2, reader3
    Private DatenbankString As String

    ''' <summary>
    ''' Public inputs set by the caller; Terminart is overwritten with each row's value while
    ''' GetReitstunden reads.
    ''' </summary>
    Public ID_Kontakt As Integer
    Public Terminart As Integer
    Public Anfang As Date
    Public Ende As Date
    ''' <summary>
    ''' The query must return ID_Termine, Terminart, Ort, Datum, Zeit, ZeitEnde and Betreff, since
    ''' GetReitstunden reads them by name.
    ''' </summary>
    Public SQL As String
    Public Terminbezeichnung As String


    ''' <summary>
    ''' Copies the objects and connection string from a new DBinterface into the fields;
    ''' GetReitstunden depends on this having run first.
    ''' </summary>
    Public Function DBconnect()
        Dim DBI As New DBinterface()
        conn = DBI.Connection_1
        cmd = DBI.Command_1
        reader = DBI.DataReader_1
        conn2 = DBI.Connection_2
        cmd2 = DBI.Command_2
        reader2 = DBI.DataReader_2
        conn3 = DBI.Connection_3
        cmd3 = DBI.Command_3
        reader3 = DBI.DataReader_3
        DatenbankString = DBI.Datenbankstring

    End Function

    'Den Report zusammenbauen
    Sub MakeDocument(ByVal reportDocument As ReportPrinting.ReportDocument) Implements ReportPrinting.IReportMaker.MakeDocument

        ' Must come before GetReitstunden, which would otherwise use unset connection objects.
        Me.DBconnect() 'Datenbank auswählen


        ' Style
        ReportPrinting.TextStyle.ResetStyles()
        ' TextStyle is reached through the class, so these sizes are shared settings that also
        ' apply to other reports built afterwards.
        ReportPrinting.TextStyle.Normal.Size = 10
        ReportPrinting.TextStyle.PageHeader.Size = 14
        ReportPrinting.TextStyle.PageHeader.Bold = True
        ReportPrinting.TextStyle.PageFooter.Size = 8
        ReportPrinting.TextStyle.TableHeader.Size = 10
        ReportPrinting.TextStyle.TableRow.Size = 10
        ' Page-Settings
        reportDocument.DefaultPageSettings.Landscape = False
        ' Margins takes left, right, top, bottom, so the left margin is 60 and the others 40 or
        ' 20.
        reportDocument.DefaultPageSettings.Margins = New Drawing.Printing.Margins(60, 20, 40, 20)

        ' A new report builder helps us building our document easier
        Dim reportBuilder As New ReportPrinting.ReportBuilder(reportDocument)

        ' The true branch puts only Anfang's date into the header; the other branch shows Anfang
        ' and Ende as a range.
        If (CLng(Anfang.ToShortDateString) And CLng(Ende.ToShortDateString)) = CDbl(Date.Now.ToShortDateString) Then
            reportBuilder.AddPageHeader(Terminbezeichnung & " am " & Anfang.ToShortDateString)
        Else
            reportBuilder.AddPageHeader(Terminbezeichnung & " von " & Anfang.ToShortDateString & " bis " & Ende.ToShortDateString)
        End If


        reportBuilder.AddPageFooter("EquusCRM - Plugin Agenda ", "Seite %p", Date.Today.ToShortDateString)
        reportBuilder.AddPageHeaderLine()
        reportBuilder.AddPageFooterLine()

        ' Start a new vertical linear layout
        reportBuilder.StartLinearLayout(ReportPrinting.Direction.Vertical)

        'Linear Layout is wie eine Art Reportersatz
        reportBuilder.DefaultTablePen = Nothing
        ReportPrinting.TextStyle.TableHeader.BackgroundBrush = Brushes.LightGray
        ' The query runs here, so the whole table is filled before any column is added.
        reportBuilder.AddTable(GetReitstunden)

        reportBuilder.Table.InnerPenRow = New Pen(Color.Gray, reportDocument.ThinPen.Width)

        ' The second argument of each AddColumn must equal a column name created in
        ' GetReitstunden.
        reportBuilder.AddColumn("Datum", "Datum", 3.5)
        reportBuilder.AddColumn("Uhrzeit", "Uhrzeit", 2.5)
        reportBuilder.AddColumn("Termin/ Teilnehmer/ Ort", "Termin/ Teilnehmer/ Ort", 5.0)
        reportBuilder.AddColumn("Bemerkungen", "Bemerkungen", 2.5)
        reportBuilder.FinishLinearLayout()

    End Sub


    'die Datatable für den Report liefern
    Function GetReitstunden()


        ' All four columns are strings, so dates and times appear as the query's values turned
        ' into text.
        Dim table As New DataTable("Data")
        With table
            Dim col As New DataColumn("Datum")
            col.DataType = GetType(String)
            Dim coltime As New DataColumn("Uhrzeit")
            coltime.DataType = GetType(String)
            Dim coltermin As New DataColumn("Termin/ Teilnehmer/ Ort")
            coltermin.DataType = GetType(String)
            Dim colbem As New DataColumn("Bemerkungen")
            colbem.DataType = GetType(String)
            .Columns.Add(col)
            .Columns.Add(coltime)
            .Columns.Add(coltermin)
            .Columns.Add(colbem)

        End With

        Dim rowid As Integer
        Dim termin_liste_teilnehmer_kontakte As String
        Dim termin_liste_teilnehmer_pferde As String
        Dim ort As String
        Dim teilnehmer As String
        Dim reitlehrer_bereiter As String

        ' One instance of each helper serves every row of the loop.
        Dim terminInfo As New TerminInfo
        Dim reitstundeninfo As New ReitstundenInfo

        Try

            conn.ConnectionString = DatenbankString
            cmd.Connection = conn
            conn.Open()

            cmd.CommandText = SQL
            reader = cmd.ExecuteReader
            '' Termine anzeigen / Terminart Reitstunde, Person und Pferd anzeigen
            If reader.HasRows Then

                With table.Rows
                    While reader.Read
                        rowid = reader.Item("ID_Termine")
                        Terminart = reader.Item("Terminart")
                        ' A NULL Ort gives an empty text.
                        ort = reader.Item("Ort").ToString
                        ' These two lists are computed for every row before the Select, whatever
                        ' the Terminart.
                        termin_liste_teilnehmer_kontakte = terminInfo.Termin_Auflistung_Kontakte_zu_einem_Termin(rowid)
                        termin_liste_teilnehmer_pferde = terminInfo.Termin_Auflistung_Pferde_zu_einem_Termin(rowid)
                        ' Example: a row with Terminart 11 gets "Ausbilder:" plus
                        ' Get_Teilnehmer_Beritt, 8 gets "Reitlehrer:" plus Get_Teilnehmer, any
                        ' other value gets the plain contact and horse lists.
                        Select Case Terminart
                            '##### Reitstunde #####
                            Case 8
                                termin_liste_teilnehmer_kontakte = terminInfo.Termin_Auflistung_Kontakte_zu_einem_Termin(rowid)
                                termin_liste_teilnehmer_pferde = terminInfo.Termin_Auflistung_Pferde_zu_einem_Termin(rowid)
                                teilnehmer = reitstundeninfo.Get_Teilnehmer(rowid)
                                reitlehrer_bereiter = reitstundeninfo.Get_Reitlehrer_Bereiter(rowid)
                                ' Ein Termin Personen - und Pferde Liste für Reitstunde anzeigen
                                .Add(reader.Item("Datum"), reader.Item("Zeit") & " - " & reader.Item("ZeitEnde"), reader.Item("Betreff") & vbNewLine & ort & vbNewLine & "Reitlehrer: " & reitlehrer_bereiter & vbNewLine & teilnehmer)

                            '##### Beritt #####
                            Case 11
                                termin_liste_teilnehmer_kontakte = terminInfo.Termin_Auflistung_Kontakte_zu_einem_Termin(rowid)
                                termin_liste_teilnehmer_pferde = terminInfo.Termin_Auflistung_Pferde_zu_einem_Termin(rowid)
                                teilnehmer = reitstundeninfo.Get_Teilnehmer_Beritt(rowid)
                                reitlehrer_bereiter = reitstundeninfo.Get_Reitlehrer_Bereiter(rowid)
                                ' Ein Termin Personen - und Pferde Liste für Beritt anzeigen
                                .Add(reader.Item("Datum"), reader.Item("Zeit") & " - " & reader.Item("ZeitEnde"), reader.Item("Betreff") & vbNewLine & ort & vbNewLine & "Ausbilder: " & reitlehrer_bereiter & vbNewLine & teilnehmer)

                            Case Else
                                termin_liste_teilnehmer_kontakte = terminInfo.Termin_Auflistung_Kontakte_zu_einem_Termin(rowid)
                                termin_liste_teilnehmer_pferde = terminInfo.Termin_Auflistung_Pferde_zu_einem_Termin(rowid)
                                ' Ein Termin Personen - und Pferde Liste anzeigen
                                .Add(reader.Item("Datum"), reader.Item("Zeit") & " - " & reader.Item("ZeitEnde"), reader.Item("Betreff") & vbNewLine & ort & vbNewLine & termin_liste_teilnehmer_kontakte & vbNewLine & termin_liste_teilnehmer_pferde)
                        End Select


                    End While
                End With

            End If

            reader.Close()
        Catch ex As Exception
            ' After an error the message is shown and the rows added so far are still returned.
            MsgBox(ex.Message)
            reader.Close()

        Finally
            ' Runs on both paths, so the connection is closed even when the query fails.
            conn.Close()
        End Try

        ' A DataView over the table is returned rather than the DataTable itself.
        Return table.DefaultView
    End Function


End Class
