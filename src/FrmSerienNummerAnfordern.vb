''' <summary>
''' Shows the program, its price and the personal request code, and sends the request for a serial
''' number by mail.
''' </summary>
Public Class FrmSerienNummerAnfordern

    Private Sub FrmSerienNummerAnfordern_Load(sender As Object, e As EventArgs) Handles Me.Load
        Label1.Text = PKtName
        Label2.Text = "Preis: " & ProgrammPreis
        TextBox1.Text = secretPhase
        SetMyFormColors(Me, "")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' An empty body lets SendOutlookMail write its own request text with the code.
        SendOutlookMail("Seriennummer für " & PKtName, "", secretPhase)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class
