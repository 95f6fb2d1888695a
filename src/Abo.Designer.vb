<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Abo
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Abo))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BearbeitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ButHinzufügenKontakt = New System.Windows.Forms.Button
        Me.DataGridView2 = New System.Windows.Forms.DataGridView
        Me.Button1 = New System.Windows.Forms.Button
        Me.DataGridView4 = New System.Windows.Forms.DataGridView
        Me.ContextMenuTermin_Kat = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NeueKategorieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UmbenennenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImageList_Terminliste = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PostenLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.CheckBox_Kaution = New System.Windows.Forms.CheckBox
        Me.TextBox_Bemerkung = New System.Windows.Forms.TextBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.CheckBox_Pass = New System.Windows.Forms.CheckBox
        Me.ComboBox_Besitzer = New System.Windows.Forms.ComboBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button_Auswahl_Besitzer = New System.Windows.Forms.Button
        Me.GroupBox_Terminliste = New System.Windows.Forms.GroupBox
        Me.TextBox_GAG = New System.Windows.Forms.TextBox
        Me.Label_GAG = New System.Windows.Forms.Label
        Me.NumericUpDown_Zähler = New System.Windows.Forms.NumericUpDown
        Me.Button_Zähler = New System.Windows.Forms.Button
        Me.RichTextBox_Bemerkungen = New System.Windows.Forms.RichTextBox
        Me.Label_Saldo = New System.Windows.Forms.Label
        Me.Label_Gesamt = New System.Windows.Forms.Label
        Me.DataGrid_Postenliste = New System.Windows.Forms.DataGridView
        Me.ReportDocument_Terminliste = New ReportPrinting.ReportDocument
        Me.CheckBox_Alle = New System.Windows.Forms.CheckBox
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuTermin_Kat.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox_Terminliste.SuspendLayout()
        CType(Me.NumericUpDown_Zähler, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGrid_Postenliste, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(700, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        Me.ToolStripProgressBar1.Value = 100
        Me.ToolStripProgressBar1.Visible = False
        '
        'DateiToolStripMenuItem
        '
        Me.DateiToolStripMenuItem.Name = "DateiToolStripMenuItem"
        Me.DateiToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.DateiToolStripMenuItem.Text = "Datei"
        '
        'BearbeitenToolStripMenuItem
        '
        Me.BearbeitenToolStripMenuItem.Name = "BearbeitenToolStripMenuItem"
        Me.BearbeitenToolStripMenuItem.Size = New System.Drawing.Size(71, 20)
        Me.BearbeitenToolStripMenuItem.Text = "Bearbeiten"
        '
        'ButHinzufügenKontakt
        '
        Me.ButHinzufügenKontakt.Location = New System.Drawing.Point(6, 117)
        Me.ButHinzufügenKontakt.Name = "ButHinzufügenKontakt"
        Me.ButHinzufügenKontakt.Size = New System.Drawing.Size(75, 23)
        Me.ButHinzufügenKontakt.TabIndex = 2
        Me.ButHinzufügenKontakt.Text = "Hinzufügen"
        Me.ButHinzufügenKontakt.UseVisualStyleBackColor = True
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.GridColor = System.Drawing.SystemColors.Control
        Me.DataGridView2.Location = New System.Drawing.Point(6, 19)
        Me.DataGridView2.MultiSelect = False
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = True
        Me.DataGridView2.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGridView2.RowHeadersVisible = False
        Me.DataGridView2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridView2.Size = New System.Drawing.Size(263, 90)
        Me.DataGridView2.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(6, 110)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Hinzufügen"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DataGridView4
        '
        Me.DataGridView4.AllowUserToAddRows = False
        Me.DataGridView4.AllowUserToDeleteRows = False
        Me.DataGridView4.BackgroundColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.DataGridView4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView4.GridColor = System.Drawing.SystemColors.Control
        Me.DataGridView4.Location = New System.Drawing.Point(6, 19)
        Me.DataGridView4.MultiSelect = False
        Me.DataGridView4.Name = "DataGridView4"
        Me.DataGridView4.ReadOnly = True
        Me.DataGridView4.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGridView4.RowHeadersVisible = False
        Me.DataGridView4.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView4.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridView4.Size = New System.Drawing.Size(190, 85)
        Me.DataGridView4.TabIndex = 1
        '
        'ContextMenuTermin_Kat
        '
        Me.ContextMenuTermin_Kat.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NeueKategorieToolStripMenuItem, Me.UmbenennenToolStripMenuItem, Me.LöschenToolStripMenuItem})
        Me.ContextMenuTermin_Kat.Name = "ContextMenuKaontakt_Kat"
        Me.ContextMenuTermin_Kat.Size = New System.Drawing.Size(147, 70)
        '
        'NeueKategorieToolStripMenuItem
        '
        Me.NeueKategorieToolStripMenuItem.Name = "NeueKategorieToolStripMenuItem"
        Me.NeueKategorieToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.NeueKategorieToolStripMenuItem.Text = "Neu"
        '
        'UmbenennenToolStripMenuItem
        '
        Me.UmbenennenToolStripMenuItem.Enabled = False
        Me.UmbenennenToolStripMenuItem.Name = "UmbenennenToolStripMenuItem"
        Me.UmbenennenToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.UmbenennenToolStripMenuItem.Text = "Umbenennen"
        '
        'LöschenToolStripMenuItem
        '
        Me.LöschenToolStripMenuItem.Name = "LöschenToolStripMenuItem"
        Me.LöschenToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.LöschenToolStripMenuItem.Text = "Löschen"
        '
        'ImageList_Terminliste
        '
        Me.ImageList_Terminliste.ImageStream = CType(resources.GetObject("ImageList_Terminliste.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_Terminliste.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_Terminliste.Images.SetKeyName(0, "folder_user.png")
        Me.ImageList_Terminliste.Images.SetKeyName(1, "folder.png")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PostenLöschenToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(155, 26)
        '
        'PostenLöschenToolStripMenuItem
        '
        Me.PostenLöschenToolStripMenuItem.Name = "PostenLöschenToolStripMenuItem"
        Me.PostenLöschenToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.PostenLöschenToolStripMenuItem.Text = "Posten löschen"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CheckBox_Kaution)
        Me.Panel1.Controls.Add(Me.TextBox_Bemerkung)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.CheckBox_Pass)
        Me.Panel1.Controls.Add(Me.ComboBox_Besitzer)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Button_Auswahl_Besitzer)
        Me.Panel1.Controls.Add(Me.GroupBox_Terminliste)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(642, 251)
        Me.Panel1.TabIndex = 62
        '
        'CheckBox_Kaution
        '
        Me.CheckBox_Kaution.AutoSize = True
        Me.CheckBox_Kaution.Location = New System.Drawing.Point(303, 18)
        Me.CheckBox_Kaution.Name = "CheckBox_Kaution"
        Me.CheckBox_Kaution.Size = New System.Drawing.Size(99, 17)
        Me.CheckBox_Kaution.TabIndex = 120
        Me.CheckBox_Kaution.Text = "Kaution bezahlt"
        Me.CheckBox_Kaution.UseVisualStyleBackColor = True
        '
        'TextBox_Bemerkung
        '
        Me.TextBox_Bemerkung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Bemerkung.Location = New System.Drawing.Point(443, 5)
        Me.TextBox_Bemerkung.Name = "TextBox_Bemerkung"
        Me.TextBox_Bemerkung.Size = New System.Drawing.Size(193, 20)
        Me.TextBox_Bemerkung.TabIndex = 119
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.bullet_plus
        Me.Button3.Location = New System.Drawing.Point(63, 27)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(20, 20)
        Me.Button3.TabIndex = 100
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 118
        Me.Label1.Text = "Ansprechpartner"
        '
        'CheckBox_Pass
        '
        Me.CheckBox_Pass.AutoSize = True
        Me.CheckBox_Pass.Location = New System.Drawing.Point(303, 3)
        Me.CheckBox_Pass.Name = "CheckBox_Pass"
        Me.CheckBox_Pass.Size = New System.Drawing.Size(133, 17)
        Me.CheckBox_Pass.TabIndex = 117
        Me.CheckBox_Pass.Text = "Pferdepass vorhanden"
        Me.CheckBox_Pass.UseVisualStyleBackColor = True
        '
        'ComboBox_Besitzer
        '
        Me.ComboBox_Besitzer.DropDownHeight = 300
        Me.ComboBox_Besitzer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.ComboBox_Besitzer.DropDownWidth = 158
        Me.ComboBox_Besitzer.Enabled = False
        Me.ComboBox_Besitzer.FormattingEnabled = True
        Me.ComboBox_Besitzer.IntegralHeight = False
        Me.ComboBox_Besitzer.Location = New System.Drawing.Point(94, 3)
        Me.ComboBox_Besitzer.Name = "ComboBox_Besitzer"
        Me.ComboBox_Besitzer.Size = New System.Drawing.Size(127, 21)
        Me.ComboBox_Besitzer.TabIndex = 114
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.Resources.EquusUser
        Me.Button2.Location = New System.Drawing.Point(258, 1)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(25, 23)
        Me.Button2.TabIndex = 115
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button_Auswahl_Besitzer
        '
        Me.Button_Auswahl_Besitzer.Image = My.Resources.Resources.user_new_3
        Me.Button_Auswahl_Besitzer.Location = New System.Drawing.Point(227, 1)
        Me.Button_Auswahl_Besitzer.Name = "Button_Auswahl_Besitzer"
        Me.Button_Auswahl_Besitzer.Size = New System.Drawing.Size(25, 23)
        Me.Button_Auswahl_Besitzer.TabIndex = 116
        Me.Button_Auswahl_Besitzer.UseVisualStyleBackColor = True
        '
        'GroupBox_Terminliste
        '
        Me.GroupBox_Terminliste.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Terminliste.Controls.Add(Me.CheckBox_Alle)
        Me.GroupBox_Terminliste.Controls.Add(Me.TextBox_GAG)
        Me.GroupBox_Terminliste.Controls.Add(Me.Label_GAG)
        Me.GroupBox_Terminliste.Controls.Add(Me.NumericUpDown_Zähler)
        Me.GroupBox_Terminliste.Controls.Add(Me.Button_Zähler)
        Me.GroupBox_Terminliste.Controls.Add(Me.RichTextBox_Bemerkungen)
        Me.GroupBox_Terminliste.Controls.Add(Me.Label_Saldo)
        Me.GroupBox_Terminliste.Controls.Add(Me.Label_Gesamt)
        Me.GroupBox_Terminliste.Controls.Add(Me.DataGrid_Postenliste)
        Me.GroupBox_Terminliste.Location = New System.Drawing.Point(6, 30)
        Me.GroupBox_Terminliste.Name = "GroupBox_Terminliste"
        Me.GroupBox_Terminliste.Size = New System.Drawing.Size(630, 218)
        Me.GroupBox_Terminliste.TabIndex = 0
        Me.GroupBox_Terminliste.TabStop = False
        Me.GroupBox_Terminliste.Text = "Abo-Liste"
        '
        'TextBox_GAG
        '
        Me.TextBox_GAG.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_GAG.Location = New System.Drawing.Point(379, 155)
        Me.TextBox_GAG.Name = "TextBox_GAG"
        Me.TextBox_GAG.Size = New System.Drawing.Size(58, 20)
        Me.TextBox_GAG.TabIndex = 122
        '
        'Label_GAG
        '
        Me.Label_GAG.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_GAG.AutoSize = True
        Me.Label_GAG.Location = New System.Drawing.Point(343, 158)
        Me.Label_GAG.Name = "Label_GAG"
        Me.Label_GAG.Size = New System.Drawing.Size(30, 13)
        Me.Label_GAG.TabIndex = 121
        Me.Label_GAG.Text = "GAG"
        '
        'NumericUpDown_Zähler
        '
        Me.NumericUpDown_Zähler.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown_Zähler.Location = New System.Drawing.Point(492, 190)
        Me.NumericUpDown_Zähler.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NumericUpDown_Zähler.Name = "NumericUpDown_Zähler"
        Me.NumericUpDown_Zähler.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDown_Zähler.TabIndex = 120
        Me.NumericUpDown_Zähler.Visible = False
        '
        'Button_Zähler
        '
        Me.Button_Zähler.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zähler.Location = New System.Drawing.Point(562, 188)
        Me.Button_Zähler.Name = "Button_Zähler"
        Me.Button_Zähler.Size = New System.Drawing.Size(58, 23)
        Me.Button_Zähler.TabIndex = 119
        Me.Button_Zähler.Text = "Setzten"
        Me.Button_Zähler.UseVisualStyleBackColor = True
        Me.Button_Zähler.Visible = False
        '
        'RichTextBox_Bemerkungen
        '
        Me.RichTextBox_Bemerkungen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox_Bemerkungen.Location = New System.Drawing.Point(3, 158)
        Me.RichTextBox_Bemerkungen.Name = "RichTextBox_Bemerkungen"
        Me.RichTextBox_Bemerkungen.Size = New System.Drawing.Size(323, 54)
        Me.RichTextBox_Bemerkungen.TabIndex = 118
        Me.RichTextBox_Bemerkungen.Text = ""
        '
        'Label_Saldo
        '
        Me.Label_Saldo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Saldo.AutoSize = True
        Me.Label_Saldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Saldo.Location = New System.Drawing.Point(488, 158)
        Me.Label_Saldo.Name = "Label_Saldo"
        Me.Label_Saldo.Size = New System.Drawing.Size(87, 13)
        Me.Label_Saldo.TabIndex = 117
        Me.Label_Saldo.Text = "Abo´s gesamt:"
        '
        'Label_Gesamt
        '
        Me.Label_Gesamt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Gesamt.AutoSize = True
        Me.Label_Gesamt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Gesamt.Location = New System.Drawing.Point(588, 158)
        Me.Label_Gesamt.Name = "Label_Gesamt"
        Me.Label_Gesamt.Size = New System.Drawing.Size(32, 13)
        Me.Label_Gesamt.TabIndex = 116
        Me.Label_Gesamt.Text = "0,00"
        Me.Label_Gesamt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'DataGrid_Postenliste
        '
        Me.DataGrid_Postenliste.AllowUserToAddRows = False
        Me.DataGrid_Postenliste.AllowUserToDeleteRows = False
        Me.DataGrid_Postenliste.AllowUserToResizeColumns = False
        Me.DataGrid_Postenliste.AllowUserToResizeRows = False
        Me.DataGrid_Postenliste.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGrid_Postenliste.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGrid_Postenliste.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGrid_Postenliste.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.DataGrid_Postenliste.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGrid_Postenliste.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid_Postenliste.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGrid_Postenliste.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGrid_Postenliste.ContextMenuStrip = Me.ContextMenuStrip1
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGrid_Postenliste.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGrid_Postenliste.GridColor = System.Drawing.SystemColors.ControlDarkDark
        Me.DataGrid_Postenliste.Location = New System.Drawing.Point(3, 19)
        Me.DataGrid_Postenliste.MultiSelect = False
        Me.DataGrid_Postenliste.Name = "DataGrid_Postenliste"
        Me.DataGrid_Postenliste.ReadOnly = True
        Me.DataGrid_Postenliste.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid_Postenliste.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGrid_Postenliste.RowHeadersVisible = False
        Me.DataGrid_Postenliste.RowHeadersWidth = 5
        Me.DataGrid_Postenliste.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGrid_Postenliste.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGrid_Postenliste.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGrid_Postenliste.Size = New System.Drawing.Size(621, 129)
        Me.DataGrid_Postenliste.TabIndex = 99
        '
        'ReportDocument_Terminliste
        '
        Me.ReportDocument_Terminliste.Body = Nothing
        Me.ReportDocument_Terminliste.DocumentName = "Terminliste"
        Me.ReportDocument_Terminliste.PageFooter = Nothing
        Me.ReportDocument_Terminliste.PageHeader = Nothing
        '
        'CheckBox_Alle
        '
        Me.CheckBox_Alle.AutoSize = True
        Me.CheckBox_Alle.Location = New System.Drawing.Point(88, 0)
        Me.CheckBox_Alle.Name = "CheckBox_Alle"
        Me.CheckBox_Alle.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox_Alle.TabIndex = 123
        Me.CheckBox_Alle.UseVisualStyleBackColor = True
        '
        'Abo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "Abo"
        Me.Size = New System.Drawing.Size(642, 251)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuTermin_Kat.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox_Terminliste.ResumeLayout(False)
        Me.GroupBox_Terminliste.PerformLayout()
        CType(Me.NumericUpDown_Zähler, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGrid_Postenliste, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ButHinzufügenKontakt As System.Windows.Forms.Button
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents DataGridView4 As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BearbeitenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuTermin_Kat As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NeueKategorieToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList_Terminliste As System.Windows.Forms.ImageList
    Friend WithEvents UmbenennenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ReportDocument_Terminliste As ReportPrinting.ReportDocument
    Friend WithEvents Button_Auswahl_Besitzer As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ComboBox_Besitzer As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox_Pass As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PostenLöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBox_Bemerkung As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox_Terminliste As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDown_Zähler As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button_Zähler As System.Windows.Forms.Button
    Friend WithEvents RichTextBox_Bemerkungen As System.Windows.Forms.RichTextBox
    Friend WithEvents Label_Saldo As System.Windows.Forms.Label
    Friend WithEvents Label_Gesamt As System.Windows.Forms.Label
    Friend WithEvents DataGrid_Postenliste As System.Windows.Forms.DataGridView
    Friend WithEvents CheckBox_Kaution As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox_GAG As System.Windows.Forms.TextBox
    Friend WithEvents Label_GAG As System.Windows.Forms.Label
    Friend WithEvents CheckBox_Alle As System.Windows.Forms.CheckBox

End Class
