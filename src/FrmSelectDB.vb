Imports System.Data.Sql

''' <summary>
''' Lists the Microsoft SQL Server instances in the network for FrmDataBase. The caller reads
''' Abbrechen and DataBaseStrg after StartTheForm returns and then closes the form.
''' </summary>
Public Class FrmSelectDB
    Public DataBaseStrg As String = ""
    Public Abbrechen As Boolean = True

    Public Sub StartTheForm(Owner As Form)
        Abbrechen = True
        DataBaseStrg = ""
        ListBox1.Items.Clear()
        SetMyFormColors(Me, "")

        Using MyHourGlass As New CHourGlass(Owner)
            ' Server name, with "\instance" where one is named. A failed search leaves the list
            ' empty.
            Try
                For Each Zeile As DataRow In SqlDataSourceEnumerator.Instance.GetDataSources().Rows
                    Dim Server As String = Zeile("ServerName").ToString
                    If Zeile("InstanceName").ToString <> "" Then Server = Server & "\" & Zeile("InstanceName").ToString
                    ListBox1.Items.Add(Server)
                Next
            Catch ex As Exception
            End Try
        End Using

        If ListBox1.Items.Count = 0 Then
            Label1.Text = "Es wurde kein Microsoft SQL Server gefunden."
        Else
            Label1.Text = "Bitte wählen Sie einen Server aus:"
        End If

        Me.ShowDialog(Owner)
    End Sub

    Private Sub Uebernehmen()
        ' With nothing chosen, OK does nothing.
        If ListBox1.SelectedIndex < 0 Then Exit Sub
        DataBaseStrg = ListBox1.SelectedItem.ToString
        Abbrechen = False
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Uebernehmen()
    End Sub

    Private Sub ListBox1_DoubleClick(sender As Object, e As EventArgs) Handles ListBox1.DoubleClick
        Uebernehmen()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Abbrechen stays True, as it does when the window is closed by its title bar.
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
