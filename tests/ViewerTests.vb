Imports System.Drawing
Imports System.Reflection

Public Class ViewerTests

    ''' <summary>
    ''' Each call shows a new viewer. Showing it reads the stored settings, so callers run Starte,
    ''' and MariaDB where a database is needed, beforehand.
    ''' </summary>
    Private Function Viewer() As FrmDatenbankViewer
        Dim frm As New FrmDatenbankViewer
        frm.Show()
        Return frm
    End Function

    Private Function Zeilen(frm As FrmDatenbankViewer) As List(Of DataGridViewRow)
        ' The grid is looked up by name among the form's direct child controls. The empty new-row
        ' placeholder is left out of the rows.
        Dim grid As DataGridView = frm.Controls.Find("dgvData", False)(0)
        Return grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList
    End Function

    ''' <summary>
    ''' Artikel whose Bezeichnung starts with "Sch", the dearest first, as a user sets it up.
    ''' </summary>
    Private Function ArtikelAnzeigen() As FrmDatenbankViewer
        Programm.Starte()
        Programm.MariaDB()
        Dim frm As FrmDatenbankViewer = Viewer()
        ' Choosing the table fills the field combos, so the field indexes can only be looked up
        ' afterwards.
        frm.ComboBox1.SelectedItem = "artikel"
        frm.CmbField1.SelectedIndex = Einträge(frm.CmbField1).IndexOf("Bezeichnung")
        frm.TxtFilter1.Text = "Sch*"
        frm.CmbField2.SelectedIndex = Einträge(frm.CmbField2).IndexOf("Preis")
        ' Index 2 of the sort combo is Absteigend, as the reload test below confirms.
        frm.CmbSort2.SelectedIndex = 2
        frm.Button3.PerformClick()
        Return frm
    End Function

    <Fact>
    Public Sub AnzeigenFiltertSortiertUndMerktSichDieAuswahl()
        Dim frm As FrmDatenbankViewer = ArtikelAnzeigen()
        ' The archive database beside it (stubs/syrinex.sql) adds neither tables nor columns.
        Assert.Equal({"Bitte wählen", "artikel", "mandant"}, Einträge(frm.ComboBox1))
        Assert.Equal({"Bitte wählen", "Artikel", "Bezeichnung", "Preis", "Aktiv", "Angelegt"}, Einträge(frm.CmbField1))
        Assert.IsType(Of MyListItem)(frm.CmbField1.Items(1))
        ' Only names starting with Sch remain, and they come in descending Preis order from the
        ' stubs database.
        Assert.Equal({"Schlauch 10 m", "Schraubendreher", "Schraube M6"}, Zeilen(frm).Select(Function(r) r.Cells("Bezeichnung").Value.ToString))
        frm.Dispose()

        ' A new viewer shows the previous table, field, sort and filter, so the first viewer must
        ' have stored them.
        Dim wieder As FrmDatenbankViewer = Viewer()
        Assert.Equal("artikel", wieder.ComboBox1.Text)
        Assert.Equal("Bezeichnung", wieder.CmbField1.Text)
        Assert.Equal("Absteigend", wieder.CmbSort2.Text)
        Assert.Equal("Sch*", wieder.TxtFilter1.Text)

        ' Clearing filter 1 and filtering field 3 on Nein leaves only the one inactive article.
        wieder.TxtFilter1.Text = ""
        wieder.CmbField3.SelectedIndex = Einträge(wieder.CmbField3).IndexOf("Aktiv")
        wieder.TxtFilter3.Text = "Nein"
        wieder.Button3.PerformClick()
        Assert.Equal({"Zange"}, Zeilen(wieder).Select(Function(r) r.Cells("Bezeichnung").Value.ToString))
        wieder.Dispose()
    End Sub

    <Fact>
    Public Sub AbfrageFolgtDemDialektDesServerTyps()
        Programm.Starte()
        Dim frm As New FrmDatenbankViewer
        frm.ComboBox1.Text = "kunden"
        frm.ComboBox2.Items.Add("100")
        frm.ComboBox2.SelectedIndex = 0
        frm.CmbField1.Items.Add(New MyListItem("Name", "2"))
        frm.CmbField1.SelectedIndex = 0
        frm.TxtFilter1.Text = "M*"
        frm.CmbField2.Items.Add(New MyListItem("Preis", "1"))
        frm.CmbField2.SelectedIndex = 0
        ' The decimal comma in 3,5 must come out as 3.5 in the SQL. The wildcard filter M* becomes
        ' a Like parameter instead of a literal.
        frm.TxtFilter2.Text = "3,5"
        frm.CmbSort1.Items.AddRange({"Nicht sortiert", "Aufsteigend", "Absteigend"})
        frm.CmbSort1.SelectedIndex = 1
        ' Generate_SQL_String is private, so it is invoked by reflection. The form is never shown,
        ' and its combos are filled by hand.
        Dim erzeuge As MethodInfo = GetType(FrmDatenbankViewer).GetMethod("Generate_SQL_String", BindingFlags.NonPublic Or BindingFlags.Instance)

        Write_INI("Database", "ServerTyp", "0", "")
        ' ServerTyp 0 gives bracket quoting and Top n, ServerTyp 1 gives backticks and a trailing
        ' LIMIT n, and choosing Alle drops the row limit.
        Assert.Equal("Select Top 100 * from [kunden] WHERE (([Name] Like ?) AND ([Preis] = 3.5)) ORDER BY [Name] ASC", erzeuge.Invoke(frm, Nothing))
        Write_INI("Database", "ServerTyp", "1", "")
        Assert.Equal("Select * from `kunden` WHERE ((`Name` Like ?) AND (`Preis` = 3.5)) ORDER BY `Name` ASC LIMIT 100", erzeuge.Invoke(frm, Nothing))
        frm.ComboBox2.Items.Add("Alle")
        frm.ComboBox2.SelectedIndex = 1
        Assert.Equal("Select * from `kunden` WHERE ((`Name` Like ?) AND (`Preis` = 3.5)) ORDER BY `Name` ASC", erzeuge.Invoke(frm, Nothing))
        ' A sort beside an unchosen field adds no ORDER BY.
        frm.CmbField3.Items.Add(New MyListItem("Bitte wählen", 0))
        frm.CmbField3.SelectedIndex = 0
        frm.CmbSort3.Items.AddRange({"Nicht sortiert", "Aufsteigend", "Absteigend"})
        frm.CmbSort3.SelectedIndex = 2
        ' Clearing sort 1 leaves only the sort beside the unchosen field 3.
        frm.CmbSort1.SelectedIndex = 0
        Assert.Equal("Select * from `kunden` WHERE ((`Name` Like ?) AND (`Preis` = 3.5))", erzeuge.Invoke(frm, Nothing))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub DesignenLegtDasProjektUeberDieSpaltenAn()
        Dim frm As FrmDatenbankViewer = ArtikelAnzeigen()
        ' The project file sits beside the settings file and is named after the table, with the
        ' .lst extension.
        Dim projekt As String = ExtractFilePath(IniFileName) & "artikel.lst"
        File_Delete(projekt)
        frm.Button2.PerformClick()
        Dim inhalt As String = File.ReadAllText(projekt)
        Assert.Contains("Table=artikel", inhalt)
        Assert.Contains("Column=""Bezeichnung""|artikel.Bezeichnung|", inhalt)
        ' The generated project takes the widths of the grid's columns.
        Dim breite = Function(spalte As String) CDbl(inhalt.Split({vbCrLf, vbLf}, StringSplitOptions.None).First(Function(z) z.StartsWith("Column=""" & spalte & """")).Split("|"c)(2))
        Assert.True(breite("Bezeichnung") > breite("Aktiv"))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub DruckenBrauchtDasProjektUndGibtDieGezeigtenZeilenAus()
        Dim frm As FrmDatenbankViewer = ArtikelAnzeigen()
        Dim projekt As String = ExtractFilePath(IniFileName) & "artikel.lst"
        Dim vorschau As String = Path.ChangeExtension(projekt, ".txt")
        File_Delete(projekt)
        File_Delete(vorschau)
        ' Without a project file, printing writes no preview.
        frm.Button1.PerformClick()
        Assert.False(File.Exists(vorschau))

        frm.Button2.PerformClick()
        frm.Button1.PerformClick()
        ' The preview is tab-separated text: a header line, then the shown rows in grid order, so
        ' zeilen(3) is the third data row.
        Dim zeilen() As String = File.ReadAllLines(vorschau)
        Assert.StartsWith("Artikel" & vbTab & "Bezeichnung" & vbTab & "Preis", zeilen(0))
        Assert.StartsWith("1003" & vbTab & "Schlauch 10 m", zeilen(1))
        Assert.StartsWith("1001" & vbTab & "Schraube M6", zeilen(3))

        ' A designed project is printed as it is.
        File.WriteAllLines(projekt, {"Table=artikel", "Column=""Bezeichnung""|artikel.Bezeichnung|50000"})
        frm.Button1.PerformClick()
        ' Only the Bezeichnung column from the hand-written project appears in the header.
        Assert.Equal("Bezeichnung", File.ReadAllLines(vorschau)(0))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub DatenbankHilfenMeldenFehlerUndBleibenInDerEingestelltenDatenbank()
        Programm.Starte()
        Programm.MariaDB()
        ' ExecuteQuery reports a failing statement by returning False. A statement that runs
        ' returns True even if it changes no row.
        Assert.False(ExecuteQuery("UPDATE `fehlt` SET `Preis` = 1"))
        Assert.True(ExecuteQuery("UPDATE `artikel` SET `Preis` = `Preis` WHERE `Artikel` = 0"))
        ' Get_All_Fields quotes each column with backticks and formats the date column as
        ' day-month-year under its own name.
        Assert.Equal("`Artikel`, `Bezeichnung`, `Preis`, `Aktiv`, DATE_FORMAT(`Angelegt`,'%d-%m-%Y') as Angelegt", mdlDatabase.Get_All_Fields("artikel"))
    End Sub

    <Fact>
    Public Sub DunkelWirdGespeichertUndBeimNaechstenStartGeladen()
        Programm.Starte()
        Dim frm As FrmDatenbankViewer = Viewer()
        ' Choosing Dunkel stores ColorMode=1 and recolours the form at once.
        frm.DunkelToolStripMenuItem.PerformClick()
        Assert.Equal("1", Get_InI("Settings", "ColorMode", "", ""))
        Assert.Equal(DarkFormColor, frm.BackColor)
        frm.Dispose()

        ' ColorModus is reset in memory, so the next viewer can only take dark mode from the
        ' settings file.
        ColorModus = 0
        Dim wieder As FrmDatenbankViewer = Viewer()
        Assert.True(wieder.DunkelToolStripMenuItem.Checked)
        Assert.Equal(DarkFormColor, wieder.BackColor)
        wieder.HellToolStripMenuItem.PerformClick()
        Assert.Equal(LightFormColor, wieder.BackColor)
        wieder.Dispose()
    End Sub

    <Fact>
    Public Sub OhneGueltigenSchluesselBleibtDerTrialModus()
        Programm.Starte()
        ' A ProductKey stored under this name that does not pass the check must leave trial mode
        ' on and serial entry enabled.
        CreateRegistryString("ProductKey", "ABCDE-FGHIJ-KLMNO-PQRST")
        Dim frm As FrmDatenbankViewer = Viewer()
        Assert.EndsWith("(Trial)", frm.Text)
        Assert.True(TrialModus)
        Assert.True(frm.SeriennummerEingebenToolStripMenuItem.Enabled)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub BeendenSpeichertDiePositionUndSchliesst()
        Programm.Starte()
        Dim frm As FrmDatenbankViewer = Viewer()
        Dim position As Point = frm.Location
        ' With UpdateMyVersion set, Beenden must still store Left and Top under the form's name
        ' and then close the form.
        UpdateMyVersion = True
        frm.BeendenToolStripMenuItem.PerformClick()
        Assert.Equal(CStr(position.X), Get_InI(frm.Name, "Left", "", ""))
        Assert.Equal(CStr(position.Y), Get_InI(frm.Name, "Top", "", ""))
        Assert.False(frm.Visible)
    End Sub

End Class
