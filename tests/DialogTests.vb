''' <summary>
''' Drives the serial-number request form and the update form through their buttons, after
''' Programm.Starte has reset the shared settings. The request form shows the request code, and its
''' button prints a mail to the console. The update form is pointed at a local folder through the
''' UpdateURL setting. Its label is already filled right after Show, so UpdateFenster writes the URL
''' before creating the form.
''' </summary>
Public Class DialogTests

    <Fact>
    Public Sub AnfordernSendetDenAnforderungscodePerMail()
        Programm.Starte()
        Dim frm As New FrmSerienNummerAnfordern
        frm.Show()
        Assert.Equal(secretPhase, frm.TextBox1.Text)

        Dim ausgabe As New StringWriter
        Dim vorher As TextWriter = Console.Out
        ' Console output is redirected around the click so the mail text can be checked. The
        ' Finally puts the original writer back even if the click throws, so later tests still
        ' write to the real console.
        Console.SetOut(ausgabe)
        Try
            frm.Button1.PerformClick()
        Finally
            Console.SetOut(vorher)
        End Try
        Assert.Contains("To: info@vendor.example", ausgabe.ToString)
        Assert.Contains("Subject: Seriennummer für SYRINEX-Reporter", ausgabe.ToString)
        Assert.Contains("Anforderungscode lautet: " & secretPhase, ausgabe.ToString)
        frm.Close()
    End Sub

    Private Function UpdateFenster(ordner As String) As FrmUpdate
        Programm.Starte()
        ' New Uri(ordner).AbsoluteUri turns the local folder path into a file URI, and the
        ' appended slash makes it end like a folder URL.
        Write_INI("Settings", "UpdateURL", New Uri(ordner).AbsoluteUri & "/", "")
        Dim frm As New FrmUpdate
        frm.Show()
        Return frm
    End Function

    <Fact>
    Public Sub UpdateBietetDieNeuereVersionAnUndLaedtDasSetup()
        Dim frm As FrmUpdate = UpdateFenster(Path.Combine(Programm.Stubs, "update"))
        Assert.Equal("Verfügbare Version: 1.1.0.0", frm.Label2.Text)
        Assert.True(frm.Button1.Enabled)

        Dim setup As String = Path.Combine(Path.GetTempPath(), "SYRINEX-Reporter-Setup.exe")
        File_Delete(setup)
        ' The shared default viewer instance is shown so the test can check that starting the
        ' downloaded setup hides it as well.
        Dim viewer As FrmDatenbankViewer = FenneVex.My.MyProject.Forms.FrmDatenbankViewer
        viewer.Show()
        frm.Button1.PerformClick()
        Assert.Equal(File.ReadAllBytes(Path.Combine(Programm.Stubs, "update", "SYRINEX-Reporter-Setup.exe")), File.ReadAllBytes(setup))
        Assert.True(UpdateMyVersion)
        Assert.False(frm.Visible)
        Assert.False(viewer.Visible)
    End Sub

    <Fact>
    Public Sub UpdateOhneServerMeldetDenFehler()
        ' The folder named here is not expected to exist, so the server check fails and the
        ' download button stays disabled.
        Dim frm As FrmUpdate = UpdateFenster(Path.Combine(Programm.Stubs, "fehlt"))
        Assert.StartsWith("Der Update-Server ist nicht erreichbar", frm.Label2.Text)
        Assert.False(frm.Button1.Enabled)
        frm.Close()
    End Sub

End Class
