' Lets the user enter database connection settings, test them, save them to the INI file, and then
' move on to the database viewer. The server type (ComboBox4) and login mode (ComboBox1) drive
' ChangeControlPosition, which stacks the input rows and shows or hides the credential fields and
' search buttons. Edits to the server or credential text pass through TestControlInput into
' Set_Connection_Status(False), which resets Button1 to "Testen". A successful IsSYRINEXDataBase
' check in Button1_Click writes the settings and switches Button1 to "Weiter", so a second click
' opens FrmDatenbankViewer. IconButton5 fills ComboBox3 with the server's databases that pass the
' same check.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports Microsoft.VisualBasic.ApplicationServices

Public Class FrmDataBase
	Public CancelRunning As Boolean = False
	Public TimerStartet As Boolean
	Public Minuten As Integer
	Public Sekunden As Integer
	Dim MyAutoUpdate As New AutoUpdate

	Dim Änderung As Boolean
	Dim DoNotChange As Boolean

	''' <summary>
	''' Runs on every edit of the server, user or password box. It first marks the connection
	''' untested, then re-shows the database-list button once enough is typed, for Microsoft SQL
	''' Server only (ComboBox4 index 0). With user/password login (ComboBox1 index 0) both
	''' credential boxes must be non-empty; with integrated login only the server name is needed.
	''' </summary>
	Private Sub TestControlInput()
		' Returns before touching the status when DoNotChange is set, leaving Button1 and the
		' status icon as they are.
		If DoNotChange = True Then Exit Sub

		Set_Connection_Status(False)

		' For the other server type IconButton5 stays hidden, as Set_Connection_Status(False) has
		' just left it.
		If ComboBox4.SelectedIndex <> 0 Then Exit Sub

		If ComboBox1.SelectedIndex = 0 Then
			If Len(TextBox3.Text) > 0 And Len(TextBox4.Text) > 0 Then
				IconButton5.Visible = True
			Else
				IconButton5.Visible = False
			End If
		Else
			If Len(TextBox1.Text) > 0 Then
				IconButton5.Visible = True
			Else
				IconButton5.Visible = False
			End If
		End If
	End Sub

	''' <summary>
	''' Returns True at the first row whose first subitem equals Mandant and whose second equals
	''' NewPath. With no match the loop ends and the function returns the default False; an
	''' exception also yields False. X is late bound.
	''' </summary>
	Private Function FindSearchPathListview(ByVal lvw As ListView, ByVal NewPath As String, ByVal Mandant As String) As Boolean
		Try
			For Each X In lvw.Items
				If NewPath = X.Subitems(1).Text And Mandant = X.Subitems(0).Text Then
					Return True
				End If
			Next
		Catch ex As Exception
			Return False
		End Try
	End Function

	'**************************************************************************************
	'Datenbankpool aufbauen
	Private Function FindSearchComboBox(ByVal cmb As ComboBox, ByVal myValue As String) As Boolean
		' Compares each item's ToString with myValue using the = operator and returns True at the
		' first hit. It returns the default False when nothing matches or an exception occurs.
		' Used to keep ComboBox3 free of duplicate database names.
		Dim i As Integer
		Try
			For i = 0 To cmb.Items.Count - 1
				If cmb.Items.Item(i).ToString = myValue Then
					Return True
				End If

			Next
		Catch ex As Exception
			Return False
		End Try
	End Function
	''' <summary>
	''' Shows the result of a connection test. On success, the database-list button returns for
	''' Microsoft SQL Server; for the other type both icon buttons are hidden. On failure the list
	''' button is hidden.
	''' </summary>
	Sub Set_Connection_Status(isConnected As Boolean)
		If isConnected Then
			If ComboBox4.SelectedIndex = 0 Then
				IconButton5.Visible = True
			Else
				IconButton5.Visible = False
				IconButton1.Visible = False
			End If

			Label8.Text = "Verbindung OK"
			ToolTip1.SetToolTip(IconPictureBox1, "Verbindung OK")
		Else
			IconButton5.Visible = False
			' Changed or failed settings must be tested again before "Weiter" is offered.
			Button1.Text = "Testen"
			Label8.Text = "Verbindung nicht OK"
			ToolTip1.SetToolTip(IconPictureBox1, "Verbindung nicht OK")
		End If

		' The colour follows the text just set, green for OK and red otherwise, so the label and
		' the icon always agree.
		If Label8.Text = "Verbindung OK" Then
			Label8.ForeColor = Color.Green
			IconPictureBox1.IconColor = Color.Green
		Else
			Label8.ForeColor = Color.Red
			IconPictureBox1.IconColor = Color.Red
		End If

		IconPictureBox1.BackColor = LightFormColor
		' Label8 is hidden after being set, so the result reaches the user through the icon colour
		' and its tooltip.
		Label8.Visible = False
	End Sub

	'*************************************************
	Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
		Dim ServerTyp As Integer
		Dim DirektAnmeldung As Boolean

		' ServerTyp is 0 for Microsoft SQL Server (the first ComboBox4 entry) and 1 for any other
		' choice; DirektAnmeldung is True for user/password login (ComboBox1 index 0).
		ServerTyp = IIf(ComboBox4.SelectedIndex = 0, 0, 1)
		DirektAnmeldung = IIf(ComboBox1.SelectedIndex = 0, True, False)

		Dim ConStrg As String = Get_NewConnectionStrg(TextBox1.Text, ServerTyp, ComboBox3.Text, TextBox2.Text, TextBox4.Text, TextBox3.Text, DirektAnmeldung)

		'Somit wird der Weitermach Button angezeigt
		If Button1.Text = "Weiter" Then
			' This is the second click after a successful test. The caption "Weiter" is the only
			' state that tells the two stages apart, so any edit that calls
			' Set_Connection_Status(False) forces a new test first.
			FrmDatenbankViewer.Show()
			Me.Hide()
			Exit Sub
		End If

		' Saves the settings only when IsSYRINEXDataBase accepts the built connection string. The
		' password is stored through Encrypt and the other fields as typed.
		If mdlafs.IsSYRINEXDataBase(ConStrg, ServerTyp, False) = True Then
			'Eingabe in INI schreiben
			Write_INI("Database", "Server", TextBox1.Text, "")
			Write_INI("Database", "Datenbank", ComboBox3.Text, "")
			Write_INI("Database", "Port", TextBox2.Text, "")
			Write_INI("Database", "Benutzername", TextBox4.Text, "")
			Write_INI("Database", "Passwort", Encrypt(TextBox3.Text), "")
			Write_INI("Database", "ServerTyp", ServerTyp, "")

			' Windowsanmeldung is "1" only for SQL Server with integrated login. For example,
			' ServerTyp 0 with ComboBox1 index 1 gives DirektAnmeldung False and writes "1", while
			' ServerTyp 1 always writes "0".
			If ServerTyp = 0 Then
				If DirektAnmeldung = True Then
					Write_INI("Database", "Windowsanmeldung", "0", "")
				Else
					Write_INI("Database", "Windowsanmeldung", "1", "")
				End If
			Else
				Write_INI("Database", "Windowsanmeldung", "0", "")
			End If

			Set_Connection_Status(True)

			' Set after Set_Connection_Status(True) so that the next click takes the "Weiter"
			' branch above.
			Button1.Text = "Weiter"
		Else
			Set_Connection_Status(False)
		End If
	End Sub


	'************************************************************************************************************************************
	'************************************************************************************************************************************
	Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
		' Re-lays out the form, which hides or shows the credential boxes for the chosen login
		' mode.
		ChangeControlPosition()
	End Sub

	''' <summary>
	''' Each input box routes its focus events to the shared ControlSetFocus and ControlLostFocus
	''' helpers.
	''' </summary>
	Private Sub TextBox1_GotFocus(sender As Object, e As EventArgs) Handles TextBox1.GotFocus
		ControlSetFocus(TextBox1)
	End Sub

	Private Sub TextBox1_LostFocus(sender As Object, e As EventArgs) Handles TextBox1.LostFocus
		ControlLostFocus(TextBox1)
	End Sub

	Private Sub TextBox2_GotFocus(sender As Object, e As EventArgs) Handles TextBox2.GotFocus
		ControlSetFocus(TextBox2)
	End Sub

	Private Sub TextBox2_LostFocus(sender As Object, e As EventArgs) Handles TextBox2.LostFocus
		ControlLostFocus(TextBox2)
	End Sub

	Private Sub TextBox3_GotFocus(sender As Object, e As EventArgs) Handles TextBox3.GotFocus
		ControlSetFocus(TextBox3)
	End Sub

	Private Sub TextBox3_LostFocus(sender As Object, e As EventArgs) Handles TextBox3.LostFocus
		ControlLostFocus(TextBox3)
	End Sub

	Private Sub TextBox4_GotFocus(sender As Object, e As EventArgs) Handles TextBox4.GotFocus
		ControlSetFocus(TextBox4)
	End Sub

	Private Sub TextBox4_LostFocus(sender As Object, e As EventArgs) Handles TextBox4.LostFocus
		ControlLostFocus(TextBox4)
	End Sub

	Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
		' Enter and Down move forward through the inputs and Up moves back; SuppressKeyPress keeps
		' Enter from reaching the box. The forward order is ComboBox4, TextBox1, TextBox2,
		' ComboBox3, ComboBox1 when visible, TextBox4, TextBox3 and back to TextBox1; handlers
		' skip targets that ChangeControlPosition hid.
		If e.KeyCode = Keys.Enter Then
			e.SuppressKeyPress = True
			TextBox2.Focus()
		ElseIf e.KeyCode = Keys.Down Then
			TextBox2.Focus()
		ElseIf e.KeyCode = Keys.Up Then
			ComboBox4.Focus()
		End If
	End Sub

	Private Sub TextBox2_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox2.KeyDown
		If e.KeyCode = Keys.Enter Then
			e.SuppressKeyPress = True
			ComboBox3.Focus()
		ElseIf e.KeyCode = Keys.Down Then
			ComboBox3.Focus()
		ElseIf e.KeyCode = Keys.Up Then
			TextBox1.Focus()
		End If
	End Sub

	Private Sub TextBox5_KeyDown(sender As Object, e As KeyEventArgs)
		If e.KeyCode = Keys.Enter Then
			e.SuppressKeyPress = True

			If TextBox4.Visible = True Then
				TextBox4.Focus()
			Else
				TextBox1.Focus()
			End If

		ElseIf e.KeyCode = Keys.Down Then
			If TextBox4.Visible = True Then
				TextBox4.Focus()
			Else
				TextBox1.Focus()
			End If

		ElseIf e.KeyCode = Keys.Up Then
			TextBox2.Focus()
		End If
	End Sub

	Private Sub TextBox4_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox4.KeyDown
		If e.KeyCode = Keys.Enter Then
			e.SuppressKeyPress = True
			TextBox3.Focus()
		ElseIf e.KeyCode = Keys.Down Then
			TextBox3.Focus()
		ElseIf e.KeyCode = Keys.Up Then
			ComboBox3.Focus()
		End If
	End Sub

	Private Sub TextBox3_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox3.KeyDown
		If e.KeyCode = Keys.Enter Then
			e.SuppressKeyPress = True
			TextBox1.Focus()
		ElseIf e.KeyCode = Keys.Down Then
			TextBox1.Focus()
		ElseIf e.KeyCode = Keys.Up Then
			TextBox4.Focus()
		End If
	End Sub

	''' <summary>
	''' Opens the server search dialog; a result that was not cancelled supplies the server name for
	''' TextBox1.
	''' </summary>
	Private Sub IconButton1_Click(sender As Object, e As EventArgs) Handles IconButton1.Click
		FrmSelectDB.StartTheForm(Me)
		If FrmSelectDB.Abbrechen = False Then
			Dim ServerName As String = FrmSelectDB.DataBaseStrg
			FrmSelectDB.Close()

			' Writing TextBox1 fires TextChanged and so resets the tested status. Comparing first
			' leaves the status alone when the same server was picked.
			If TextBox1.Text <> ServerName Then
				TextBox1.Text = ServerName
				TextBox1.Select()
			End If
		End If
	End Sub

	''' <summary>
	''' Fills ComboBox3 with the server's databases. The hourglass is disposed at End Using on both
	''' the normal path and the error path.
	''' </summary>
	Private Sub IconButton5_Click(sender As Object, e As EventArgs) Handles IconButton5.Click
		Using MyHourGlass As New CHourGlass(Me)
			Dim DirektAnmeldung As Boolean

			Try
				DirektAnmeldung = IIf(ComboBox1.SelectedIndex = 0, True, False)

				' SyncServerTyp is shared state set here before the lookup: 0 for SQL Server and 1
				' otherwise.
				SyncServerTyp = IIf(ComboBox4.SelectedIndex = 0, 0, 1)
				' Connects without a database name, so listing runs against the server's default
				' database.
				Dim Con As New SqlConnection With {
						.ConnectionString = SqlCommandConnectionStrg(TextBox1.Text, "", TextBox2.Text, TextBox4.Text, TextBox3.Text, DirektAnmeldung)
						}

				Con.Open()
				' sp_databases lists every database on the server. Each one is probed below, and
				' only those that pass IsSYRINEXDataBase are added.
				Dim cmdDB As New SqlCommand("sp_databases", Con) With {
				.CommandType = (CommandType.StoredProcedure)
				}
				Dim DR As SqlDataReader = cmdDB.ExecuteReader

				If DR.HasRows = True Then
					Do While DR.Read()

						If IsSYRINEXDataBase(Get_NewConnectionStrg(TextBox1.Text, 0, DR.Item("Database_Name"), TextBox2.Text, TextBox4.Text, TextBox3.Text, DirektAnmeldung), ComboBox4.SelectedIndex, False) = True Then
							' Names already in ComboBox3, such as the entry added in StartMyForm,
							' are not added twice.
							If FindSearchComboBox(ComboBox3, DR.Item("Database_Name")) = False Then
								ComboBox3.Items.Add(DR.Item("Database_Name"))
							End If
						End If
					Loop

					' Selects the first entry only when nothing is selected, so an existing choice
					' survives a repeated lookup.
					If ComboBox3.Items.Count > 0 AndAlso ComboBox3.SelectedIndex = -1 Then
						ComboBox3.SelectedIndex = 0
					End If
				End If

				Con.Close()
			Catch
				Exit Sub
			End Try
		End Using

	End Sub

	Private Sub BeendenToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles BeendenToolStripMenuItem1.Click
		' Closing is refused while the shared Running flag is set.
		If Running = False Then
			Me.Close()
		End If
	End Sub

	Private Sub AnzeigenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnzeigenToolStripMenuItem.Click
		Me.Show()
	End Sub

	''' <summary>
	''' TextChanged on the server, user and password boxes all route to TestControlInput; the port
	''' and database name do not.
	''' </summary>
	Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
		TestControlInput()
	End Sub

	Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles TextBox4.TextChanged
		TestControlInput()
	End Sub

	Private Sub ComboBox3_KeyDown(sender As Object, e As KeyEventArgs) Handles ComboBox3.KeyDown
		If e.KeyCode = Keys.Enter Then
			e.SuppressKeyPress = True

			If ComboBox1.Visible = True Then
				ComboBox1.Focus()
			ElseIf TextBox4.Visible = True Then
				TextBox4.Focus()
			Else
				TextBox1.Focus()
			End If

		ElseIf e.KeyCode = Keys.Down Then
			If ComboBox1.Visible = True Then
				ComboBox1.Focus()
			ElseIf TextBox4.Visible = True Then
				TextBox4.Focus()
			Else
				TextBox1.Focus()
			End If

		ElseIf e.KeyCode = Keys.Up Then
			TextBox2.Focus()
		End If
	End Sub

	Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs) Handles TextBox3.TextChanged
		TestControlInput()
	End Sub

	Private Sub TextBox9_KeyPress(sender As Object, e As KeyPressEventArgs)
		Dim asciikey As Integer

		asciikey = Asc(e.KeyChar)

		If ((asciikey >= 48 And asciikey <= 57) = False) Then e.Handled = True
	End Sub

	Private Sub TextBox8_KeyPress(sender As Object, e As KeyPressEventArgs)
		Dim asciikey As Integer

		asciikey = Asc(e.KeyChar)

		If ((asciikey >= 48 And asciikey <= 57) = False) Then e.Handled = True
	End Sub

	''' <summary>
	''' Puts focus on the server box each time the form is activated.
	''' </summary>
	Private Sub FrmDataBase_Activated(sender As Object, e As EventArgs) Handles Me.Activated
		TextBox1.Select()
	End Sub

	Private Sub ComboBox4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox4.SelectedIndexChanged
		ChangeControlPosition()
	End Sub

	''' <summary>
	''' Stacks the rows below ComboBox4, each 4 pixels under the previous control. Labels and icon
	''' buttons are centred on their row by half the height difference. For example, a TextBox1 of
	''' height 23 and a label of height 15 puts the label (23 - 15) / 2 = 4 pixels below the box's
	''' top; the "/" yields a Double that is converted to the Integer coordinate.
	''' </summary>
	Private Sub ChangeControlPosition()
		TextBox1.Location = New Point(ComboBox4.Location.X, ComboBox4.Location.Y + ComboBox4.Height + 4)
		TextBox2.Location = New Point(TextBox2.Location.X, ComboBox4.Location.Y + ComboBox4.Height + 4)
		TextBox2.Location = New Point(ComboBox4.Location.X + ComboBox4.Width - TextBox2.Width + 2, ComboBox4.Location.Y + ComboBox4.Height + 4)
		Label18.Location = New Point(Label8.Location.X, ComboBox4.Location.Y + (ComboBox4.Height - Label18.Height) / 2)
		Label12.Location = New Point(Label12.Location.X, TextBox1.Location.Y + (TextBox1.Height - Label12.Height) / 2)
		Label13.Location = New Point(Label13.Location.X, TextBox2.Location.Y + (TextBox2.Height - Label13.Height) / 2)
		ComboBox3.Location = New Point(ComboBox4.Location.X, TextBox2.Location.Y + TextBox2.Height + 4)
		ComboBox3.Width = ComboBox4.Width
		ComboBox1.Location = New Point(ComboBox4.Location.X, ComboBox3.Location.Y + ComboBox3.Height + 4)
		ComboBox1.Width = ComboBox4.Width
		IconButton1.Height = TextBox1.Height
		IconButton1.Location = New Point(IconButton1.Location.X, TextBox1.Location.Y + (TextBox1.Height - IconButton1.Height) / 2)
		IconButton5.Height = TextBox1.Height
		IconButton5.Location = New Point(IconButton1.Location.X, ComboBox3.Location.Y + (ComboBox3.Height - IconButton5.Height) / 2)

		' In the SQL Server branch the login mode and both search buttons are shown; the user and
		' password rows show only for ComboBox1 index 0.
		If ComboBox4.SelectedIndex = 0 Then
			ComboBox1.Visible = True
			IconButton1.Visible = True
			IconButton5.Visible = True

			If ComboBox1.SelectedIndex = 1 Then
				TextBox4.Visible = False
				TextBox3.Visible = False
				Label15.Visible = False
				Label14.Visible = False
			Else
				TextBox4.Visible = True
				TextBox3.Visible = True
				Label15.Visible = True
				Label14.Visible = True
			End If

			TextBox3.Location = New Point(TextBox3.Location.X, ComboBox1.Location.Y + ComboBox1.Height + 4)
			TextBox4.Location = New Point(TextBox4.Location.X, ComboBox1.Location.Y + ComboBox1.Height + 4)
			Label14.Location = New Point(Label14.Location.X, TextBox3.Location.Y + (TextBox3.Height - Label14.Height) / 2)
			Label15.Location = New Point(Label15.Location.X, TextBox4.Location.Y + (TextBox4.Height - Label15.Height) / 2)

			' Button1 sits 26 pixels below the last visible row: below ComboBox1 with integrated
			' login, below the credential row otherwise.
			If ComboBox1.SelectedIndex = 1 Then
				Button1.Location = New Point(Button1.Location.X, ComboBox1.Location.Y + 26)
				Label8.Location = New Point(Label8.Location.X, ComboBox1.Location.Y + 26 + (Button1.Height - Label8.Height) / 2)
			Else
				Button1.Location = New Point(Button1.Location.X, TextBox3.Location.Y + 26)
				Label8.Location = New Point(Label8.Location.X, TextBox3.Location.Y + 26 + (Button1.Height - Label8.Height) / 2)
			End If
		Else
			' Other server types use only user/password login, so ComboBox1 is reset to index 0.
			' If it was 1, this raises SelectedIndexChanged and runs this method once more before
			' continuing.
			ComboBox1.SelectedIndex = 0
			ComboBox1.Visible = False
			IconButton1.Visible = False
			IconButton5.Visible = False
			TextBox3.Visible = True
			TextBox4.Visible = True
			Label14.Visible = True
			Label15.Visible = True
			' The credential row takes the place of the hidden ComboBox1 at ComboBox3's bottom
			' plus 4, which equals ComboBox1's Y. So Button1 at ComboBox1.Y + 26 ends up 26 pixels
			' below the credential row, as in the SQL Server branch.
			TextBox3.Location = New Point(TextBox3.Location.X, ComboBox3.Location.Y + ComboBox3.Height + 4)
			TextBox4.Location = New Point(TextBox4.Location.X, ComboBox3.Location.Y + ComboBox3.Height + 4)
			Label14.Location = New Point(Label14.Location.X, TextBox3.Location.Y + (TextBox3.Height - Label14.Height) / 2)
			Label15.Location = New Point(Label15.Location.X, TextBox4.Location.Y + (TextBox4.Height - Label15.Height) / 2)

			Button1.Location = New Point(Button1.Location.X, ComboBox1.Location.Y + 26)
			Label8.Location = New Point(Label8.Location.X, ComboBox1.Location.Y + 26 + (Button1.Height - Label8.Height) / 2)
		End If

		IconPictureBox1.Location = New Point(IconPictureBox1.Location.X, Button1.Location.Y + 3)

		' The form height follows the button, leaving 50 pixels below it.
		Me.Height = Button1.Location.Y + Button1.Height + 50
	End Sub

	Private Sub ComboBox4_KeyDown(sender As Object, e As KeyEventArgs) Handles ComboBox4.KeyDown
		If e.KeyCode = Keys.Enter Then
			e.SuppressKeyPress = True
			TextBox1.Focus()
		ElseIf e.KeyCode = Keys.Down Then
			TextBox1.Focus()
		ElseIf e.KeyCode = Keys.Up Then
			' Up from the server type wraps to the last visible input.
			If TextBox3.Visible = True Then
				TextBox3.Focus()
			ElseIf ComboBox1.Visible = True Then
				ComboBox1.Focus()
			Else
				ComboBox3.Focus()
			End If
		End If
	End Sub

	Private Sub ComboBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles ComboBox1.KeyDown
		If e.KeyCode = Keys.Enter Then
			e.SuppressKeyPress = True
			If TextBox4.Visible = True Then
				TextBox4.Focus()
			Else
				TextBox1.Focus()
			End If
		ElseIf e.KeyCode = Keys.Down Then
			If TextBox4.Visible = True Then
				TextBox4.Focus()
			Else
				TextBox1.Focus()
			End If
		ElseIf e.KeyCode = Keys.Up Then
			ComboBox3.Focus()
		End If
	End Sub

	Private Sub Load_ToolTipps()
		ToolTip1.SetToolTip(IconButton1, "Suche nach Microsoft SQL Server Datenbanken")
		ToolTip1.SetToolTip(IconButton5, "Datenbanken ermitteln")
		ToolTip1.SetToolTip(Button1, "Testen und Speichern Sie Ihre Datenbank Angaben")
	End Sub


	''' <summary>
	''' Prepares the form while hidden, fills the selection lists and defaults, then shows it.
	''' Setting the ComboBox4 and ComboBox1 indices raises SelectedIndexChanged, so
	''' ChangeControlPosition lays out the form for SQL Server with integrated login before it
	''' appears.
	''' </summary>
	Public Sub StartMyForm()
		Me.Hide()
		Me.Text = PKtName & " - Datenbankeinstellungen"

		Dim myServer As String

		Using MyHourGlass As New CHourGlass(Me)
			ComboBox4.Items.Add("Microsoft-SQL-Server")
			ComboBox4.Items.Add("MariaDB / MYSQL-Datenbank")

			ComboBox1.Items.Add("Benutzername / Passwort")
			ComboBox1.Items.Add("integrierte Windowsanmeldung")

			' Seeds ComboBox3 with a default database name so that a test can run before any
			' lookup.
			ComboBox3.Items.Add("SYRINEX_WAWI_DB")
			ComboBox3.SelectedIndex = 0

			ComboBox4.SelectedIndex = 0
			ComboBox1.SelectedIndex = 1

			' The default server is the local named instance; for example, computer "pc01" gives
			' "PC01\SQLEXPRESS". Assigning it to TextBox1 runs TestControlInput, which shows
			' IconButton5 because the name is non-empty under integrated login.
			myServer = Get_ComputerName()
			myServer = myServer.ToUpper()
			myServer = myServer & "\SQLEXPRESS"

			TextBox1.Text = myServer

			' Label8 and IconPictureBox1, whose colours Set_Connection_Status manages, are named
			' in the second argument.
			SetMyFormColors(Me, "Label8|IconPictureBox1")
		End Using

		' Processes pending messages so that the layout changes settle before the form is shown.
		Application.DoEvents()

		Me.Show()
	End Sub

	Private Sub FrmDataBase_Load(sender As Object, e As EventArgs) Handles Me.Load
		StartMyForm()
	End Sub


	Private Sub FrmDataBase_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

	End Sub
End Class
