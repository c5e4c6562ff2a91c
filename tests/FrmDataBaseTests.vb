Imports System.Drawing

Public Class FrmDataBaseTests

    ''' <summary>
    ''' Resets the settings, shows a fresh form and picks the server type by index in ComboBox4.
    ''' Index 1 is stored as ServerTyp 1, which the tests below use for the local database server.
    ''' </summary>
    Private Function Fenster(serverTyp As Integer) As FrmDataBase
        Programm.Starte()
        Dim frm As New FrmDataBase
        frm.Show()
        frm.ComboBox4.SelectedIndex = serverTyp
        Return frm
    End Function

    <Fact>
    Public Sub TestenSpeichertNurEineGueltigeVerbindungUndWeiterOeffnetDenViewer()
        Dim frm As FrmDataBase = Fenster(1)
        frm.TextBox1.Text = "127.0.0.1"
        frm.TextBox2.Text = "3306"
        frm.ComboBox3.Text = "SYRINEX_WAWI_DB"
        frm.TextBox4.Text = "syrinex"
        frm.TextBox3.Text = "falsch"
        ' With the wrong password the test fails, the icon turns red and nothing is written.
        ' Server therefore stays empty, since Starte deleted the settings file.
        frm.Button1.PerformClick()
        Assert.Equal(Color.Red, frm.IconPictureBox1.IconColor)
        Assert.Equal("", Get_InI("Database", "Server", "", ""))

        frm.TextBox3.Text = "syrinex"
        frm.Button1.PerformClick()
        Assert.Equal(Color.Green, frm.IconPictureBox1.IconColor)
        Assert.Equal("127.0.0.1", Get_InI("Database", "Server", "", ""))
        Assert.Equal("1", Get_InI("Database", "ServerTyp", "", ""))
        Assert.Equal("syrinex", Decrypt(Get_InI("Database", "Passwort", "", "")))

        ' After a successful test the button reads Weiter. Editing a field turns it back to
        ' Testen, so a changed connection must be tested again before going on.
        Assert.Equal("Weiter", frm.Button1.Text)
        frm.TextBox3.Text = "falsch"
        Assert.Equal("Testen", frm.Button1.Text)
        frm.TextBox3.Text = "syrinex"
        frm.Button1.PerformClick()
        Assert.Equal("Weiter", frm.Button1.Text)
        ' Weiter opens the shared viewer instance and hides this form. The viewer is disposed so
        ' that later uses of the default instance get a new one.
        frm.Button1.PerformClick()
        Assert.True(FenneVex.My.MyProject.Forms.FrmDatenbankViewer.Visible)
        Assert.False(frm.Visible)
        FenneVex.My.MyProject.Forms.FrmDatenbankViewer.Dispose()
    End Sub

    <Fact>
    Public Sub DatenbankSucheEndetOhneServerBeimVerbindungsfehler()
        Dim frm As FrmDataBase = Fenster(0)
        frm.ComboBox1.SelectedIndex = 0
        frm.TextBox1.Text = "127.0.0.1"
        ' Port 1 is not expected to answer, so the database search fails. The combo then offers
        ' only the default database name, and the cursor is back to normal.
        frm.TextBox2.Text = "1"
        frm.TextBox4.Text = "sa"
        frm.TextBox3.Text = "x"
        Assert.True(frm.IconButton5.Visible)
        frm.IconButton5.PerformClick()
        Assert.Equal({"SYRINEX_WAWI_DB"}, Einträge(frm.ComboBox3))
        Assert.Equal(Cursors.Default, frm.Cursor)
    End Sub

    <Fact>
    Public Sub ServerAuswahlUebernimmtDenGewaehltenServer()
        Dim frm As FrmDataBase = Fenster(0)
        Dim auswahl As FrmSelectDB = FenneVex.My.MyProject.Forms.FrmSelectDB
        ' The Shown handler acts as the user while the selection dialog is open. The first click
        ' with nothing selected must keep the dialog open; the second click takes the server added
        ' to the list.
        AddHandler auswahl.Shown, Sub()
                                      Assert.Equal("Es wurde kein Microsoft SQL Server gefunden.", auswahl.Label1.Text)
                                      auswahl.Button1.PerformClick()
                                      Assert.True(auswahl.Visible)
                                      auswahl.ListBox1.Items.Add("SQLHOST\SQLEXPRESS")
                                      auswahl.ListBox1.SelectedIndex = 0
                                      auswahl.Button1.PerformClick()
                                  End Sub
        frm.IconButton1.PerformClick()
        Assert.Equal("SQLHOST\SQLEXPRESS", frm.TextBox1.Text)

        ' The default instance is fetched again because the first dialog may have been disposed.
        ' Cancelling with Button2 must leave the server chosen before unchanged.
        auswahl = FenneVex.My.MyProject.Forms.FrmSelectDB
        AddHandler auswahl.Shown, Sub() auswahl.Button2.PerformClick()
        frm.IconButton1.PerformClick()
        Assert.Equal("SQLHOST\SQLEXPRESS", frm.TextBox1.Text)
    End Sub

End Class
