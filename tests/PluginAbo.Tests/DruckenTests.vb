Imports Xunit

''' <summary>
''' Printing an appointment list, as a caller does: Drucken_Beritt_Liste as the ReportMaker of a
''' ReportDocument, printed to page images.
''' </summary>
Public Class DruckenTests
    ''' <summary>
    ''' Each fact starts from a fresh database holding four appointments on one day: a Reitstunde, a
    ''' Beritt and two others, one of them without a place. Drucken prints to page images, so no
    ''' printer is needed, and fails the fact if any dialog appears or the output is not exactly one
    ''' page. It returns the document so facts can read the header and the view the maker built.
    ''' </summary>
    Public Sub New()
        SQLiteDatenbank()
        Sql("INSERT INTO Termine VALUES (1, 8, 'Halle', @p0, '10:00', '11:00', 'Reitstunde'), (2, 11, 'Platz', @p0, '12:00', '13:00', 'Beritt'), (3, 2, 'Stall', @p0, '14:00', '14:30', 'Schmied'), (4, 2, NULL, @p0, '15:00', '15:30', 'Tierarzt')", #12/1/2026#)
    End Sub

    Private Shared Function Drucken(ByVal anfang As Date, ByVal ende As Date) As ReportPrinting.ReportDocument
        Dim liste As New Drucken_Beritt_Liste With {.SQL = "SELECT * FROM Termine ORDER BY ID_Termine", .Anfang = anfang, .Ende = ende, .Terminbezeichnung = "Termine"}
        Dim dokument As New ReportPrinting.ReportDocument With {.ReportMaker = liste, .PrintController = New ReportPrinting.ImagePrintController}
        Using dialoge As New Dialoge
            dokument.Print()
            Assert.Empty(dialoge.Texte)
        End Using
        Assert.Single(CType(dokument.PrintController, ReportPrinting.ImagePrintController).Pages)
        Return dokument
    End Function

    <Fact>
    Public Sub Terminliste_eine_Zeile_je_Termin_auf_einer_Seite()
        Dim dokument = Drucken(#12/1/2026#, #12/31/2026#)
        Assert.Equal("Termine von 01.12.2026 bis 31.12.2026", dokument.PageHeader.Texts(0))
        Dim zeilen = dokument.Body.Items(0).View.Cast(Of DataRowView).Select(Function(r) String.Join("|", r.Row.ItemArray)).ToArray()
        ' Only the Reitstunde and Beritt rows get a role line, Reitlehrer or Ausbilder, with no
        ' name after it here. The missing place of the last appointment leaves an empty line.
        Assert.Equal({
            "01.12.2026 00:00:00|10:00 - 11:00|Reitstunde" & vbNewLine & "Halle" & vbNewLine & "Reitlehrer: " & vbNewLine & "|",
            "01.12.2026 00:00:00|12:00 - 13:00|Beritt" & vbNewLine & "Platz" & vbNewLine & "Ausbilder: " & vbNewLine & "|",
            "01.12.2026 00:00:00|14:00 - 14:30|Schmied" & vbNewLine & "Stall" & vbNewLine & vbNewLine & "|",
            "01.12.2026 00:00:00|15:00 - 15:30|Tierarzt" & vbNewLine & vbNewLine & vbNewLine & "|"}, zeilen)
    End Sub

    <Fact>
    Public Sub Kopf_mit_am_fuer_heute()
        ' When start and end fall on the same day, the header reads "am" with one date instead of
        ' a range.
        Assert.Equal("Termine am " & Date.Today.ToShortDateString, Drucken(Date.Today, Date.Today).PageHeader.Texts(0))
    End Sub
End Class
