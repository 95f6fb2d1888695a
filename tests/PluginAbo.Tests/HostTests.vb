Imports PluginShared
Imports Xunit

''' <summary>
''' The host stand-in loads the plug-in as the host does.
''' </summary>
Public Class HostTests
    <Fact>
    Public Sub Host_findet_das_Plugin_und_zeigt_es_an()
        ' Licence type 0 and the seeded SQLite database, which the ini points to, are what the
        ' host needs to load the plug-in.
        SQLiteDatenbank()
        ' Single fails unless exactly one plug-in is found in the test folder.
        Dim plugin As IPlugin = CRM.Start.PluginsFinden(AppDomain.CurrentDomain.BaseDirectory).Single()
        Using fenster = CRM.Start.PluginFenster(plugin, 7)
            fenster.Show()
            Application.DoEvents()
            Assert.Equal("Abo-Liste 2.0.0 - Abo-Liste EquusCRM", fenster.Text)
            Assert.Equal("Auflistung terminierter Posten und Zusatzinformationen in der Pferdekarte", plugin.GetMenuTitle())
            Assert.Equal(5204, plugin.GetFormID())
            Dim abo = Assert.IsType(Of Abo)(plugin.GetView())
            Assert.Same(fenster, abo.FindForm())
            Assert.Equal(3, abo.ComboBox_Besitzer.Items.Count)
            ' Only postings 10 and 11 show: posting 12 ended in 2020 and posting 13 belongs to
            ' horse 8.
            Assert.Equal(2, abo.DataGrid_Postenliste.Rows.Count)
        End Using
    End Sub
End Class
