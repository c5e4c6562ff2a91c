''' <summary>
''' Checks the settings helpers and a few strings derived from them. One test does a real first
''' start of the built program under mono with its own HOME. Others check the rules Get_InI and
''' Write_INI follow in a profile file, the placeholders pulled out of a document number pattern,
''' and the ODBC connection string built from stored database settings.
''' </summary>
Public Class EinstellungenTests

    <Fact>
    Public Sub ErsterStartSchreibtDieEinstellungen()
        Dim home As String = Path.Combine(Path.GetTempPath(), "fennevex-start-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(home)
        ' UseShellExecute must be False for EnvironmentVariables to reach the process. The fresh
        ' GUID-named HOME means no settings file exists yet, so the program sees a first start.
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FenneVex.exe") & """ /testmode") With {.UseShellExecute = False}
        info.EnvironmentVariables("HOME") = home
        Dim einstellungen As String = home & "\SYRINEX-Reporter\system.atd"

        Using programm As Process = Process.Start(info)
            Try
                Dim bis As Date = Now.AddSeconds(60)
                ' Polls every 200 ms for at most 60 seconds and stops early once the file appears
                ' or the process exits. The extra second gives the program time to end on its own
                ' before HasExited is checked.
                While Not File.Exists(einstellungen) And Now < bis And Not programm.HasExited
                    Threading.Thread.Sleep(200)
                End While
                Threading.Thread.Sleep(1000)
                Assert.False(programm.HasExited, "the program ended on its own")
            Finally
                ' Killing only a running process lets the Finally clean up even when the assertion
                ' above fails.
                If Not programm.HasExited Then programm.Kill()
            End Try
        End Using
        Assert.Contains("FirstRun=" & Now.ToString("yyyy-MM-dd"), File.ReadAllText(einstellungen))
        Assert.Equal("05.03.2026", FormatiereDatum("2026-03-05", "dd.MM.yyyy"))
    End Sub

    <Fact>
    Public Sub EinstellungsDateiFolgtDenRegelnDerProfilDateien()
        Dim datei As String = Path.GetTempFileName()
        ' Deleting the temp file leaves the path of a missing file, for which the default must
        ' come back.
        File.Delete(datei)
        Assert.Equal("vorgabe", Get_InI("Database", "Server", "vorgabe", datei))

        File.WriteAllLines(datei, {"; Kommentar", "[Database]", "Server=alt", "", "[Settings]", "ColorMode=1"})
        Assert.Equal("vorgabe", Get_InI("Fehlt", "Server", "vorgabe", datei))
        Assert.Equal("vorgabe", Get_InI("Database", "Port", "vorgabe", datei))
        ' Section and key names are matched without regard to case.
        Assert.Equal("alt", Get_InI("DATABASE", "server", "", datei))

        Write_INI("database", "SERVER", "neu", datei)
        Write_INI("Database", "Port", "3306", datei)
        Write_INI("Update", "Version", "1.0", datei)
        ' The existing key keeps its line but takes the written casing. The new key is inserted at
        ' the end of its section, before the blank line. The new section is appended at the end of
        ' the file.
        Assert.Equal({"; Kommentar", "[Database]", "SERVER=neu", "Port=3306", "", "[Settings]", "ColorMode=1", "[Update]", "Version=1.0"}, File.ReadAllLines(datei))
        File.Delete(datei)
    End Sub

    <Fact>
    Public Sub DokumentenNummerNimmtDiePlatzhalterAuchHinterEinerEinzelnenKlammer()
        ' The result holds the whole pattern first, then each placeholder. The lone closing brace
        ' in front of the first placeholder does not hide it.
        Assert.Equal({"R}-{Nr}/{Jahr}", "{Nr}", "{Jahr}"}, CType(SYRINEX_Generate_DokumentenNummer("R}-{Nr}/{Jahr}"), String()))
    End Sub

    <Fact>
    Public Sub VerbindungNutztDenGespeichertenServer()
        Programm.Starte()
        Write_INI("Database", "Server", "dbhost", "")
        Write_INI("Database", "ServerTyp", "1", "")
        Write_INI("Database", "Benutzername", "syrinex", "")
        ' The password is stored encrypted, but the connection string must carry it decrypted.
        Write_INI("Database", "Passwort", Encrypt("geheim"), "")
        Assert.Equal("Driver={MySQL ODBC 3.51 Driver};Server=dbhost;Database=SYRINEX_WAWI_DB;UID=syrinex;Password=geheim;Option=3;", Get_MyConnectionStrg())

        Write_INI("Database", "Server", "SQLHOST\INST", "")
        Write_INI("Database", "ServerTyp", "0", "")
        Write_INI("Database", "Port", "1433", "")
        ' ServerTyp 0 switches to the SQL Server driver and joins the port to the host with a
        ' comma.
        Assert.StartsWith("Driver={SQL Server};Server=SQLHOST\INST,1433;Database=SYRINEX_WAWI_DB;", Get_MyConnectionStrg())
    End Sub

End Class
