' Builds ODBC connection strings for either a SQL Server or a MySQL backend and runs statements,
' column lists and existence checks through System.Data.Odbc. Get_MyConnectionStrg is the hub:
' each query helper calls it first, and it either returns the string cached in RunningSQLStrg or
' rebuilds it from the Database settings, filling the Sync* globals and RunningServerTyp on the
' way. Get_ServerTyp picks the dialect, 0 giving bracket-quoted SQL Server syntax and other values
' backtick-quoted MySQL syntax. Each query helper opens its own connection, runs one command and
' closes it, catching failures of the database work and reporting them as False or "*".
Imports System.Data.Odbc

Module mdlDatabase

    Public DataBaseSetting_In_Ordnung As Boolean

    ''' <summary>
    ''' Builds a SELECT column list for TabellenName in which date columns are wrapped in a
    ''' day-month-year formatting call aliased back to the column name, so a caller can put it into
    ''' "SELECT ... FROM" and get formatted dates under unchanged column names. Returns "*" when no
    ''' column was collected, for example when the table is unknown or opening the connection or
    ''' running the query failed.
    ''' </summary>
    Function Get_All_Fields(TabellenName As String) As String
        Dim MyConnectionStrg As String
        Dim sqlStrg As String
        Dim iServerTyp As Integer
        Dim myFields As String

        MyConnectionStrg = Get_MyConnectionStrg()

        sqlStrg = ""
        iServerTyp = 0
        myFields = ""

        Try

            Dim myConn As New OdbcConnection(MyConnectionStrg)
            myConn.Open()

            Try

                ' Server type 0 queries the catalog as is; other types add TABLE_SCHEMA =
                ' DATABASE() because MySQL's INFORMATION_SCHEMA lists columns of every database on
                ' the server, and a same-named table elsewhere would add its columns too.
                iServerTyp = Get_ServerTyp()
                If iServerTyp = 0 Then
                    sqlStrg = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = ?"
                Else
                    ' LIKE '%' keeps every column, so TABLE_NAME and the connected database filter
                    ' the rows.
                    sqlStrg = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE column_name LIKE '%'  AND TABLE_NAME = ? AND TABLE_SCHEMA = DATABASE()"
                End If

                Dim myCommand As New OdbcCommand(sqlStrg, myConn)
                ' ODBC binds "?" placeholders by position, so the name "@TABLE_NAME" is not
                ' matched against the SQL; only the order in which parameters are added counts.
                myCommand.Parameters.AddWithValue("@TABLE_NAME", TabellenName)
                Dim myReader As OdbcDataReader = myCommand.ExecuteReader()
                If myReader.HasRows Then
                    Dim myfield As String
                    Dim myfield_neu As String
                    While myReader.Read
                        ' In the INFORMATION_SCHEMA.COLUMNS layout shared by both servers, ordinal
                        ' 3 is COLUMN_NAME and ordinal 7, read below, is DATA_TYPE.
                        myfield = myReader.Item(3).ToString
                        ' The alias is the same as the source name, so a formatted column keeps
                        ' its name in the result set.
                        myfield_neu = myReader.Item(3).ToString   'Feld umbenennen

                        ' Example for server type 0 with columns Id (int) and Created (datetime):
                        ' the first row gives "[Id]", the second appends ",
                        ' Format([Created],'dd-MM-yyyy') as [Created]". The first column is
                        ' written without a leading comma, which is why each branch checks
                        ' myFields = "".
                        If iServerTyp = 0 Then
                            If myFields = "" Then
                                If myReader(7) = "datetime" Then
                                    myFields = myFields & "Format([" & myfield & "],'dd-MM-yyyy') as [" & myfield_neu & "]"
                                Else ' we do not want to format numeric fields
                                    myFields = myFields & "[" & myfield & "]"
                                End If
                            Else
                                If myReader(7) = "datetime" Then
                                    myFields = myFields & ", Format([" & myfield & "],'dd-MM-yyyy') as [" & myfield_neu & "]"
                                Else ' we do not want to format numeric fields
                                    myFields = myFields & ", [" & myfield & "]"
                                End If
                            End If

                        Else
                            ' On MySQL only DATA_TYPE "date" is formatted; datetime and timestamp
                            ' columns pass through as plain backtick-quoted names, and the alias
                            ' here is written without quotes.
                            If myFields = "" Then
                                If myReader(7) = "date" Then
                                    myFields = myFields & "DATE_FORMAT(`" & myfield & "`,'%d-%m-%Y') as " & myfield_neu
                                Else
                                    myFields = myFields & "`" & myfield & "`"
                                End If
                            Else
                                If myReader(7) = "date" Then
                                    myFields = myFields & ", DATE_FORMAT(`" & myfield & "`,'%d-%m-%Y') as " & myfield_neu
                                Else ' we do not want to format numeric fields
                                    myFields = myFields & ", `" & myfield & "`"
                                End If
                            End If
                        End If

                    End While
                End If

                myReader.Close()
                myCommand.Dispose()

            Catch ex As Exception
            End Try

            myConn.Close()
            myConn.Dispose()

        Catch ex As Exception
        End Try

        ' "*" keeps the caller's SELECT valid when no columns were collected.
        If myFields = "" Then
            Get_All_Fields = "*"
        Else
            Get_All_Fields = myFields
        End If

    End Function

    ''' <summary>
    ''' Builds a SqlClient-style connection string (Server, User Id, Integrated Security, no Driver
    ''' entry), unlike the ODBC strings elsewhere in this module. An empty myServer returns "".
    ''' myDirekt True means explicit user and password, False means Windows integrated security.
    ''' </summary>
    Function SqlCommandConnectionStrg(myServer As String, myDatabase As String, myPort As String, myUsername As String, myPasswort As String, myDirekt As Boolean) As String

        Dim myServerStrg As String
        myServerStrg = ""
        If myServer = "" Then
            SqlCommandConnectionStrg = ""
            Exit Function
        End If

        ' Any non-empty port is appended after a comma, e.g. server "dbhost" and port "5000"
        ' become "dbhost,5000"; no numeric check is made here, unlike Get_NewConnectionStrg.
        If myPort <> "" Then myServer = myServer & "," & myPort

        If myDatabase <> "" Then

            If myDirekt = True Then
                myServerStrg = "Server=" & myServer & ";Database=" & myDatabase & ";User Id=" & myUsername & ";Password=" & myPasswort & ";"
            Else
                myServerStrg = "Server=" & myServer & ";Database=" & myDatabase & ";Integrated Security=SSPI;"
            End If

        Else

            If myDirekt = True Then
                myServerStrg = "Server=" & myServer & ";User Id=" & myUsername & ";Password=" & myPasswort & ";"
            Else
                myServerStrg = "Server=" & myServer & ";Integrated Security=SSPI;"
            End If

        End If

        SqlCommandConnectionStrg = myServerStrg

    End Function

    ''' <summary>
    ''' Builds an ODBC connection string from explicit values instead of the stored settings, in the
    ''' same layout as Get_MyConnectionStrg, and touches none of the shared globals. It has no As
    ''' clause, so it returns Object holding the String.
    ''' </summary>
    Function Get_NewConnectionStrg(myServer As String, myServerTyp As Integer, myDatabase As String, myPort As String, myUsername As String, myPasswort As String, myDirekt As Boolean)

        Dim StandartVerbindungsString As String
        StandartVerbindungsString = ""

        If myServerTyp = 0 Then ' MS-SQL ServerName  'localhost\SQLEXPRESS
            ' The port is appended only when IsNumeric accepts it, so a value such as "abc" is
            ' dropped rather than producing "server,abc".
            If IsNumeric(myPort) = True Then myServer = myServer & "," & myPort

            If myDatabase <> "" Then
                If myDirekt = True Then
                    StandartVerbindungsString = "Driver={SQL Server};Server=" & myServer & ";Database=" & myDatabase & ";Uid=" & myUsername & ";Pwd=" & myPasswort & ";"
                Else
                    StandartVerbindungsString = "Driver={SQL Server};Server=" & myServer & ";Database=" & myDatabase & ";Trusted_Connection=Yes;"
                End If
            Else
                If myDirekt = True Then
                    StandartVerbindungsString = "Driver={SQL Server};Server=" & myServer & ";Uid=" & myUsername & ";Pwd=" & myPasswort & ";"
                Else
                    StandartVerbindungsString = "Driver={SQL Server};Server=" & myServer & ";Trusted_Connection=Yes;"
                End If
            End If

        Else ' ODBC Verbindung mit dem MySql Client Connector
            ' MySQL needs all four values; if any is empty the result stays "", which
            ' TestOdbcConnection reports as False without trying to connect.
            If myServer <> "" And myDatabase <> "" And myUsername <> "" And myPasswort <> "" Then
                If IsNumeric(myPort) = True Then
                    StandartVerbindungsString = "Driver={MySQL ODBC 3.51 Driver};Server=" & myServer & ";Database=" & myDatabase & ";UID=" & myUsername & ";Password=" & myPasswort & ";PORT=" & myPort & ";Option=3"
                Else
                    StandartVerbindungsString = "Driver={MySQL ODBC 3.51 Driver};Server=" & myServer & ";Database=" & myDatabase & ";UID=" & myUsername & ";Password=" & myPasswort & ";Option=3;"
                End If
            End If
        End If

        Get_NewConnectionStrg = StandartVerbindungsString

    End Function

    ''' <summary>
    ''' Returns the connection string used by every query helper here. While Running is True and
    ''' RunningSQLStrg is non-empty, the cached string is returned directly; otherwise the settings
    ''' are reread and the result cached again. An empty result is stored too but never reused,
    ''' since the cache check needs a non-empty string.
    ''' </summary>
    Function Get_MyConnectionStrg() As String

        Dim sComputerName As String

        Dim StandartVerbindungsString As String
        StandartVerbindungsString = ""

        If Running = True And RunningSQLStrg <> "" Then

            StandartVerbindungsString = RunningSQLStrg
            Get_MyConnectionStrg = StandartVerbindungsString

            Exit Function
        Else

            ' SyncServerTyp is normalised to 0 or 1 here, so any non-zero server type is handled
            ' as MySQL.
            If Get_ServerTyp() = 0 Then  ' MS-SQL Server  Express
                SyncServerTyp = 0
            Else
                SyncServerTyp = 1
            End If

            If SyncServerTyp = 0 Then  ' 0=MS-SQL Server 1=MySql Server
                sComputerName = Get_ComputerName()
                ' Server name offered when none is stored for SQL Server: the upper-cased computer
                ' name plus "\SQLEXPRESS", e.g. "PC01\SQLEXPRESS".
                sComputerName = sComputerName.ToUpper & "\SQLEXPRESS"
            Else
                sComputerName = "localhost"
            End If

            SyncServer = Get_InI("Database", "Server", sComputerName, "")
            SyncDatabase = Get_InI("Database", "Datenbank", "SYRINEX_WAWI_DB", "")
            SyncDatabasePort = Get_InI("Database", "Port", "", "")
            SyncDatabaseUser = Get_InI("Database", "Benutzername", "", "")
            SyncDatabasePasswort = Decrypt(Get_InI("Database", "Passwort", "", ""))

            If SyncServerTyp = 0 Then ' MS-SQL ServerName  'localhost\SQLEXPRESS
                If SyncDatabasePort <> "" Then SyncServer = SyncServer & "," & SyncDatabasePort

                If SyncDatabase <> "" Then
                    ' A Windowsanmeldung value of exactly "0" selects user and password; any other
                    ' value selects a trusted Windows connection.
                    If Get_InI("Database", "Windowsanmeldung", "0", "") = "0" Then
                        StandartVerbindungsString = "Driver={SQL Server};Server=" & SyncServer & ";Database=" & SyncDatabase & ";Uid=" & SyncDatabaseUser & ";Pwd=" & SyncDatabasePasswort & ";"
                    Else
                        StandartVerbindungsString = "Driver={SQL Server};Server=" & SyncServer & ";Database=" & SyncDatabase & ";Trusted_Connection=Yes;"
                    End If

                Else
                    If Get_InI("Database", "Windowsanmeldung", "0", "") = "0" Then
                        StandartVerbindungsString = "Driver={SQL Server};Server=" & SyncServer & ";Uid=" & SyncDatabaseUser & ";Pwd=" & SyncDatabasePasswort & ";"
                    Else
                        StandartVerbindungsString = "Driver={SQL Server};Server=" & SyncServer & ";Trusted_Connection=Yes;"
                    End If

                End If

            Else ' ODBC Verbindung mit dem MySql Client Connector
                If SyncServer <> "" And SyncDatabase <> "" And SyncDatabaseUser <> "" And SyncDatabasePasswort <> "" Then
                    ' Unlike the SQL Server branch, the MySQL port goes into a separate PORT
                    ' keyword and only when numeric.
                    If IsNumeric(SyncDatabasePort) = True Then
                        StandartVerbindungsString = "Driver={MySQL ODBC 3.51 Driver};Server=" & SyncServer & ";Database=" & SyncDatabase & ";UID=" & SyncDatabaseUser & ";Password=" & SyncDatabasePasswort & ";PORT=" & SyncDatabasePort & ";Option=3"
                    Else
                        StandartVerbindungsString = "Driver={MySQL ODBC 3.51 Driver};Server=" & SyncServer & ";Database=" & SyncDatabase & ";UID=" & SyncDatabaseUser & ";Password=" & SyncDatabasePasswort & ";Option=3;"
                    End If
                End If
            End If

            ' RunningServerTyp is updated only on this rebuild path, never when the cached string
            ' is returned.
            RunningSQLStrg = StandartVerbindungsString
            RunningServerTyp = SyncServerTyp

        End If

        Get_MyConnectionStrg = StandartVerbindungsString

    End Function

    ''' <summary>
    ''' Returns True once the statement has run. A failed statement is logged and gives False; a
    ''' connection that cannot be opened gives False and writes no log entry.
    ''' </summary>
    Function ExecuteQuery(SQLStrg As String) As Boolean

        Dim MyConnectionStrg As String

        ExecuteQuery = False

        Try
            ' An exception here, while building the connection string, is the only one that
            ' reaches the outer Catch and its log entry; a failed Open is swallowed by the middle
            ' Try and gives False without logging.
            MyConnectionStrg = Get_MyConnectionStrg()
            Try
                Dim myConn As New OdbcConnection(MyConnectionStrg)
                myConn.Open()
                Try
                    Dim myCommand As New OdbcCommand(SQLStrg, myConn)
                    ' ExecuteReader is used to run any statement, including INSERT, UPDATE or DDL;
                    ' the returned reader is ignored.
                    myCommand.ExecuteReader()
                    myCommand.Dispose()
                    ExecuteQuery = True

                Catch ex As Exception
                    WriteErrorLogFile("ExecuteQuery_ODBC " & SQLStrg, New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileName(), New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileLineNumber(), ex.Message)
                End Try

                myConn.Close()
                myConn.Dispose()

            Catch ex As Exception
            End Try

        Catch ex As Exception
            Dim errFileName As String
            Dim errLineNumber As Integer
            errFileName = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileName()
            errLineNumber = New System.Diagnostics.StackTrace(True).GetFrame(0).GetFileLineNumber()

            WriteErrorLogFile("ExecuteQuery_ODBC " & SQLStrg, errFileName, errLineNumber, ex.Message)

        End Try
    End Function

    ''' <summary>
    ''' Checks that a connection string can actually be opened; an empty string returns False at
    ''' once without creating a connection.
    ''' </summary>
    Function TestOdbcConnection(ConnectionStrg As String) As Boolean
        If ConnectionStrg = "" Then
            TestOdbcConnection = False
            Exit Function
        End If

        Try
            Dim myOdbcTest As New System.Data.Odbc.OdbcConnection(ConnectionStrg)
            myOdbcTest.Open()
            myOdbcTest.Close()
            TestOdbcConnection = True
        Catch ex As Exception
            TestOdbcConnection = False
        End Try
    End Function

    ''' <summary>
    ''' Doubles every single quote so the text can sit inside a '...' SQL literal. Example
    ''' "O'Brien": the search from 1 finds the quote at 2, the string becomes "O''Brien", and the
    ''' next search starts at 4, past both quotes; no further match ends the loop. Empty input comes
    ''' back unchanged.
    ''' </summary>
    Function SQLExpr(ByVal sExpr As String) As String
        Dim nPos As Integer
        nPos = -1
        Do
            ' Starting at nPos + 2 skips the quote just inserted; starting at nPos + 1 would find
            ' it again and never end. The initial nPos = -1 makes the first search start at 1.
            nPos = InStr(nPos + 2, sExpr, "'")
            If nPos > 0 Then
                sExpr = Left(sExpr, nPos) & "'" & Mid(sExpr, nPos + 1)
            End If
        Loop While Not nPos = 0

        SQLExpr = sExpr
    End Function

    ''' <summary>
    ''' Runs SQL and returns True only if it yields at least one row; no rows leave the default
    ''' False, and any connection or query error gives False.
    ''' </summary>
    Function DbRowExist(SQL As String) As Boolean
        Dim MyConnectionStrg As String

        MyConnectionStrg = Get_MyConnectionStrg()
        Try
            Dim myConn As New OdbcConnection(MyConnectionStrg)
            myConn.Open()

            Try
                Dim myCommand As New OdbcCommand(SQL, myConn)
                Dim myReader As OdbcDataReader = myCommand.ExecuteReader

                If myReader.HasRows = True Then DbRowExist = True

                myReader.Close()
                myCommand.Dispose()
            Catch ex As Exception
                DbRowExist = False
            End Try

            myConn.Close()
            myConn.Dispose()

        Catch ex As Exception
            DbRowExist = False
        End Try
    End Function

    ''' <summary>
    ''' Treats a successful SELECT of the column from the table as proof that both exist; a query
    ''' error gives False, and a failed connection leaves the default False through the empty outer
    ''' Catch. Names are quoted for the server type with closing delimiters doubled, e.g. "a]b"
    ''' becomes "[a]]b]".
    ''' </summary>
    Function DbFieldExists(FieldName As String, TableName As String) As Boolean
        Dim MyConnectionStrg As String

        MyConnectionStrg = Get_MyConnectionStrg()
        Try
            Dim myConn As New OdbcConnection(MyConnectionStrg)
            myConn.Open()

            Try
                Dim Select_Statement As String
                If Get_ServerTyp() = 0 Then
                    Select_Statement = "SELECT [" & Replace(FieldName, "]", "]]") & "] FROM [" & Replace(TableName, "]", "]]") & "]"
                Else
                    Select_Statement = "SELECT `" & Replace(FieldName, "`", "``") & "` FROM `" & Replace(TableName, "`", "``") & "`"
                End If


                Dim myCommand As New OdbcCommand(Select_Statement, myConn)
                ' Only the execution matters; the reader is closed at once without reading a row.
                myCommand.ExecuteReader.Close()
                myCommand.Dispose()
                DbFieldExists = True
            Catch ex As Exception
                DbFieldExists = False
            End Try

            myConn.Close()
            myConn.Dispose()

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Same test as DbFieldExists for a whole table: SELECT * succeeds only when the table exists
    ''' and can be read, and a failed query or connection gives False.
    ''' </summary>
    Function DbTableExists(TableName As String) As Boolean
        Dim MyConnectionStrg As String

        MyConnectionStrg = Get_MyConnectionStrg()
        Try
            Dim myConn As New OdbcConnection(MyConnectionStrg)
            myConn.Open()

            Try
                Dim Select_Statement As String
                If Get_ServerTyp() = 0 Then
                    Select_Statement = "SELECT * FROM [" & Replace(TableName, "]", "]]") & "]"
                Else
                    Select_Statement = "SELECT * FROM `" & Replace(TableName, "`", "``") & "`"
                End If
                Dim myCommand As New OdbcCommand(Select_Statement, myConn)
                myCommand.ExecuteReader.Close()
                myCommand.Dispose()
                DbTableExists = True
            Catch ex As Exception
                DbTableExists = False
            End Try

            myConn.Close()
            myConn.Dispose()

        Catch ex As Exception
            DbTableExists = False
        End Try

    End Function

End Module
