''' <summary>
''' Shown by Main while the program starts; the viewer's Load closes it.
''' </summary>
Public Class FrmSplashScreen

    Private Sub FrmSplashScreen_Load(sender As Object, e As EventArgs) Handles Me.Load
        Label1.Text = PKtName
        Me.Text = PKtName
    End Sub

End Class
