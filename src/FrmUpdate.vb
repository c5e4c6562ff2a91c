''' <summary>
''' Shows the installed and the offered version; "Update installieren" fetches and starts the setup
''' and then ends the program.
''' </summary>
Public Class FrmUpdate

    Private ReadOnly MyAutoUpdate As New AutoUpdate

    Private Sub FrmUpdate_Load(sender As Object, e As EventArgs) Handles Me.Load
        SetMyFormColors(Me, "")
        Dim VersionString As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString
        Label1.Text = "Installierte Version: " & VersionString
        Button1.Enabled = False

        Using MyHourGlass As New CHourGlass(Me)
            If Not MyAutoUpdate.PruefeVersion() Then
                Label2.Text = MyAutoUpdate.Fehlermeldung
            ElseIf MyAutoUpdate.IstNeuer(VersionString) Then
                Label2.Text = "Verfügbare Version: " & MyAutoUpdate.NeueVersion
                Button1.Enabled = True
            Else
                Label2.Text = "Verfügbare Version: " & MyAutoUpdate.NeueVersion & " - Sie haben die aktuelle Version."
            End If
        End Using
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim Setup As String
        Using MyHourGlass As New CHourGlass(Me)
            Setup = MyAutoUpdate.LadeSetup()
        End Using
        If Setup = "" Then
            Label2.Text = MyAutoUpdate.Fehlermeldung
            Exit Sub
        End If

        Process.Start(Setup)
        ' The viewer's Closing handler ends the program without asking once UpdateMyVersion is set.
        UpdateMyVersion = True
        Me.Close()
        FrmDatenbankViewer.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class
