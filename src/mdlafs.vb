' Reads company, customer, article, order-line, currency and tax-rate data over ODBC and returns
' it as plain strings and arrays, alongside helpers that check a company's INI settings, write its
' stored settings text to INI files and split a numbering template into placeholders. Most query
' methods build their SQL with bracket quoting for Access or backtick quoting otherwise, chosen by
' Get_ServerTyp, and open their own connection from Get_MyConnectionStrg. Query failures are
' logged through WriteErrorLogFile and not thrown, so callers get a default value instead. The
' order-total method calls the article lookup once per order line, so a second connection opens
' while the outer reader is still open.
Imports System.IO
Imports System.Text
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Management
Imports Microsoft.SqlServer.Management.Smo
Imports FenneVex.mdlDatabase
Imports FenneVex.MdlMain

Module mdlafs

    Public AuftragsStg As String = ""
    Public AuftragsStg_ODBC As String = ""


    ''' <summary>
    ''' Splits a numbering template into its placeholders. Slot 0 always holds the whole input, and
    ''' each following slot holds the next {…} block in order, braces included. For "RE-{JJJJ}-{NR}"
    ''' the loop finds "{JJJJ}", cuts the text down to "-{NR}", then finds "{NR}", which gives three
    ''' slots. Empty input yields one empty slot. A nested block such as "{a{b}}" ends at the first
    ''' "}", so slot 1 becomes "{a{b}".
    ''' </summary>
    Public Function SYRINEX_Generate_DokumentenNummer(ByVal myText As String) As System.Array

        'Text in Array Splitten von Start bis End {}
        '0 = Usertext
        'n = Platzhalter
        Dim Temp As String
        Dim TempArray() As String = Nothing
        Dim PositionDim, StartPosition, EndPosition As Integer

        Temp = myText


        ' PositionDim starts at 0, so this creates slot 0 for the untouched text before any
        ' placeholder is cut out.
        ReDim Preserve TempArray(PositionDim)
        TempArray(PositionDim) = Temp
        PositionDim = PositionDim + 1

        ' Stops as soon as no "}" follows a "{", so a trailing "{" without a "}" stays only in
        ' slot 0.
        While InStr(Temp, "{") > 0 AndAlso InStr(InStr(Temp, "{"), Temp, "}") > 0

            ' The loop test uses AndAlso, so the second InStr never runs with a start of 0, which
            ' InStr rejects. The end search starts at the "{", so a "}" that comes before it is
            ' never paired with it.
            StartPosition = InStr(Temp, "{")
            EndPosition = InStr(StartPosition, Temp, "}")

            ReDim Preserve TempArray(PositionDim)
            TempArray(PositionDim) = Mid(Temp, StartPosition, EndPosition - StartPosition + 1)
            PositionDim = PositionDim + 1

            ' Drops everything up to and including the matched "}", so the next pass searches only
            ' the rest. InStr positions are 1-based, so Len minus EndPosition is exactly the
            ' remaining length.
            Temp = Right(Temp, Len(Temp) - EndPosition)
        End While

        Return TempArray

    End Function

    ''' <summary>
    ''' Appends the company's stored settings text to the given file in Windows-1252. It returns
    ''' True only when the company number is numeric, the stored text is not empty and the write
    ''' succeeds. A write error is logged and gives False. Unlike the replacing writer further down,
    ''' this method never deletes what the file already holds.
    ''' </summary>
    Public Function Append_SYRINEX_Setting_To_INI(ByVal Mandant As String, ByVal IniFileName As String) As Boolean
        Dim myVal As Boolean = False

        Dim sw As StreamWriter
        Dim myEncode As Encoding = Encoding.GetEncoding(1252)

        If IsNumeric(Mandant) Then
            Dim mySYRINEXSetting As String = SYRINEX_Get_SYRINEX_Settings(Mandant)
            If mySYRINEXSetting <> "" Then
                Try
                    ' The True argument opens the file in append mode, and StreamWriter creates
                    ' the file if it does not exist yet.
                    sw = New StreamWriter(IniFileName, True, myEncode)
                    sw.Write(mySYRINEXSetting)
                    sw.Close()

                    Return True
                Catch ex As Exception
                    ' Frame 0 is the current method. Its file name and line number come from debug
                    ' symbols, so the log gets empty values or zero when no symbols are deployed.
                    ' Every catch block in this module uses the same pattern.
                    Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                    Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("Append_SYRINEX_Setting_To_INI", strFile, strLine, ex.Message)
                End Try
            End If
        End If


        Return myVal
    End Function

    ''' <summary>
    ''' Tests whether a connection string reaches a database whose company table has rows. ServerTyp
    ''' chooses the quoting style for the query. A missing table, an empty table or a failed
    ''' connection all end in False. With StartCheck set, failures are not logged.
    ''' </summary>
    Public Function IsSYRINEXDataBase(ByVal myTestConStrg As String, ByVal ServerTyp As Integer, Optional ByVal StartCheck As Boolean = False) As Boolean
        'Return value
        Dim myVal As Boolean = False
        Dim myCount As Integer = 0

        'ODBC Variables
        Dim mySql As String

        If myTestConStrg <> "" Then
            Try
                'ODBC Connection
                Dim myODBCConn As OdbcConnection
                myODBCConn = New OdbcConnection(myTestConStrg)
                myODBCConn.Open()
                Dim myODBCCommand As OdbcCommand

                Try
                    ' Access needs bracket quoting. Every other server type gets backtick quoting.
                    If ServerTyp = ConServerTyp.AccessDB Then
                        mySql = "select * from [Mandant]"
                    Else
                        mySql = "select * from `mandant`"
                    End If

                    myODBCCommand = New OdbcCommand(mySql, myODBCConn)
                    Dim myODBCReader As OdbcDataReader = myODBCCommand.ExecuteReader()

                    If myODBCReader.HasRows Then
                        myCount = myCount + 1
                    End If

                    myODBCReader.Close()
                    myODBCCommand.Dispose()

                    ' Runs the identical query a second time, so myCount reaches 2 only when both
                    ' runs return rows.
                    myODBCCommand = New OdbcCommand(mySql, myODBCConn)
                    Dim myODBCReader0 As OdbcDataReader = myODBCCommand.ExecuteReader()

                    If myODBCReader0.HasRows Then
                        myCount = myCount + 1
                    End If

                    myODBCReader0.Close()
                    myODBCCommand.Dispose()

                Catch ex As Exception
                    If StartCheck = False Then
                        Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                        Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                        WriteErrorLogFile("IsSYRINEXDataBase", strFile, strLine, ex.Message)
                    End If
                End Try
                ' The connection is also closed after a failed query, because the inner Catch
                ' handles that failure. If Open itself throws, the outer Catch runs instead.
                myODBCConn.Close()
                myODBCConn.Dispose()

                ' myVal is never set, so this return is the only path that yields True.
                If myCount > 1 Then
                    Return True
                End If
            Catch ex As Exception
                If StartCheck = False Then
                    Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                    Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("IsSYRINEXDataBase", strFile, strLine, ex.Message)
                End If
            End Try
        End If

        Return myVal
    End Function
    ''' <summary>
    ''' Validates the settings that Get_InI returns for the section "MandantSettings" plus the given
    ''' value; for "3" that is "MandantSettings3". Source and Target must be existing folders,
    ''' Beraternummer and Client must be numeric, and Clientname must not be empty. Each failed
    ''' check adds one line to the message, so all problems are reported together. BeQuiet hides the
    ''' message box but still returns False.
    ''' </summary>
    Public Function Check_Mandant(ByVal MyValue As String, ByVal BeQuiet As Boolean) As Boolean
        Dim myVal As Boolean

        Dim sDir As String
        Dim sWert As String
        Dim Fehler As String = ""

        sDir = Get_InI("MandantSettings" & MyValue, "Source")

        If Not My.Computer.FileSystem.DirectoryExists(sDir) Then
            Fehler = Fehler & vbNewLine & "Quell Verzeichnis wurde nicht gefunden"
        End If

        sDir = Get_InI("MandantSettings" & MyValue, "Target")

        If Not My.Computer.FileSystem.DirectoryExists(sDir) Then
            Fehler = Fehler & vbNewLine & "Ziel Verzeichnis wurde nicht gefunden"
        End If

        sWert = Get_InI("MandantSettings" & MyValue, "Beraternummer")
        ' IsNumeric returns False for an empty string, so a missing key also fails here.
        If Not IsNumeric(sWert) Then
            Fehler = Fehler & vbNewLine & "Beraternummer ist fehlerhaft"
        End If

        sWert = Get_InI("MandantSettings" & MyValue, "Client")
        If Not IsNumeric(sWert) Then
            Fehler = Fehler & vbNewLine & "Client ist fehlerhaft"
        End If

        sWert = Get_InI("MandantSettings" & MyValue, "Clientname")
        If sWert = "" Then
            Fehler = Fehler & vbNewLine & "Clientname ist fehlerhaft"
        End If


        If Fehler <> "" Then

            Dim myFehlerText As String = "folgende Fehler müssen korrigiert werden:" & Fehler
            If BeQuiet = False Then
                MsgBox(myFehlerText, MsgBoxStyle.Critical, PKtName)
            End If

            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Adds one item per company row to the combo box, ordered by company number. Each item shows
    ''' Firma1 as its text and carries the number as its value. The method returns how many items it
    ''' added. Items already in the box are kept, so refilling the box without clearing it first
    ''' duplicates entries. A test connection string replaces the configured one, but the quoting
    ''' still follows Get_ServerTyp.
    ''' </summary>
    Public Function SYRINEX_Get_Mandaten(ByVal cmb As ComboBox, Optional ByVal myTestConStrg As String = "", Optional ByVal StartCheck As Boolean = False) As Integer

        Dim myCount As Integer = 0
        Dim myODBCConn As OdbcConnection

        'ODBC Steuerstring
        Dim myMyConnectionStrg As String = ""
        Dim mySql As String = ""

        If myTestConStrg <> "" Then
            myMyConnectionStrg = myTestConStrg
        Else
            myMyConnectionStrg = Get_MyConnectionStrg()
        End If

        Try
            If Get_ServerTyp() = ConServerTyp.AccessDB Then
                mySql = "SELECT * FROM [MANDANT] ORDER BY [Mandant]"
            Else
                mySql = "select * from `mandant` ORDER BY `mandant`"
            End If

            myODBCConn = New OdbcConnection(myMyConnectionStrg)
            myODBCConn.Open()

            Try
                Dim myODBCCommand As OdbcCommand = New OdbcCommand(mySql, myODBCConn)
                Dim myODBCReader As OdbcDataReader = myODBCCommand.ExecuteReader()
                If myODBCReader.HasRows Then
                    Do While myODBCReader.Read
                        ' CInt throws on an empty or non-integer Mandant value. That stops the
                        ' loop through the inner Catch, and the returned count then covers only
                        ' the rows added before that point.
                        cmb.Items.Add(New MyListItem(myODBCReader("Firma1").ToString, CInt(myODBCReader("Mandant").ToString())))
                        myCount = myCount + 1
                    Loop
                End If

                myODBCReader.Close()
                myODBCCommand.Dispose()

            Catch ex As Exception
                If StartCheck = False Then
                    Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                    Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_Mandaten", strFile, strLine, ex.Message)
                End If
            End Try
            myODBCConn.Close()
            myODBCConn.Dispose()
        Catch ex As Exception
            If StartCheck = False Then
                Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_Mandaten", strFile, strLine, ex.Message)
            End If
        End Try
        Return myCount
    End Function

    ''' <summary>
    ''' Replaces the SYRINEX INI file with the company's settings in Windows-1252. A failed delete
    ''' keeps the old file and returns False; write errors are swallowed and also return False.
    ''' Empty settings still produce a new, empty file.
    ''' </summary>
    Public Function Write_SYRINEX_Setting_To_INI(ByVal Mandant As String, Optional ByVal ServerTyp As Integer = 0) As Boolean
        Dim myVal As Boolean = False

        Dim sw As StreamWriter
        Dim myEncode As Encoding = Encoding.GetEncoding(1252)

        Dim mySYRINEXSetting As String = ""

        If IsNumeric(Mandant) Then
            ' The settings are read before the old file is touched, so a failed database read
            ' still leads to the file being replaced.
            mySYRINEXSetting = SYRINEX_Get_SYRINEX_Settings(Mandant)

            Dim myRetVal As Boolean

            'Vorherige Datei löschen
            If File_Exist(IniFileSYRINEX) = True Then
                myRetVal = File_Delete(IniFileSYRINEX)
            Else
                ' A file that does not exist counts as a successful delete, so the write goes
                ' ahead.
                myRetVal = True
            End If

            'Wenn File Delete true, dann Datei neu schreiben
            If myRetVal = True Then
                Try
                    ' The file was just removed or never existed, so append mode here writes a
                    ' fresh file.
                    sw = New StreamWriter(IniFileSYRINEX, True, myEncode)
                    sw.Write(mySYRINEXSetting)
                    sw.Close()

                    myVal = True
                Catch ex As Exception

                End Try
            End If
        End If

        Return myVal

    End Function
    ''' <summary>
    ''' Returns the Zusatz2 text of the company row whose Mandant equals the given number. It
    ''' returns an empty string when the number is not numeric, no row matches or the query fails.
    ''' Only numeric input reaches the SQL text. If several rows match, the last row read wins.
    ''' </summary>
    Public Function SYRINEX_Get_SYRINEX_Settings(ByVal Mandant As String) As String
        'ODBC Steuerstring
        Dim myMyConnectionStrg As String = Get_MyConnectionStrg()
        Dim mySql As String
        Dim myReturnValue As String = ""

        If IsNumeric(Mandant) Then

            If Get_ServerTyp() = ConServerTyp.AccessDB Then
                mySql = "SELECT * FROM [MANDANT] WHERE ([Mandant] IN (" & Mandant & "))"
            Else
                mySql = "SELECT * FROM `mandant` WHERE (`Mandant` IN (" & Mandant & "))"
            End If

            Try
                Dim myODBCConn As OdbcConnection

                myODBCConn = New OdbcConnection(myMyConnectionStrg)

                myODBCConn.Open()
                Try

                    Dim myODBCCommand = New OdbcCommand(mySql, myODBCConn)
                    Dim myODBCReader As OdbcDataReader = myODBCCommand.ExecuteReader()
                    If myODBCReader.HasRows Then
                        Do While myODBCReader.Read
                            ' The field is assigned without ToString, so a NULL Zusatz2 fails the
                            ' conversion. That ends the read in the inner Catch and keeps the
                            ' value read so far.
                            myReturnValue = myODBCReader("Zusatz2")
                        Loop
                    End If

                    myODBCReader.Close()
                    myODBCCommand.Dispose()
                Catch ex As Exception
                    Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                    Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_SYRINEX_Settings", strFile, strLine, ex.Message)
                End Try
                myODBCConn.Close()
                myODBCConn.Dispose()
            Catch ex As Exception
                Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_SYRINEX_Settings", strFile, strLine, ex.Message)
            End Try
        End If

        Return myReturnValue
    End Function

    ''' <summary>
    ''' Returns the Bezeichnung of the geld row whose Zaehler equals Wert. DefaultValue comes back
    ''' unchanged when Wert is not numeric, no row matches or the query fails. With several matches,
    ''' the last row read wins.
    ''' </summary>
    Public Function SYRINEX_Get_CurrencyCode(ByVal Wert As String, ByVal DefaultValue As String) As String
        Dim myReturnValue As String = DefaultValue
        'ODBC Steuerstring
        Dim myMyConnectionStrg As String = Get_MyConnectionStrg()
        Dim mySql As String = ""

        If IsNumeric(Wert) Then

            If Get_ServerTyp() = ConServerTyp.AccessDB Then
                mySql = "SELECT * FROM [geld] WHERE ([Zaehler] IN (" & Wert & "))"
            Else
                mySql = "SELECT * FROM `geld` where (`Zaehler` IN (" & Wert & "))"
            End If
            Try
                Dim myODBCConn As OdbcConnection

                myODBCConn = New OdbcConnection(myMyConnectionStrg)

                myODBCConn.Open()
                Try

                    Dim myODBCCommand = New OdbcCommand(mySql, myODBCConn)
                    Dim myODBCReader As OdbcDataReader = myODBCCommand.ExecuteReader()
                    If myODBCReader.HasRows Then
                        Do While myODBCReader.Read
                            myReturnValue = myODBCReader("Bezeichnung").ToString()
                        Loop
                    End If

                    myODBCReader.Close()
                    myODBCCommand.Dispose()
                Catch ex As Exception
                    Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                    Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_CurrencyCode", strFile, strLine, ex.Message)
                End Try
                myODBCConn.Close()
                myODBCConn.Dispose()
            Catch ex As Exception

                Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_CurrencyCode", strFile, strLine, ex.Message)
            End Try
        End If

        Return myReturnValue
    End Function

    ''' <summary>
    ''' Returns the Firma1 text of the company with the given number, or an empty string when the
    ''' number is not numeric, no row is found or the query fails. There is no HasRows test here;
    ''' Read returns False on an empty result, which gives the same outcome.
    ''' </summary>
    Public Function SYRINEX_Get_MandantName(ByVal MandantID As String) As String
        Dim myReturnValue As String = ""

        'ODBC Steuerstring
        Dim myMyConnectionStrg As String = Get_MyConnectionStrg()
        Dim mySql As String = ""

        If IsNumeric(MandantID) Then

            If Get_ServerTyp() = ConServerTyp.AccessDB Then
                mySql = "SELECT * FROM [MANDANT] WHERE ([Mandant] IN (" & MandantID & "))"
            Else
                mySql = "SELECT * FROM `mandant` where (`Mandant` IN (" & MandantID & "))"
            End If
            Try
                Dim myODBCConn As OdbcConnection

                myODBCConn = New OdbcConnection(myMyConnectionStrg)

                myODBCConn.Open()
                Try

                    Dim myODBCCommand = New OdbcCommand(mySql, myODBCConn)
                    Dim myODBCReader As OdbcDataReader = myODBCCommand.ExecuteReader()
                    Do While myODBCReader.Read
                        myReturnValue = myODBCReader("Firma1").ToString()
                    Loop


                    myODBCReader.Close()
                    myODBCCommand.Dispose()
                Catch ex As Exception
                    Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                    Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_MandantName", strFile, strLine, ex.Message)
                End Try
                myODBCConn.Close()
                myODBCConn.Dispose()
            Catch ex As Exception
                Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_MandantName", strFile, strLine, ex.Message)
            End Try
        End If

        Return myReturnValue
    End Function

    ''' <summary>
    ''' Returns five strings for the address row with the given number: display name, Ort,
    ''' Steuernummer, account number and Zahlungskondition. All slots stay Nothing when the number
    ''' is not numeric, no row matches or the query fails, so callers see Nothing rather than empty
    ''' strings. If several rows match, the last row read fills the slots.
    ''' </summary>
    Public Function SYRINEX_Get_KundenInfo(ByVal AdressenID As String) As System.Array
        ' The upper bound 4 gives five slots, indexes 0 to 4.
        Dim myReturnValue(4) As String
        'ODBC Steuerstring
        Dim myMyConnectionStrg As String = Get_MyConnectionStrg()
        Dim mySql As String = ""

        If IsNumeric(AdressenID) Then

            If Get_ServerTyp() = ConServerTyp.AccessDB Then
                mySql = "SELECT * FROM [Adressen] WHERE ([Adresse] IN (" & AdressenID & "))"
            Else
                mySql = "SELECT * FROM `adressen` where (`Adresse` IN (" & AdressenID & "))"
            End If

            Try
                Dim myODBCConn As OdbcConnection

                myODBCConn = New OdbcConnection(myMyConnectionStrg)

                myODBCConn.Open()
                Try

                    Dim myODBCCommand = New OdbcCommand(mySql, myODBCConn)
                    Dim myODBCReader As OdbcDataReader = myODBCCommand.ExecuteReader()
                    Do While myODBCReader.Read
                        ' Without Firma1, the name is built from Name and Vorname. Trim removes
                        ' the joining space when one part is empty; Name "Muster" with no Vorname
                        ' gives "Muster".
                        If myODBCReader("Firma1").ToString() = "" Then
                            myReturnValue(0) = Trim(myODBCReader("Name").ToString() & " " & myODBCReader("Vorname").ToString())
                        Else
                            myReturnValue(0) = Trim(myODBCReader("Firma1").ToString())
                        End If

                        '& durch Leerzeichen ersetzen
                        myReturnValue(0) = Replace(myReturnValue(0), "&", " ")

                        myReturnValue(1) = Trim(myODBCReader("Ort").ToString())

                        myReturnValue(2) = Trim(myODBCReader("Steuernummer").ToString())

                        ' The account prefers FibuKontonummer and falls back to Fibusammelkonto.
                        ' Slot 3 is empty only when both fields are empty.
                        If myODBCReader("FibuKontonummer").ToString() <> "" Then
                            myReturnValue(3) = myODBCReader("FibuKontonummer").ToString()
                        ElseIf myODBCReader("Fibusammelkonto").ToString() <> "" Then
                            myReturnValue(3) = myODBCReader("Fibusammelkonto").ToString()
                        Else
                            myReturnValue(3) = ""
                        End If

                        myReturnValue(4) = myODBCReader("Zahlungskondition").ToString()

                    Loop


                    myODBCReader.Close()
                    myODBCCommand.Dispose()
                Catch ex As Exception
                    Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                    Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_KundenInfo", strFile, strLine, ex.Message)
                End Try
                myODBCConn.Close()
                myODBCConn.Dispose()
            Catch ex As Exception
                Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_KundenInfo", strFile, strLine, ex.Message)
            End Try
        End If

        Return myReturnValue
    End Function

    ''' <summary>
    ''' Returns three rates for the given date, one for each of the first three rows of the mwst
    ''' table in MwSt_Satz order. A value that is not a date gets the fixed values 19, 7 and 0
    ''' without any database access. A slot with no row behind it stays 0.
    ''' </summary>
    Public Function SYRINEX_Get_MwSt(ByVal myDatum As String) As System.Array
        Dim MwSt(2) As Double
        Dim Count As Integer = 0
        'ODBC Steuerstring
        Dim myMyConnectionStrg As String = Get_MyConnectionStrg()
        Dim mySql As String = ""

        If Not IsDate(myDatum) Then
            MwSt(0) = 19
            MwSt(1) = 7
            MwSt(2) = 0
        Else

            Try
                Dim myODBCConn As OdbcConnection

                myODBCConn = New OdbcConnection(myMyConnectionStrg)

                myODBCConn.Open()
                Try

                    If Get_ServerTyp() = ConServerTyp.AccessDB Then
                        mySql = "SELECT Top 3 * from [MWST] ORDER BY [MwSt_Satz]"
                    Else
                        mySql = "SELECT * FROM `mwst` ORDER BY `MwSt_Satz` Limit 0,3"
                    End If
                    Dim myODBCCommand = New OdbcCommand(mySql, myODBCConn)
                    Dim myODBCReader As OdbcDataReader = myODBCCommand.ExecuteReader()

                    Do While myODBCReader.Read
                        ' Both stored dates are rewritten as dd.MM.yyyy text so that CDate can
                        ' parse them in the comparison below.
                        Dim myDBDatum As String = FormatiereDatum(myODBCReader("Datum").ToString, "dd.MM.yyyy")
                        Dim myDBNewDatum As String = FormatiereDatum(myODBCReader("NEU_Datum").ToString, "dd.MM.yyyy")

                        ' The plain MwSt value is set first, so a date before Datum keeps it.
                        MwSt(Count) = CDbl(myODBCReader("MwSt"))

                        ' The date picks the rate. From Datum up to, but not including, NEU_Datum
                        ' the rate is NMwSt. From NEU_Datum onward it is NEU_MWST. So an input one
                        ' day before NEU_Datum yields NMwSt, and an input equal to NEU_Datum
                        ' yields NEU_MWST.
                        If CDate(myDatum) >= CDate(myDBDatum) And CDate(myDatum) < CDate(myDBNewDatum) Then
                            MwSt(Count) = CDbl(myODBCReader("NMwSt"))
                        ElseIf CDate(myDatum) >= CDate(myDBNewDatum) Then
                            MwSt(Count) = CDbl(myODBCReader("NEU_MWST"))
                        End If


                        Count = Count + 1
                    Loop

                    myODBCReader.Close()
                    myODBCCommand.Dispose()
                Catch ex As Exception
                    Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                    Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_MwSt", strFile, strLine, ex.Message)
                End Try
                myODBCConn.Close()
                myODBCConn.Dispose()

            Catch ex As Exception
                Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_MwSt", strFile, strLine, ex.Message)
            End Try
        End If

        Return MwSt
    End Function
    ''' <summary>
    ''' Returns two strings for the article with the given number: slot 0 is Umsatzsteuer and slot 1
    ''' is Währung. Each field is copied only when it is numeric; otherwise its slot stays Nothing.
    ''' If several rows match, the last row read wins.
    ''' </summary>
    Public Function SYRINEX_Get_Artikel_from_Positionen(ByVal ArtikelID As String) As System.Array

        Dim mySYRINEXMwSt(1) As String
        'ODBC Steuerstring
        Dim myMyConnectionStrg As String = Get_MyConnectionStrg()
        Dim mySql As String = ""

        If IsNumeric(ArtikelID) Then

            If Get_ServerTyp() = ConServerTyp.AccessDB Then
                ' Val turns the input into a number before it goes into the SQL, so "0042" is
                ' queried as 42.
                mySql = "SELECT * FROM [Artikel]  where ([Artikel] IN (" & Val(ArtikelID) & "))"
            Else
                mySql = "SELECT * FROM `artikel` where (`Artikel` IN (" & Val(ArtikelID) & "))"
            End If
            Try
                Dim myODBCConn As OdbcConnection

                myODBCConn = New OdbcConnection(myMyConnectionStrg)

                myODBCConn.Open()
                Try

                    Dim myODBCCommand = New OdbcCommand(mySql, myODBCConn)
                    Dim myODBCReader As OdbcDataReader = myODBCCommand.ExecuteReader()

                    Do While myODBCReader.Read
                        If IsNumeric(myODBCReader("Umsatzsteuer")) Then
                            mySYRINEXMwSt(0) = myODBCReader("Umsatzsteuer")
                        End If
                        If IsNumeric(myODBCReader("Währung")) Then
                            mySYRINEXMwSt(1) = myODBCReader("Währung")
                        End If

                    Loop

                    myODBCReader.Close()
                    myODBCCommand.Dispose()

                Catch ex As Exception
                    Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                    Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_Artikel_from_Positionen", strFile, strLine, ex.Message)
                End Try
                myODBCConn.Close()
                myODBCConn.Dispose()

            Catch ex As Exception
                Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_Artikel_from_Positionen", strFile, strLine, ex.Message)
            End Try
        End If

        Return mySYRINEXMwSt
    End Function
    ''' <summary>
    ''' Sums Anzahl times Preis over every line of the given order into three totals. The article's
    ''' Umsatzsteuer value picks the total: "1" goes to slot 0, "2" to slot 1 and "3" to slot 2. Any
    ''' other value, or an article lookup that returns nothing, leaves the totals unchanged. A
    ''' failed read keeps whatever sums were collected before it.
    ''' </summary>
    Public Function SYRINEX_Get_Positionen_from_Auftrag(ByVal AuftragsID As String) As System.Array
        'Wichtig nach welchen Basis

        Dim SYRINEX_GesamtBetrag(2) As Double

        Dim mySYRINEXMwSt() As String
        'ODBC Steuerstring
        Dim myMyConnectionStrg As String = Get_MyConnectionStrg()
        Dim mySql As String = ""

        If IsNumeric(AuftragsID) Then


            If Get_ServerTyp() = ConServerTyp.AccessDB Then
                mySql = "SELECT * FROM [Positionen] where ([Auftrag] IN (" & Val(AuftragsID) & "))"
            Else
                mySql = "SELECT * FROM `positionen` where (`Auftrag` IN (" & Val(AuftragsID) & "))"
            End If

            Try
                Dim myODBCConn As OdbcConnection

                myODBCConn = New OdbcConnection(myMyConnectionStrg)

                myODBCConn.Open()

                Try

                    Dim myODBCCommand = New OdbcCommand(mySql, myODBCConn)
                    Dim myODBCReader As OdbcDataReader = myODBCCommand.ExecuteReader()
                    Do While myODBCReader.Read
                        If IsNumeric(myODBCReader("Artikel")) Then
                            ' The article lookup opens its own connection for each line. Slot 0 of
                            ' its result can be Nothing, and Nothing matches none of the cases
                            ' below.
                            mySYRINEXMwSt = SYRINEX_Get_Artikel_from_Positionen(myODBCReader("Artikel"))

                            ' A line whose quantity or price is not numeric, NULL included, is
                            ' left out of the totals.
                            If IsNumeric(myODBCReader("Anzahl")) And IsNumeric(myODBCReader("Preis")) Then

                                'Summierung anhand Basis
                                Select Case myODBCReader("Art")
                                    ' Art sets the sign: 0, 2 and 10 add, 6 and 11 subtract, and 7
                                    ' and 13 are skipped. An Art 6 line with Anzahl 3, Preis 2.5
                                    ' and Umsatzsteuer "2" lowers slot 1 by 7.5.
                                    Case 0, 2, 10 'Addition
                                        Select Case mySYRINEXMwSt(0)
                                            Case "1"
                                                SYRINEX_GesamtBetrag(0) = SYRINEX_GesamtBetrag(0) + myODBCReader("Anzahl") * myODBCReader("Preis")
                                            Case "2"
                                                SYRINEX_GesamtBetrag(1) = SYRINEX_GesamtBetrag(1) + myODBCReader("Anzahl") * myODBCReader("Preis")
                                            Case "3"
                                                SYRINEX_GesamtBetrag(2) = SYRINEX_GesamtBetrag(2) + myODBCReader("Anzahl") * myODBCReader("Preis")
                                        End Select


                                    Case 6, 11 'Subtraktion
                                        Select Case mySYRINEXMwSt(0)
                                            Case "1"
                                                SYRINEX_GesamtBetrag(0) = SYRINEX_GesamtBetrag(0) - myODBCReader("Anzahl") * myODBCReader("Preis")
                                            Case "2"
                                                SYRINEX_GesamtBetrag(1) = SYRINEX_GesamtBetrag(1) - myODBCReader("Anzahl") * myODBCReader("Preis")
                                            Case "3"
                                                SYRINEX_GesamtBetrag(2) = SYRINEX_GesamtBetrag(2) - myODBCReader("Anzahl") * myODBCReader("Preis")
                                        End Select


                                    Case 7, 13 'Ignore
                                    ' This fall-through case adds, so any Art value not listed
                                    ' above counts as an addition.
                                    Case Else
                                        Select Case mySYRINEXMwSt(0)
                                            Case "1"
                                                SYRINEX_GesamtBetrag(0) = SYRINEX_GesamtBetrag(0) + myODBCReader("Anzahl") * myODBCReader("Preis")
                                            Case "2"
                                                SYRINEX_GesamtBetrag(1) = SYRINEX_GesamtBetrag(1) + myODBCReader("Anzahl") * myODBCReader("Preis")
                                            Case "3"
                                                SYRINEX_GesamtBetrag(2) = SYRINEX_GesamtBetrag(2) + myODBCReader("Anzahl") * myODBCReader("Preis")
                                        End Select
                                End Select
                            End If
                        End If
                    Loop

                    myODBCReader.Close()
                    myODBCCommand.Dispose()

                Catch ex As Exception
                    Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                    Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                    WriteErrorLogFile("SYRINEX_Get_Positionen_from_Auftrag", strFile, strLine, ex.Message)
                End Try
                myODBCConn.Close()
                myODBCConn.Dispose()
            Catch ex As Exception
                Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
                Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
                WriteErrorLogFile("SYRINEX_Get_Positionen_from_Auftrag", strFile, strLine, ex.Message)
            End Try
        End If

        Return SYRINEX_GesamtBetrag
    End Function
    ''' <summary>
    ''' Returns the given date as yyyy-MM-dd text. A value that is not a date is replaced by today's
    ''' date in the same form. If anything in the conversion throws, the error is logged and an
    ''' empty string is returned.
    ''' </summary>
    Public Function SYRINEX_FormatiereDatum(ByVal myValue As String) As String
        Dim myVal As String

        Dim myFormat As String = "yyyy-MM-dd"

        Try
            myFormat = myFormat.ToUpper
            If Not IsDate(myValue) Then
                myValue = Date.Today.ToString("yyyy-MM-dd")
            Else
                myValue = CDate(myValue).ToString("yyyy-MM-dd")
            End If

            Dim myArray() As String = Split(myValue, "-")

            Dim myJahr As String = myArray(0)
            Dim myMonat As String = myArray(1)
            Dim myTag As String = myArray(2)

            'Ersetzen
            myVal = Replace(myFormat, "MM", myMonat)
            myVal = Replace(myVal, "DD", myTag)
            myVal = Replace(myVal, "YYYY", myJahr)
            myVal = myValue

        Catch ex As Exception
            Dim strFile As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileName
            Dim strLine As String = (New Diagnostics.StackTrace(True)).GetFrame(0).GetFileLineNumber
            WriteErrorLogFile("SYRINEX_FormatiereDatum", strFile, strLine, ex.Message)
            myVal = ""
        End Try


        Return myVal
    End Function

End Module
