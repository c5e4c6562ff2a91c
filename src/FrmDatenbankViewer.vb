' Lets the user pick a table from the ODBC database, build a filtered, sorted and row-limited
' SELECT from four rows of field, filter and sort controls, and show the result in dgvData; the
' grid contents then feed a ListLabel24 report project that can be designed or printed.
' FillTableList fills ComboBox1, and its selection change runs Get_All_Fields, which fills the
' field combos with type codes and restores the saved choices from the ini file. Button3 saves the
' choices and calls FillDataGridView, which gets its statement from Generate_SQL_String.
' Get_MyFilter adds text filter values to _filterValues in the same order as the "?" marks, and
' FillDataGridView binds them in that order. The Closing handler saves the window position, closes
' the other forms and ends the application.
Imports System.ComponentModel
Imports System.Data.Odbc
Imports SKGL
Imports combit.ListLabel24
Imports combit.ListLabel24.Dom

Public Class FrmDatenbankViewer
    Public _myDataSet As DataSet
    Public _invisibleColumns As List(Of String) = New List(Of String)
    Public Loading As Boolean
    ''' <summary>
    ''' Values for the "?" marks of text filters, in field order 1 to 4. Generate_SQL_String clears
    ''' the list and Get_MyFilter appends to it, so it matches only the statement built last.
    ''' </summary>
    Private ReadOnly _filterValues As New List(Of String)
    ' Set before Application.Exit, which raises Closing for this form once more under Mono.
    Private _beendet As Boolean

    ''' <summary>
    ''' Wraps a name in square brackets and doubles any closing bracket inside it, so "a]b" becomes
    ''' "[a]]b]" and the name cannot end the bracket early. On MySQL (server type 1) backticks
    ''' take their place, and a backtick inside is doubled the same way.
    ''' </summary>
    Private Function QuoteIdentifier(ByVal name As String) As String
        ' Every non-zero server type takes the backtick branch, not only type 1.
        If Get_ServerTyp() <> 0 Then Return "`" & Replace(name, "`", "``") & "`"
        Return "[" & Replace(name, "]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Joins two fragments with the operator only when both are non-empty, so an empty filter or
    ''' sort leaves no stray AND or comma. Example: ("(A = 1)", "", " AND ") gives "(A = 1)", and
    ''' ("(A = 1)", "(B Like ?)", " AND ") gives "(A = 1) AND (B Like ?)".
    ''' </summary>
    Private Function AppendMyText(ByVal VorhandenerText As String, ByVal Hinzufügen As String, ByVal MyOperator As String) As String
        If Len(VorhandenerText) > 0 Then
            If Len(Hinzufügen) > 0 Then
                AppendMyText = VorhandenerText & MyOperator & Hinzufügen
            Else
                AppendMyText = VorhandenerText
            End If
        Else
            If Len(Hinzufügen) > 0 Then
                AppendMyText = Hinzufügen
            Else
                AppendMyText = ""
            End If
        End If
    End Function

    Private Function Get_MyFilter(ByVal cmb As ComboBox, ByVal txt As TextBox) As String
        Dim SelectedField As MyListItem = cmb.SelectedItem

        Get_MyFilter = ""

        ' With no selection SelectedField is Nothing and reading ItemData throws; the exception is
        ' swallowed, so that row adds no condition.
        Try
            ' ItemData holds the type code set by Get_All_Fields: 0 for "Bitte wählen", 1 number,
            ' 2 text, 3 boolean, 4 date or time, 5 other. Only 1 to 3 produce a condition.
            Select Case SelectedField.ItemData.ToString()
                Case "0" 'leer
                Case "1" 'Number
                    If IsNumeric(txt.Text) Then
                        ' Only the first comma becomes a dot (Replace with count 1), so "3,5" on a
                        ' field Preis gives "([Preis] = 3.5)".
                        Get_MyFilter = "(" & QuoteIdentifier(cmb.Text) & " = " & Replace(txt.Text, ",", ".", 1) & ")"
                    End If

                Case "2" 'Text
                    If txt.Text <> "" Then
                        ' The value does not go into the SQL text. It goes to _filterValues and is
                        ' bound to this "?" later. "*" becomes "%", so "M*" matches values that
                        ' start with M, and text without "*" must match exactly.
                        Get_MyFilter = "(" & QuoteIdentifier(cmb.Text) & " Like ?)"
                        _filterValues.Add(Replace(txt.Text, "*", "%"))
                    End If

                Case "3" 'Boolean
                    ' The check is case-sensitive for "Yes" or "Ja". Any other text, including an
                    ' empty box, filters for False (0), so a selected boolean field always adds a
                    ' condition. bit and tinyint hold 1 and 0 on both server types.
                    If (txt.Text.Contains("Yes") Or txt.Text.Contains("Ja")) Then
                        Get_MyFilter = "(" & QuoteIdentifier(cmb.Text) & " = 1)"
                    Else
                        Get_MyFilter = "(" & QuoteIdentifier(cmb.Text) & " = 0)"
                    End If

                ' Date or time fields (4) and other types (5) give no condition, so text typed for
                ' such a field is ignored.
                Case "4", "5"
                Case Else
            End Select
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' The sort combo index follows the item order added in FrmDatenbankViewer_Load: 0 no sort, 1
    ''' ascending, 2 descending. The column sorted is the one chosen in the field combo of the same
    ''' position.
    ''' </summary>
    Private Function Get_MySort(ByVal cmb As ComboBox, ByVal cmbFields As ComboBox) As String
        Get_MySort = ""
        Try
            ' The "Bitte wählen" row never sorts, whatever its sort combo shows.
            If cmbFields.Text <> "Bitte wählen" Then
                Select Case cmb.SelectedIndex
                    Case 0 'nicht sortieren
                    Case 1 'aufsteigend
                        Get_MySort = QuoteIdentifier(cmbFields.Text) & " ASC"
                    Case 2 'absteigend
                        Get_MySort = QuoteIdentifier(cmbFields.Text) & " DESC"

                    Case Else
                End Select
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Builds the SELECT for the chosen table. Example: table "kunden", Anzahl "100", field 1 text
    ''' filter "M*" on Name, sort 1 ascending gives "Select Top 100 * from [kunden] WHERE (([Name]
    ''' Like ?)) ORDER BY [Name] ASC" on SQL Server, and on MySQL (every other type) "Select * from
    ''' `kunden` WHERE ((`Name` Like ?)) ORDER BY `Name` ASC LIMIT 100".
    ''' </summary>
    Private Function Generate_SQL_String() As String
        Dim SqlString As String
        Dim MyFilter As String
        Dim MySort As String
        Generate_SQL_String = ""
        SqlString = ""
        MyFilter = ""
        MySort = ""
        ' Cleared first because Get_MyFilter only appends. Values left from an earlier call would
        ' shift which value fills which "?" in the new statement.
        _filterValues.Clear()

        Try

            ' SQL Server limits rows with Top right after Select, while the MySQL branch adds
            ' LIMIT at the end. The table name is escaped inline here in the same way
            ' QuoteIdentifier does it.
            If Get_ServerTyp() = 0 Then       'msSQL
                ' "Alle" is not numeric, so no Top is added and all rows are returned.
                If IsNumeric(ComboBox2.Text) Then
                    SqlString = "Select Top " & ComboBox2.Text & " * from [" & Replace(ComboBox1.Text, "]", "]]") & "]"
                Else
                    SqlString = "Select * from [" & Replace(ComboBox1.Text, "]", "]]") & "]"
                End If
            Else                            'MySQL
                SqlString = "Select * from " & QuoteIdentifier(ComboBox1.Text)
            End If

                'Kriterien setzen wenn vorhanden
                MyFilter = AppendMyText(MyFilter, Get_MyFilter(CmbField1, TxtFilter1), " AND ")
                ' Rows 1 to 4 are evaluated in fixed order, and that order decides which entry of
                ' _filterValues each "?" receives, from left to right.
                MyFilter = AppendMyText(MyFilter, Get_MyFilter(CmbField2, TxtFilter2), " AND ")
                MyFilter = AppendMyText(MyFilter, Get_MyFilter(CmbField3, TxtFilter3), " AND ")
                MyFilter = AppendMyText(MyFilter, Get_MyFilter(CmbField4, TxtFilter4), " AND ")

                ' The joined filter gets one more pair of parentheses, e.g. "((A = 1) AND (B Like
                ' ?))".
                If MyFilter <> "" Then
                    SqlString = SqlString & " WHERE (" & MyFilter & ")"
                End If

                ' Sort keys follow row order, so row 1 is the primary key. Each row sorts the
                ' column chosen in its own field combo.
                MySort = AppendMyText(MySort, Get_MySort(CmbSort1, CmbField1), ", ")
                MySort = AppendMyText(MySort, Get_MySort(CmbSort2, CmbField2), ", ")
                MySort = AppendMyText(MySort, Get_MySort(CmbSort3, CmbField3), ", ")
                MySort = AppendMyText(MySort, Get_MySort(CmbSort4, CmbField4), ", ")

                If MySort <> "" Then
                    SqlString = SqlString & " ORDER BY " & MySort
                End If

                ' MySQL limits the rows at the end of the statement; "Alle" sets no limit.
                If Get_ServerTyp() <> 0 And IsNumeric(ComboBox2.Text) Then
                    SqlString = SqlString & " LIMIT " & ComboBox2.Text
                End If

                Generate_SQL_String = SqlString

        Catch ex As Exception
            Generate_SQL_String = ""
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the four field combos for one table from INFORMATION_SCHEMA.COLUMNS and tags each
    ''' entry with the type code that Get_MyFilter reads. It then restores this form's saved field,
    ''' sort and criteria choices. "Bitte wählen" with code 0 is added first after each Clear, so it
    ''' is item 0, the fallback for Load_Settings.
    ''' </summary>
    Private Sub Get_All_Fields(ByVal TabellenName As String)
        Dim conn As OdbcConnection
        Dim ConnStrg As String
        Dim SqlString As String
        ConnStrg = Get_MyConnectionStrg()
        Using New CHourGlass(Me)
            CmbField1.Items.Clear()
            CmbField2.Items.Clear()
            CmbField3.Items.Clear()
            CmbField4.Items.Clear()
            CmbField1.Items.Add(New MyListItem("Bitte wählen", 0))
            CmbField2.Items.Add(New MyListItem("Bitte wählen", 0))
            CmbField3.Items.Add(New MyListItem("Bitte wählen", 0))
            CmbField4.Items.Add(New MyListItem("Bitte wählen", 0))

            ' Connection errors are swallowed. The combos then hold only "Bitte wählen", and the
            ' saved settings are still loaded below.
            Try
                conn = New OdbcConnection(ConnStrg)
                conn.Open()
                Try

                    If Get_ServerTyp() = 0 Then       'msSQL
                        SqlString = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = ?"
                    Else
                        ' On MySQL the columns are limited to DATABASE(), the connection's current
                        ' schema, so a table with the same name in another schema adds no columns.
                        SqlString = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE column_name LIKE '%'  AND TABLE_NAME = ? AND TABLE_SCHEMA = DATABASE()"
                    End If

                    Dim command As OdbcCommand = New OdbcCommand(SqlString, conn)
                    ' The table name is bound as a parameter, not joined into the SQL text.
                    command.Parameters.AddWithValue("TABLE_NAME", TabellenName)
                    Dim reader As OdbcDataReader = command.ExecuteReader()
                    If reader.HasRows Then
                        While reader.Read
                            ' In INFORMATION_SCHEMA.COLUMNS, ordinal 3 is COLUMN_NAME and 7 is
                            ' DATA_TYPE. Each column's name and type are written to the error log.
                            WriteErrorLogFile("", "", "", reader(3).ToString & "-" & reader(7).ToString)

                            ' The type name sets the code: int, smallint, float and double give 1;
                            ' datetime, date and time give 4; varchar, text and longtext give 2;
                            ' tinyint and bit give 3. Any other type, such as nvarchar or decimal,
                            ' gives 5, which Get_MyFilter ignores.
                            Select Case reader(7).ToString
                                Case "int", "smallint", "float", "double"
                                    CmbField1.Items.Add(New MyListItem(reader(3).ToString, "1"))
                                    CmbField2.Items.Add(New MyListItem(reader(3).ToString, "1"))
                                    CmbField3.Items.Add(New MyListItem(reader(3).ToString, "1"))
                                    CmbField4.Items.Add(New MyListItem(reader(3).ToString, "1"))
                                Case "datetime", "date", "time"
                                    CmbField1.Items.Add(New MyListItem(reader(3).ToString, "4"))
                                    CmbField2.Items.Add(New MyListItem(reader(3).ToString, "4"))
                                    CmbField3.Items.Add(New MyListItem(reader(3).ToString, "4"))
                                    CmbField4.Items.Add(New MyListItem(reader(3).ToString, "4"))
                                Case "varchar", "text", "longtext"
                                    CmbField1.Items.Add(New MyListItem(reader(3).ToString, "2"))
                                    CmbField2.Items.Add(New MyListItem(reader(3).ToString, "2"))
                                    CmbField3.Items.Add(New MyListItem(reader(3).ToString, "2"))
                                    CmbField4.Items.Add(New MyListItem(reader(3).ToString, "2"))
                                Case "tinyint"
                                    CmbField1.Items.Add(New MyListItem(reader(3).ToString, "3"))
                                    CmbField2.Items.Add(New MyListItem(reader(3).ToString, "3"))
                                    CmbField3.Items.Add(New MyListItem(reader(3).ToString, "3"))
                                    CmbField4.Items.Add(New MyListItem(reader(3).ToString, "3"))
                                Case "bit"
                                    CmbField1.Items.Add(New MyListItem(reader(3).ToString, "3"))
                                    CmbField2.Items.Add(New MyListItem(reader(3).ToString, "3"))
                                    CmbField3.Items.Add(New MyListItem(reader(3).ToString, "3"))
                                    CmbField4.Items.Add(New MyListItem(reader(3).ToString, "3"))

                                Case Else
                                    CmbField1.Items.Add(New MyListItem(reader(3).ToString, "5"))
                                    CmbField2.Items.Add(New MyListItem(reader(3).ToString, "5"))
                                    CmbField3.Items.Add(New MyListItem(reader(3).ToString, "5"))
                                    CmbField4.Items.Add(New MyListItem(reader(3).ToString, "5"))
                            End Select
                        End While
                    End If
                    reader.Close()
                    command.Dispose()

                Catch ex As Exception
                End Try
                conn.Close()
                conn.Dispose()
            Catch ex As Exception
            End Try

            ' Runs after the connection is closed and also after a failed load. Saved fields are
            ' matched by name, so a saved field that is not in this table falls back to "Bitte
            ' wählen".
            Load_Settings(CmbField1, "Field1")
            Load_Settings(CmbField2, "Field2")
            Load_Settings(CmbField3, "Field3")
            Load_Settings(CmbField4, "Field4")
            Load_Settings(CmbSort1, "Sort1")
            Load_Settings(CmbSort2, "Sort2")
            Load_Settings(CmbSort3, "Sort3")
            Load_Settings(CmbSort4, "Sort4")
            ' The criteria text is restored as saved and is not checked against the field's type.
            TxtFilter1.Text = Get_InI(Me.Name, "Kriterium1", "", "")
            TxtFilter2.Text = Get_InI(Me.Name, "Kriterium2", "", "")
            TxtFilter3.Text = Get_InI(Me.Name, "Kriterium3", "", "")
            TxtFilter4.Text = Get_InI(Me.Name, "Kriterium4", "", "")
        End Using
    End Sub

    ''' <summary>
    ''' Selects the item whose ToString equals the value saved under key myValue in this form's
    ''' section. It selects index 0 when nothing matches or when the combo has at most one item.
    ''' Example: a saved "Aufsteigend" on a sort combo selects index 1.
    ''' </summary>
    Public Sub Load_Settings(ByVal cmb As ComboBox, ByVal myValue As String)
        If cmb.Items.Count > 1 Then
            Dim gespeichert As String = Get_InI(Me.Name, myValue, "", "")
            Dim Pos As Integer = 0
            For i = 0 To cmb.Items.Count - 1
                If gespeichert = cmb.Items(i).ToString Then
                    Pos = i
                    Exit For
                End If
            Next
            cmb.SelectedIndex = Pos
        Else
            cmb.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Places controls 2 to 4 of each row directly to the right of the one before, so every row
    ''' starts at its first control and runs edge to edge. Only X changes.
    ''' </summary>
    Private Sub ResizeForm()
        CmbField2.Location = New Point(CmbField1.Location.X + CmbField1.Width, CmbField2.Location.Y)
        CmbField3.Location = New Point(CmbField2.Location.X + CmbField2.Width, CmbField3.Location.Y)
        CmbField4.Location = New Point(CmbField3.Location.X + CmbField3.Width, CmbField4.Location.Y)
        CmbSort2.Location = New Point(CmbSort1.Location.X + CmbSort1.Width, CmbSort2.Location.Y)
        CmbSort3.Location = New Point(CmbSort2.Location.X + CmbSort2.Width, CmbSort3.Location.Y)
        CmbSort4.Location = New Point(CmbSort3.Location.X + CmbSort3.Width, CmbSort4.Location.Y)

        TxtFilter2.Location = New Point(TxtFilter1.Location.X + TxtFilter1.Width, TxtFilter2.Location.Y)
        TxtFilter3.Location = New Point(TxtFilter2.Location.X + TxtFilter2.Width, TxtFilter3.Location.Y)
        TxtFilter4.Location = New Point(TxtFilter3.Location.X + TxtFilter3.Width, TxtFilter4.Location.Y)
    End Sub

    ''' <summary>
    ''' The sort combos and ComboBox2 are filled before FillTableList. Its table selection triggers
    ''' Get_All_Fields, which calls Load_Settings on the sort combos and needs their items in place.
    ''' </summary>
    Private Sub FrmDatenbankViewer_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = PKtName & "-Datenbank Viewer"
        SetMyFormColors(Me, "")

        CmbSort1.Items.Add("Nicht sortiert")
        CmbSort1.Items.Add("Aufsteigend")
        CmbSort1.Items.Add("Absteigend")
        CmbSort1.SelectedIndex = 0
        CmbSort2.Items.Add("Nicht sortiert")
        CmbSort2.Items.Add("Aufsteigend")
        CmbSort2.Items.Add("Absteigend")
        CmbSort2.SelectedIndex = 0
        CmbSort3.Items.Add("Nicht sortiert")
        CmbSort3.Items.Add("Aufsteigend")
        CmbSort3.Items.Add("Absteigend")
        CmbSort3.SelectedIndex = 0
        CmbSort4.Items.Add("Nicht sortiert")
        CmbSort4.Items.Add("Aufsteigend")
        CmbSort4.Items.Add("Absteigend")
        CmbSort4.SelectedIndex = 0

        ResizeForm()

        ' The stored product key decides trial mode before the final title is set.
        Dim ProdKey As String = ReadRegistryValue("ProductKey")

        'Trail Modus wenn die Notwendigen Schlüssel nicht eingegeben werden
        If New SKGL.Validate With {.secretPhase = MdlMain.secretPhase, .Key = ProdKey}.IsValid Then
            TrialModus = False
            Me.Text = PKtName
            SeriennummerAnfordernToolStripMenuItem.Enabled = False
            SeriennummerEingebenToolStripMenuItem.Enabled = False
        Else
            Me.Text = Me.Text & " (Trial)"
            TrialModus = True
        End If

        ' Val turns a missing or non-numeric value into 0, which is the Hell theme.
        ColorModus = CInt(Val(Get_InI("Settings", "ColorMode", "0", "")))

        HellToolStripMenuItem.Checked = IIf(ColorModus = 0, True, False)
        DunkelToolStripMenuItem.Checked = IIf(ColorModus = 1, True, False)

        ' Colours are applied again now that ColorModus has been read; the first call used
        ' whatever value it had before.
        SetMyFormColors(Me, "")

        Dim FileLeft As String = Get_InI(Me.Name, "Left", "", "")
        Dim FileTop As String = Get_InI(Me.Name, "Top", "", "")

        ' The stored position is used only when both values are numeric and neither is negative;
        ' otherwise the form is centred. Example: Left "-8" centres it.
        If Not IsNumeric(FileLeft) Or Not IsNumeric(FileTop) Then
            Me.StartPosition = FormStartPosition.CenterScreen
        Else
            If CInt(FileLeft) < 0 Or CInt(FileTop) < 0 Then
                Me.StartPosition = FormStartPosition.CenterScreen
            Else
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = New Point(CInt(FileLeft), CInt(FileTop))
            End If
        End If

        ' Index 0, "Alle", means no row limit, and index 1 makes "100" the default.
        ComboBox2.Items.Add("Alle")
        For i = 100 To 1000 Step 100
            ComboBox2.Items.Add(CStr(i))
        Next
        ComboBox2.SelectedIndex = 1

        FillTableList()

        ' The splash screen closes and FrmDataBase is hidden only after the table list has loaded.
        ' A failing Hide is ignored.
        FrmSplashScreen.Close()
        FrmSplashScreen.Dispose()
        Try
            FrmDataBase.Hide()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds "Bitte wählen" and then every base table name, in lower case, to ComboBox1, and
    ''' reselects the table saved as LastTabelle.
    ''' </summary>
    Private Sub FillTableList()
        Dim conn As OdbcConnection
        Dim ConnStrg As String
        Dim SqlString As String = ""
        Dim Tabellen As String
        Dim i As Integer
        Dim gespeichert As String
        Dim Pos As Integer = 0

        ConnStrg = Get_MyConnectionStrg()

        'Neue Tabellen prüfen und hinzufügen
        ComboBox1.Items.Add("Bitte wählen")

        Try
            Using New CHourGlass(Me)
                conn = New OdbcConnection(ConnStrg)
                conn.Open()
                Try

                    If Get_ServerTyp() = 0 Then       'msSQL
                        SqlString = "SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES " _
                                        & "WHERE TABLE_TYPE = 'BASE TABLE' ORDER BY TABLE_NAME"
                    Else
                        SqlString = "SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES " _
                                        & "WHERE TABLE_TYPE = 'BASE TABLE' AND TABLE_SCHEMA = DATABASE() ORDER BY TABLE_NAME"
                    End If

                    Dim command As OdbcCommand = New OdbcCommand(SqlString, conn)
                    Dim reader As OdbcDataReader = command.ExecuteReader()
                    While reader.Read
                        Tabellen = reader("TABLE_NAME").ToString
                        ' Names are lower-cased, so LastTabelle is matched in lower case. The
                        ' lower-case name is also what later queries and the .lst file name use.
                        ComboBox1.Items.Add(Tabellen.ToLower)
                    End While
                    reader.Close()

                Catch ex As Exception
                    ' The log gets the file and line of frame 0 of a new stack trace, that is of
                    ' this method, not of the point where the exception was thrown.
                    WriteErrorLogFile("FillTableList", New StackTrace(True).GetFrame(0).GetFileName, CStr(New StackTrace(True).GetFrame(0).GetFileLineNumber()), ex.Message)
                End Try
                conn.Close()
                conn.Dispose()
            End Using
        Catch ex As Exception
        End Try

        ' When no saved name matches, Pos stays 0 and "Bitte wählen" is selected.
        If ComboBox1.Items.Count > 1 Then
            gespeichert = Get_InI(Me.Name, "LastTabelle", "", "")
            Pos = 0
            For i = 0 To ComboBox1.Items.Count - 1
                If gespeichert = ComboBox1.Items(i).ToString Then
                    Pos = i
                    Exit For
                End If
            Next
            ComboBox1.SelectedIndex = Pos
        Else
            ComboBox1.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Loading stops re-entrant calls while a query is running. The placeholder table loads
    ''' nothing. If the SQL is empty or the query fails, the error is shown and the grid keeps its
    ''' old data.
    ''' </summary>
    Private Sub FillDataGridView(ByVal TabellenName As String)
        Dim conn As OdbcConnection
        Dim ConnStrg As String
        Dim SqlString As String

        ConnStrg = Get_MyConnectionStrg()

        ' Only a real table is queried, yet Loading is still reset below for "Bitte wählen".
        If TabellenName <> "Bitte wählen" Then

            If Loading Then
                Exit Sub
            End If

            Loading = True

            Try
                conn = New OdbcConnection(ConnStrg)
                conn.Open()
                Try
                    ' Generate_SQL_String reads the combos, not TabellenName, so the table queried
                    ' is the text of ComboBox1.
                    SqlString = Generate_SQL_String()

                    Using New CHourGlass(Me)
                        Dim command As OdbcCommand = New OdbcCommand(SqlString, conn)
                        ' ODBC binds parameters by position, so repeating the name "Filter" does
                        ' no harm. The order of _filterValues decides which "?" each value fills.
                        For Each filterValue As String In _filterValues
                            command.Parameters.AddWithValue("Filter", filterValue)
                        Next
                        ' A new DataTable replaces the grid's source on each query, so the grid
                        ' columns come from this result set.
                        Dim t As New DataTable
                        t.Load(command.ExecuteReader)

                        dgvData.DataSource = t
                    End Using
                Catch ex As Exception
                    MessageBox.Show("Information: " + ex.Message, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
                conn.Close()
                conn.Dispose()
            Catch ex As Exception
                MessageBox.Show("Information: " + ex.Message, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End If
        Loading = False
    End Sub

    ''' <summary>
    ''' Also raised by the SelectedIndex assignments in FillTableList, so the fields load at startup.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        If ComboBox1.Text <> "" Then
            Get_All_Fields(ComboBox1.Text)
        End If
    End Sub

    ''' <summary>
    ''' Writes "&lt;table&gt;.lst", the project that Designen opens and Drucken prints, next to the
    ''' ini file with one report table over the selected table; an existing project is kept.
    ''' Project lengths use the same units as the column width formula below, 1/1000 mm, so 7500 is
    ''' a 7.5 mm left margin and the content is the paper width minus 15 mm.
    ''' </summary>
    Private Sub GenerateLLProject()

        'Try for-block (workaround for mono bug)
        Try
            'Open a new ProjectList instance and use it for all further actions
            Using myProject As New ProjectList(LL)

                'Open a project file
                Dim strListPath As String = AddBackslash(ExtractFilePath(IniFileName), "\") & ComboBox1.Text & ".lst"
                ' Exit Sub inside the Using block still disposes myProject.
                If File_Exist(strListPath) Then Exit Sub
                myProject.Open(strListPath,
                               LlDomFileMode.Create,
                               LlDomAccessMode.ReadWrite)

                'Basic settings
                myProject.Settings.DefaultFont.FaceName = """Calibri"""
                myProject.Settings.DefaultFont.Size = "12"
                'workaround for mono bug (any string has to be wrapped in '"'-characters)
                myProject.ProjectParameters("LL.DesignScheme").Contents = """COMBITBLUE"""
                ' The description is written only when the project is created, so later changes to
                ' the box do not reach an existing .lst.
                myProject.ProjectParameters("LL.ProjectDescription").Contents = tbDescription.Text
                myProject.Settings.DefaultDestination = "PRV"

                'get paper size for calculations
                Dim paperSize As Size = myProject.Regions(0).Paper.Extent.Get()
                ' Example: a paper width of 210000 (210 mm) gives 195000 of content width.
                Dim maxContentSize As Single = paperSize.Width - 15000
                'add a ReportContainer
                Dim rc As New ObjectReportContainer(myProject.Objects)
                ' Left 7500, top 5000, the content width, and the paper height minus 10000, so 5
                ' mm stay free at the top and at the bottom.
                rc.Position.Set(7500, 5000, maxContentSize, paperSize.Height - 10000)
                'add a sub-item pointing to the selected table
                Dim subTable As New SubItemTable(rc.SubItems)
                ' The table id matches the DataTable name given by GetDataTable, which is also
                ' ComboBox1.Text.
                subTable.TableId = ComboBox1.Text
                'add some column headers and corresponding table fields
                Dim tableLineHeader As New TableLineHeader(subTable.Lines.Header)
                Dim tableLineData As New TableLineData(subTable.Lines.Data)
                Dim dpiX As Integer = 0
                ' Only the horizontal DPI of this form's display is used to turn grid pixel widths
                ' into project units.
                Using g As Graphics = Me.CreateGraphics
                    dpiX = g.DpiX
                End Using

                Dim ShowOnlyDisplayableColumns As Boolean = False
                If (cbOnlyDisplayableColumns.Checked) Then
                    ShowOnlyDisplayableColumns = True
                End If

                Dim width As Double
                Dim allColumnWidth As Double = 0.0
                Dim currentFactor As Double = 1.0
                Dim currentWidth As Double = 0.0
                ' Pass 1 sums the widths of the visible columns to get a scale factor. Pass 2 adds
                ' one header and data field per visible column, each at its width times that
                ' factor, so together they fill maxContentSize. Example: columns of 96 and 192 px
                ' at 96 DPI are 25400 and 50800, 76200 in all. With 195000 of content they become
                ' exactly 65000 and 130000.
                For pass = 1 To 2
                    For Each dataGridViewColumn As DataGridViewColumn In dgvData.Columns
                        If dataGridViewColumn.Visible Then
                            'Breite eines Wertes in der Datenbank
                            width = dataGridViewColumn.Width * 2.54 / dpiX * 10000
                            'Breite aller sichtbaren Spalten im Grid
                            currentWidth = currentWidth + width
                            ' When cbOnlyDisplayableColumns is checked, the column that pushes the
                            ' running width past the content width, and every column after it, is
                            ' left out in both passes. The factor then stretches only the columns
                            ' that fit.
                            If currentWidth > maxContentSize Then
                                If ShowOnlyDisplayableColumns = True Then
                                    Exit For
                                End If
                            End If
                            If pass = 1 Then
                                allColumnWidth = allColumnWidth + width
                            Else
                                AddHeaderAndData(tableLineHeader, tableLineData, dataGridViewColumn, (width * currentFactor).ToString)
                            End If
                        End If
                    Next

                    ' Reset so that pass 2 stops at the same column as pass 1.
                    currentWidth = 0.0
                    currentFactor = maxContentSize / allColumnWidth
                Next

                'save project file to disk and free file handle
                myProject.Save()
            End Using

        Catch ex As ListLabelException
            MessageBox.Show("Information: " + ex.Message, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one header field and one data field of the same width, so header and data stay aligned.
    ''' The header holds the column name as a quoted string literal in bold white on the scheme's
    ''' second background colour. The data field holds the expression "table.column".
    ''' </summary>
    Private Sub AddHeaderAndData(ByVal tableLineHeader As TableLineHeader, ByVal tableLineData As TableLineData, ByVal dataColumn As DataGridViewColumn, ByVal fieldWidth As String)
        Dim newField As TableFieldText = New TableFieldText(tableLineHeader.Fields)
        newField.Contents = String.Format("""{0}""", dataColumn.Name)
        newField.Filling.Style = "1"
        newField.Filling.Color = "LL.Scheme.BackgroundColor2"
        newField.Font.Bold = "True"
        newField.Font.Color = "LL.Color.White"
        newField.Width = fieldWidth
        Dim newField2 As TableFieldText = New TableFieldText(tableLineData.Fields)
        newField2.Contents = ComboBox1.Text & "." & dataColumn.Name
        newField2.Filling.Pattern = "0"
        newField2.Width = fieldWidth
    End Sub

    ''' <summary>
    ''' Copies the visible grid columns and every grid row into a DataTable named after the selected
    ''' table. Image columns become Byte() columns, and all others use the default column type.
    ''' </summary>
    Private Function GetDataTable() As DataTable
        Dim dt As New DataTable(ComboBox1.Text)
        Dim intNotSichtbareCount As Integer = 0
        For Each dataGridViewColumn As DataGridViewColumn In dgvData.Columns
            If dataGridViewColumn.Visible Then
                If dataGridViewColumn.CellTemplate.ToString.Contains("DataGridViewImageCell") Then
                    dt.Columns.Add(dataGridViewColumn.Name, GetType(Byte()))
                Else
                    dt.Columns.Add(dataGridViewColumn.Name)
                End If
            Else
                intNotSichtbareCount = intNotSichtbareCount + 1
            End If
        Next

        Dim i As Integer = 0
        ' Hidden columns are counted back in, so x covers every cell index of a row, and hidden
        ' cells are then skipped by their Visible flag.
        Dim intColumnCount = dt.Columns.Count + intNotSichtbareCount
        For Each dataGridViewRow As DataGridViewRow In dgvData.Rows
            dt.Rows.Add()
            Dim nDatarow As DataRow = dt.Rows(i)
            For x = 0 To intColumnCount - 1
                If dataGridViewRow.Cells(x).Visible Then
                    If dataGridViewRow.Cells(x).ValueType.ToString = "System.Drawing.Image" Then
                        ' An image cell's value is copied unless its text contains "Bitmap"; such
                        ' values leave the field empty, while other values, such as byte arrays,
                        ' are copied.
                        If Not dataGridViewRow.Cells(x).Value Is Nothing AndAlso Not dataGridViewRow.Cells(x).Value.ToString.Contains("Bitmap") Then
                            nDatarow(dataGridViewRow.Cells(x).OwningColumn.Name) = dataGridViewRow.Cells(x).Value
                        End If
                    Else
                        ' Values are written by column name, so dt's column order does not need to
                        ' match the cell index.
                        nDatarow(dataGridViewRow.Cells(x).OwningColumn.Name) = dataGridViewRow.Cells(x).Value
                    End If
                End If
            Next
            i = i + 1
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Gives the current grid contents to LL, creates the project file if it does not exist yet,
    ''' and then opens it in the designer.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            Dim strMyFile As String = AddBackslash(ExtractFilePath(IniFileName), "\") & ComboBox1.Text & ".lst"
            Dim provider As New combit.ListLabel24.DataProviders.AdoDataProvider(GetDataTable())
            LL.DataSource = provider
            LL.AutoShowPrintOptions = True
            GenerateLLProject()
            LL.Design(LlProject.List, strMyFile)
        Catch ex As ListLabelException
            MessageBox.Show("Information: " + ex.Message, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub tbDescription_TextChanged(sender As Object, e As EventArgs) Handles tbDescription.TextChanged

    End Sub

    ''' <summary>
    ''' Prints only when the .lst file already exists, so GenerateLLProject returns at once here,
    ''' and nothing is printed before the project has been designed once.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim strMyFile As String = AddBackslash(ExtractFilePath(IniFileName), "\") & ComboBox1.Text & ".lst"

            If File_Exist(strMyFile) Then
                Dim provider As New combit.ListLabel24.DataProviders.AdoDataProvider(GetDataTable())
                LL.DataSource = provider
                LL.AutoShowPrintOptions = True
                GenerateLLProject()
                LL.Print(LlProject.List, strMyFile)
            End If

        Catch ex As ListLabelException
            MessageBox.Show("Information: " + ex.Message, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
    End Sub


    ''' <summary>
    ''' Saves the table and every field, sort and criteria choice to this form's ini section before
    ''' querying, so FillTableList and Get_All_Fields restore them next time. Fields and sorts are
    ''' saved as text, which Load_Settings matches against item text.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If ComboBox1.Text <> "" Then
            Write_INI(Me.Name, "LastTabelle", ComboBox1.Text, "")
            Write_INI(Me.Name, "Field1", CmbField1.Text, "")
            Write_INI(Me.Name, "Field2", CmbField2.Text, "")
            Write_INI(Me.Name, "Field3", CmbField3.Text, "")
            Write_INI(Me.Name, "Field4", CmbField4.Text, "")
            Write_INI(Me.Name, "Sort1", CmbSort1.Text, "")
            Write_INI(Me.Name, "Sort2", CmbSort2.Text, "")
            Write_INI(Me.Name, "Sort3", CmbSort3.Text, "")
            Write_INI(Me.Name, "Sort4", CmbSort4.Text, "")
            Write_INI(Me.Name, "Kriterium1", TxtFilter1.Text, "")
            Write_INI(Me.Name, "Kriterium2", TxtFilter2.Text, "")
            Write_INI(Me.Name, "Kriterium3", TxtFilter3.Text, "")
            Write_INI(Me.Name, "Kriterium4", TxtFilter4.Text, "")
            FillDataGridView(ComboBox1.Text)

            ' Column widths follow the cell contents, and GenerateLLProject later derives the
            ' report column widths from these grid widths.
            dgvData.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        End If
    End Sub

    ''' <summary>
    ''' Both branches save the position unless the form is minimized, close the other open forms and
    ''' end the application. UpdateMyVersion skips the confirmation question.
    ''' </summary>
    Private Sub FrmDatenbankViewer_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        If _beendet Then Exit Sub

        If UpdateMyVersion Then
            If Not (Me.WindowState = FormWindowState.Minimized) Then
                Write_INI(Me.Name, "Left", CStr(Me.Location.X), "")
                Write_INI(Me.Name, "Top", CStr(Me.Location.Y), "")
            End If

            ' The loop counts down because a closed form leaves OpenForms. Index 0 and any form
            ' named FrmMain are not closed here.
            For iForm As Integer = Application.OpenForms.Count - 1 To 1 Step -1
                Dim CloseForm As Form = Application.OpenForms.Item(iForm)
                If CloseForm.Name <> "FrmMain" Then
                    CloseForm.Close()
                End If
            Next

            _beendet = True
            Application.Exit()
        Else
            If MsgBox("Programm beenden?", MsgBoxStyle.YesNo, PKtName) = MsgBoxResult.Yes Then
                If Not (Me.WindowState = FormWindowState.Minimized) Then
                    Write_INI(Me.Name, "Left", CStr(Me.Location.X), "")
                    Write_INI(Me.Name, "Top", CStr(Me.Location.Y), "")
                End If

                For iForm As Integer = Application.OpenForms.Count - 1 To 1 Step -1
                    Dim CloseForm As Form = Application.OpenForms.Item(iForm)
                    If CloseForm.Name <> "FrmMain" Then
                        CloseForm.Close()
                    End If
                Next

                _beendet = True
                Application.Exit()
            Else
                ' Answering No cancels the close and keeps the form open.
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub BeendenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BeendenToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub HellToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HellToolStripMenuItem.Click
        Application.DoEvents()
        ColorModus = 0
        HellToolStripMenuItem.Checked = IIf(ColorModus = 0, True, False)
        DunkelToolStripMenuItem.Checked = IIf(ColorModus = 1, True, False)
        ' The theme is stored in the shared "Settings" section, and FrmDatenbankViewer_Load reads it
        ' from there.
        Write_INI("Settings", "ColorMode", CStr(ColorModus), "")

        SetMyFormColors(Me, "")
    End Sub

    ''' <summary>
    ''' Same steps as Hell, with ColorModus 1.
    ''' </summary>
    Private Sub DunkelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DunkelToolStripMenuItem.Click
        Application.DoEvents()
        ColorModus = 1
        HellToolStripMenuItem.Checked = IIf(ColorModus = 0, True, False)
        DunkelToolStripMenuItem.Checked = IIf(ColorModus = 1, True, False)

        Write_INI("Settings", "ColorMode", CStr(ColorModus), "")

        SetMyFormColors(Me, "")
    End Sub


    ''' <summary>
    ''' Nothing happens while Running is set. A valid key is stored and ends trial mode; an empty
    ''' entry closes without a message, and any other invalid text shows one.
    ''' </summary>
    Private Sub SeriennummerEingebenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeriennummerEingebenToolStripMenuItem.Click
        Application.DoEvents()
        If Not Running Then
            Dim ProdKey As String = InputBox("", "Registrierung von " & PKtName)

            'Trail Modus wenn die Notwendigen Schlüssel nicht eingegeben werden
            If New SKGL.Validate With {.secretPhase = MdlMain.secretPhase, .Key = ProdKey}.IsValid Then
                ' Stored under the registry name that FrmDatenbankViewer_Load reads at start.
                CreateRegistryString("ProductKey", ProdKey)
                TrialModus = False
                Me.Text = PKtName
                MsgBox("Vielen Dank für Ihren Kauf von " & PKtName, MsgBoxStyle.OkOnly, "Registrierung von " & PKtName)
                SeriennummerAnfordernToolStripMenuItem.Enabled = False
                SeriennummerEingebenToolStripMenuItem.Enabled = False
            ElseIf Len(ProdKey) > 0 Then
                MsgBox("Das ist kein gültiger Produktkey für " & PKtName, MsgBoxStyle.OkOnly, "Registrierung von " & PKtName)
            End If
        End If
    End Sub

    Private Sub UpdateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateToolStripMenuItem.Click
        Application.DoEvents()
        FrmUpdate.ShowDialog()
    End Sub

    Private Sub SeriennummerAnfordernToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeriennummerAnfordernToolStripMenuItem.Click
        Application.DoEvents()
        FrmSerienNummerAnfordern.ShowDialog()
    End Sub

    ''' <summary>
    ''' Each filter box passes itself to ControlSetFocus on focus and to ControlLostFocus on leave.
    ''' The four pairs of handlers differ only in the box.
    ''' </summary>
    Private Sub TxtFilter1_GotFocus(sender As Object, e As EventArgs) Handles TxtFilter1.GotFocus
        ControlSetFocus(TxtFilter1)
    End Sub

    Private Sub TxtFilter2_GotFocus(sender As Object, e As EventArgs) Handles TxtFilter2.GotFocus
        ControlSetFocus(TxtFilter2)
    End Sub

    Private Sub TxtFilter3_GotFocus(sender As Object, e As EventArgs) Handles TxtFilter3.GotFocus
        ControlSetFocus(TxtFilter3)
    End Sub

    Private Sub TxtFilter4_GotFocus(sender As Object, e As EventArgs) Handles TxtFilter4.GotFocus
        ControlSetFocus(TxtFilter4)
    End Sub

    Private Sub TxtFilter1_LostFocus(sender As Object, e As EventArgs) Handles TxtFilter1.LostFocus
        ControlLostFocus(TxtFilter1)
    End Sub

    Private Sub TxtFilter2_LostFocus(sender As Object, e As EventArgs) Handles TxtFilter2.LostFocus
        ControlLostFocus(TxtFilter2)
    End Sub

    Private Sub TxtFilter3_LostFocus(sender As Object, e As EventArgs) Handles TxtFilter3.LostFocus
        ControlLostFocus(TxtFilter3)
    End Sub

    Private Sub TxtFilter4_LostFocus(sender As Object, e As EventArgs) Handles TxtFilter4.LostFocus
        ControlLostFocus(TxtFilter4)
    End Sub
End Class
