' Global state and helper routines for a Windows Forms program. They cover settings flags filled
' from the command line and INI files, file lookup, copying and deletion, logging, string and date
' formatting, and trial-count checks. Most settings pass through Get_InI and Write_INI, which open
' an INIDatei on IniFileName unless another path is given, so IniFileName must be set before those
' calls mean anything. Errors are mostly absorbed: failures become empty strings, False, or an
' entry in the file named by LogFileName. TCount, TrialModus and TrialMax together decide in
' KeineWeiterenDatensaetze whether more records may be processed.
Option Explicit On

Imports System.IO
Imports System.Management
Imports System.Net
Imports System.Net.NetworkInformation

Public Module MdlMain

    Public Running As Boolean
    Public RunningSQLStrg As String
    Public RunningServerTyp As Integer
    Public SpaltenNamen As String
    Public UpdateMyVersion As Boolean
    Public UseUpdateSystem As Boolean = True
    Public ProgrammPreis As String = "299,00 Euro"
    ''' <summary>
    ''' The count at which KeineWeiterenDatensaetze starts returning True while TrialModus is on;
    ''' TCount holds the running count compared against it.
    ''' </summary>
    Public TrialMax As Integer = 50

    Public RemotePath As String = "ftp://vendor.example/", RemoteURLPath As String = "https://www.vendor.example/vbnet/"
    Public IniFileName As String, IniFileSYRINEX As String, IniFileUpdate As String, LogFileName As String, UpdateLogFileName As String
    Public FTPUserName As String, FTPPasswort As String, FTPURLPath As String
    Public PKtName As String, CommandLine As String

    ''' <summary>
    ''' Running count checked against TrialMax; WriteTCounter stores it, encrypted, in both the INI
    ''' file and through CreateRegistryString.
    ''' </summary>
    Public TCount As Long
    Public SyncServerTyp As Integer, SyncServer As String, SyncDatabase As String, SyncDatabasePort As String, SyncDatabaseUser As String, SyncDatabasePasswort As String

    Public UpdateField As String = "Fibu_Forderung"
    Public FileDemoAppendText As String = "demo_"
    Public HDDSerial As String, TrialModus As Boolean
    Public secretPhase As String
    ''' <summary>
    ''' CommandLineParameter sets these from the /min, /timer, /testmode, /mastermind and /adminmode
    ''' switches; DemoLimit stays at 20 unless a numeric /limit= value is passed.
    ''' </summary>
    Public StartMinimized As Boolean, StartTimerOnStart As Boolean, DemoMode As Boolean, DemoLimit As Integer = 20, MasterMind As Boolean, AdminMode As Boolean
    Public MinInterVal As Integer = 10
    Public MyInterVal As Integer

    ''' <summary>
    ''' Reads ServerTyp from the Database section of the main INI and converts it implicitly to
    ''' Integer; a missing entry falls back to "0" and so to 0.
    ''' </summary>
    Public Function Get_ServerTyp() As Integer
        Get_ServerTyp = Get_InI("Database", "ServerTyp", "0", "")
    End Function

#Region "Suchfunktionen"
    ''' <summary>
    ''' Returns the full path of DateiName in the first of seven candidate folders that holds it, or
    ''' an empty string if none does. The order decides ties: program folder, documents\PKtName,
    ''' common program files\PKtName, the data and log subfolders, then roaming and local
    ''' application data.
    ''' </summary>
    Public Function SearchForFile(DateiName As String, Optional OldFileName As String = "") As String
        SearchForFile = ""

        Dim MyPath(6) As String
        ' Any exception inside the loop, such as a failed File.Move, ends the search and keeps the
        ' empty result set above.
        Try
            MyPath(0) = AddBackslash(Application.StartupPath, "\")
            MyPath(1) = AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "\") & PKtName
            MyPath(2) = AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles), "\") & PKtName
            MyPath(3) = AddBackslash(Application.StartupPath, "\") & "data"
            MyPath(4) = AddBackslash(Application.StartupPath, "\") & "log"
            MyPath(5) = AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "\")
            MyPath(6) = AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "\")

            ' In each folder an old file under OldFileName is first renamed to DateiName, unless a
            ' file of that name is already there, so a renamed file is found in the same pass. With
            ' an empty OldFileName the tested path is the folder itself, which File.Exists reports
            ' as False, so nothing is moved.
            For Each SearchFolder In MyPath
                If File.Exists(AddBackslash(SearchFolder, "\") & OldFileName) And Not File.Exists(AddBackslash(SearchFolder, "\") & DateiName) Then
                    File.Move(AddBackslash(SearchFolder, "\") & OldFileName, AddBackslash(SearchFolder, "\") & DateiName)
                End If

                If File_Exist(AddBackslash(SearchFolder, "\") & DateiName) Then
                    SearchForFile = AddBackslash(SearchFolder, "\") & DateiName
                    Exit For
                End If
            Next

        Catch ex As Exception

        End Try
    End Function
#End Region

    ''' <summary>
    ''' Appends one entry to LogFileName: a timestamp with the bare module file name, the function
    ''' name with its line, an optional message and a blank separator line. Write failures are
    ''' swallowed.
    ''' </summary>
    Public Sub WriteErrorLogFile(Fehlermeldung As String, Optional ErrorFileStrg As String = "", Optional ErrorLineNumber As String = "", Optional Meldung As String = "")
        ' Only the part after the last backslash is kept, so a full source path taken from a stack
        ' frame is logged as a bare file name.
        ErrorFileStrg = ExtractFileName(ErrorFileStrg)
        Try
            Dim LogDatei As StreamWriter
            LogDatei = New StreamWriter(LogFileName, True)
            If ErrorFileStrg <> "" Then LogDatei.WriteLine(Now.ToString & " Modul: " & ErrorFileStrg)
            ' Fehlermeldung is written only together with a line number; with an empty
            ' ErrorLineNumber the function name does not reach the log.
            If ErrorLineNumber <> "" Then
                LogDatei.WriteLine("Funktion: " & Fehlermeldung & " In Zeile: " & ErrorLineNumber)
            End If
            If Meldung <> "" Then LogDatei.WriteLine(Meldung)
            LogDatei.WriteLine("")
            LogDatei.Close()
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Appends SqlStrg as a single line to UpdateLogFileName, ignoring any write failure.
    ''' </summary>
    Public Sub WriteUpdateLogFile(SqlStrg As String)
        Try
            Dim LogDatei As StreamWriter
            LogDatei = New StreamWriter(UpdateLogFileName, True)
            LogDatei.WriteLine(SqlStrg)
            LogDatei.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores the same Encrypt output in two places, the Settings/ImportValue INI entry and the
    ''' ImportCode registry value.
    ''' </summary>
    Public Sub WriteTCounter(TCount As Long)
        Dim EncryptStrg As String = Encrypt(TCount)
        Write_INI("Settings", "ImportValue", EncryptStrg, "")
        CreateRegistryString("ImportCode", EncryptStrg)
    End Sub

    ''' <summary>
    ''' Scans the arguments from index 1, since index 0 is the executable path, and matches them
    ''' case-insensitively; unknown arguments are ignored. For example /LIMIT=35 lowercases to
    ''' /limit=35, splits into "/limit" and "35", and sets DemoLimit to 35, while /limit=abc or
    ''' /limit=1=2 leave it unchanged.
    ''' </summary>
    Public Sub CommandLineParameter()
        Dim args() As String = Environment.GetCommandLineArgs.ToArray
        If args.Count > 1 Then
            For i = 1 To args.Count - 1
                If LCase(args(i)) = "/timer" Then
                    StartTimerOnStart = True
                ElseIf LCase(args(i)) = "/min" Then
                    StartMinimized = True
                ElseIf LCase(args(i)) = "/adminmode" Then
                    AdminMode = True
                ElseIf LCase(args(i)) = "/testmode" Then
                    DemoMode = True
                ElseIf LCase(args(i)) = "/mastermind" Then
                    MasterMind = True
                ElseIf InStr(LCase(args(i)), "/limit=") > 0 Then
                    Dim MyValue() As String
                    MyValue = Split(LCase(args(i)), "=")
                    ' UBound 1 means exactly one equals sign, and IsNumeric screens the text
                    ' before CInt.
                    If UBound(MyValue) = 1 AndAlso IsNumeric(MyValue(1)) Then
                        DemoLimit = CInt(MyValue(1))
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns True only if one ICMP echo to a fixed address succeeds; any exception, such as no
    ''' network, gives False. Ping.Send blocks until a reply arrives or its default timeout ends.
    ''' </summary>
    Public Function TestInternetConnection() As Boolean
        Try
            Dim myPing = New Ping()
            TestInternetConnection = (myPing.Send("1.1.1.1").Status = IPStatus.Success)

        Catch ex As Exception
            TestInternetConnection = False
        End Try
    End Function

    ''' <summary>
    ''' Picks the first usable folder among documents\PKtName, common program files\PKtName and the
    ''' program's data subfolder, creating it if needed. The result has no trailing backslash, and
    ''' it is empty if all three can be neither found nor created.
    ''' </summary>
    Public Function CreateApplicationIniPath() As String
        CreateApplicationIniPath = ""
        Dim App_Path_1 As String = AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "\") & PKtName
        Dim App_Path_2 As String = AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles), "\") & PKtName
        Dim App_Path_3 As String = AddBackslash(Application.StartupPath, "\") & "data"
        If My.Computer.FileSystem.DirectoryExists(App_Path_1) Then
            CreateApplicationIniPath = App_Path_1
        ElseIf CreateFolder(App_Path_1) Then
            CreateApplicationIniPath = App_Path_1
        ElseIf My.Computer.FileSystem.DirectoryExists(App_Path_2) Then
            CreateApplicationIniPath = App_Path_2
        ElseIf CreateFolder(App_Path_2) Then
            CreateApplicationIniPath = App_Path_2
        ElseIf My.Computer.FileSystem.DirectoryExists(App_Path_3) Then
            CreateApplicationIniPath = App_Path_3
        ElseIf CreateFolder(App_Path_3) Then
            CreateApplicationIniPath = App_Path_3
        End If

    End Function

    ''' <summary>
    ''' Centers horizontally against the form's outer width, borders included, and keeps the
    ''' vertical position; form width 400 and control width 100 put the control at x 150.
    ''' </summary>
    Public Sub CenterControl(TheForm As Form, cControl As Control)
        cControl.Location = New Point(CInt((TheForm.Width - cControl.Width) / 2), cControl.Location.Y)
    End Sub

    Public Function IsExecutedInIDE() As Boolean
        ' quick way to tell: debugger is attached!
        Return Debugger.IsAttached
    End Function

    ''' <summary>
    ''' True only when section MandantSettings&lt;Mandant&gt; has CheckBox5 set to "1" and DemoMode
    ''' is off, so /testmode turns update mode off for every client.
    ''' </summary>
    Public Function IsUpdateMode(Mandant As String) As Boolean
        If Get_InI("MandantSettings" & Mandant, "CheckBox5", "0", "") = "1" Then
            If DemoMode Then
                IsUpdateMode = False
            Else
                IsUpdateMode = True
            End If
        Else
            IsUpdateMode = False
        End If
    End Function

    Public Function Get_ComputerName() As String
        Get_ComputerName = Dns.GetHostName()
    End Function

    Public Function FormatiereZeit(myFormat As String) As String
        FormatiereZeit = DateTime.Now.ToString(myFormat)
    End Function

    ''' <summary>
    ''' With a delimiter, mySearch is split into several search strings that are replaced one after
    ''' another. For example value "a;b,c", search ";|,", delimiter "|" and replacement " " give "a
    ''' b c". Without a delimiter mySearch is replaced as a whole; errors are logged and yield "".
    ''' </summary>
    Public Function RemoveSonderzeichen(myValue As String, mySearch As String, myReplaceStrg As String, Optional myDelimiter As String = "") As String
        Try
            RemoveSonderzeichen = myValue
            If Len(myDelimiter) > 0 Then
                Dim MyStrg() As String = Split(mySearch, myDelimiter)
                For i = 0 To UBound(MyStrg)
                    RemoveSonderzeichen = Replace(RemoveSonderzeichen, MyStrg(i), myReplaceStrg)
                Next
            Else
                RemoveSonderzeichen = Replace(RemoveSonderzeichen, mySearch, myReplaceStrg)
            End If
        Catch ex As Exception
            ' Frame 0 is this function, so the log names this source file and line; without debug
            ' symbols these come back empty and zero.
            Dim MyFile As String = New StackTrace(True).GetFrame(0).GetFileName
            Dim LineNumber As Integer = New StackTrace(True).GetFrame(0).GetFileLineNumber
            WriteErrorLogFile("RemoveSonderzeichen", MyFile, LineNumber, ex.Message)
            RemoveSonderzeichen = ""
        End Try
    End Function

    ''' <summary>
    ''' Fills TextBoxes and CheckBoxes from INI keys named after each control. Only the form's
    ''' direct Controls are visited, so controls inside panels or group boxes are skipped.
    ''' Write_ControlValue uses the same keys, storing checkboxes as "1" or "0".
    ''' </summary>
    Private Sub Read_ControlValue(TheForm As Form, Optional Section As String = "Settings")
        For Each tmpControl As Control In TheForm.Controls
            If TypeOf tmpControl Is TextBox Then
                DirectCast(tmpControl, TextBox).Text = Get_InI(Section, tmpControl.Name, "", "")
            ElseIf TypeOf tmpControl Is CheckBox Then
                DirectCast(tmpControl, CheckBox).Checked = IIf(Get_InI(Section, tmpControl.Name, "0", "") = "1", True, False)
            End If
        Next
    End Sub

    Private Sub Write_ControlValue(TheForm As Form, Optional Section As String = "Settings")
        For Each tmpControl As Control In TheForm.Controls
            If TypeOf tmpControl Is TextBox Then
                Write_INI(Section, tmpControl.Name, DirectCast(tmpControl, TextBox).Text, "")
            ElseIf TypeOf tmpControl Is CheckBox Then
                If DirectCast(tmpControl, CheckBox).Checked Then
                    Write_INI(Section, tmpControl.Name, "1", "")
                Else
                    Write_INI(Section, tmpControl.Name, "0", "")
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Normalises the input to yyyy-MM-dd, falling back to today for anything IsDate rejects, then
    ''' replaces the MM, DD and YYYY tokens of the uppercased pattern with the two-digit month,
    ''' two-digit day and four-digit year. A pattern such as dd.mm.yyyy therefore yields day, month
    ''' and year separated by dots.
    ''' </summary>
    Public Function FormatiereDatum(myValue As String, Optional myFormat As String = "yyyy-MM-dd") As String

        Try
            ' Uppercasing makes mm and MM equivalent, so a pattern cannot ask for minutes, and any
            ' literal letters in it come out uppercased too.
            myFormat = myFormat.ToUpper

            If IsDate(myValue) = False Then
                myValue = Date.Today.ToString("yyyy-MM-dd")
            Else
                myValue = CDate(myValue).ToString("yyyy-MM-dd")
            End If

            '1. Wir gehen davon aus, dass unser Datumsformat YYYY-MM-DD ist.  
            '2. Die Zeichen "-" muessen in unserem Datum sein !   
            Dim MyStrg() As String = Split(myValue, "-")
            ' Index 2 is the day, 1 the month and 0 the year, as fixed by the yyyy-MM-dd string
            ' built just above.
            Dim MyDay As String = MyStrg(2)
            Dim MyMonth As String = MyStrg(1)
            Dim MyYear As String = MyStrg(0)

            FormatiereDatum = Replace(myFormat, "MM", MyMonth)
            FormatiereDatum = Replace(FormatiereDatum, "DD", MyDay)
            FormatiereDatum = Replace(FormatiereDatum, "YYYY", MyYear)
        Catch ex As Exception
            Dim MyFile As String = New StackTrace(True).GetFrame(0).GetFileName
            Dim LineNumber As Integer = New StackTrace(True).GetFrame(0).GetFileLineNumber
            WriteErrorLogFile("FormatiereDatum", MyFile, LineNumber, ex.Message)
            FormatiereDatum = ""
        End Try
    End Function

    ''' <summary>
    ''' Gives two decimals with a point under a comma-decimal culture: 1234,5 parses to 1234.5,
    ''' prints as "1234,50" and becomes "1234.50". Non-numeric input yields "0.00".
    ''' </summary>
    Public Function FormatiereBetrag(myValue As String) As String
        If IsNumeric(myValue) Then
            FormatiereBetrag = Replace(CDbl(myValue).ToString("0.00"), ",", ".")
        Else
            FormatiereBetrag = "0.00"
        End If
    End Function

    ''' <summary>
    ''' Clamps nLen to the string length, so ("ab", 5) returns "ab"; a negative nLen makes Substring
    ''' throw.
    ''' </summary>
    Public Function LeftStrg(ByVal sText As String, ByVal nLen As Integer) As String
        If nLen > sText.Length Then
            nLen = sText.Length
        End If
        Return sText.Substring(0, nLen)
    End Function

    ''' <summary>
    ''' Returns the last nLen characters with the same clamping, so ("abcdef", 2) gives "ef" and
    ''' ("ab", 5) gives "ab".
    ''' </summary>
    Public Function RightStrg(ByVal sText As String, ByVal nLen As Integer) As String
        If nLen > sText.Length Then
            nLen = sText.Length
        End If
        Return sText.Substring(sText.Length - nLen)
    End Function


    Public Function ValidateEmail(MyValue As String) As String
        If IsNothing(MyValue) Then
            ValidateEmail = ""
        ElseIf System.Text.RegularExpressions.Regex.Match(MyValue, "^[a-zA-Z][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$").Success = True Then 'true email address
            ValidateEmail = MyValue
        Else
            ValidateEmail = ""
        End If
    End Function

    ''' <summary>
    ''' Queries WMI Win32_LogicalDisk for the volume that holds drive. The root "C:\" is reduced to
    ''' "C:" to match the Name property, and the first result's VolumeSerialNumber is returned. No
    ''' match or a failed query leaves "".
    ''' </summary>
    Public Function GetDriveSerialNumber(ByVal drive As String) As String
        Dim driveName As String = Path.GetPathRoot(drive)
        GetDriveSerialNumber = ""

        Try
            driveName = Replace(driveName, "\", String.Empty)
            ' Single quotes are escaped with a backslash so they cannot end the WQL string
            ' literal.
            Using Searcher = New ManagementObjectSearcher("SELECT VolumeSerialNumber FROM Win32_LogicalDisk Where Name = '" & Replace(driveName, "'", "\'") & "'")
                Using Collection = Searcher.Get()
                    For Each drv As ManagementObject In Collection
                        GetDriveSerialNumber = drv("VolumeSerialNumber")
                        Exit For
                    Next
                End Using
            End Using
        Catch ex As Exception

        End Try
    End Function

    Private Sub SetRadiobox(MyControl As RadioButton, myValue As Boolean)
        MyControl.Checked = myValue
    End Sub

    ''' <summary>
    ''' Returns True whenever the folder exists afterwards, whether it was already there or just
    ''' created; a creation error, such as denied access or an invalid path, gives False.
    ''' </summary>
    Public Function CreateFolder(MyValue As String) As Boolean
        If Directory.Exists(MyValue) = False Then
            Try
                Directory.CreateDirectory(MyValue)
                CreateFolder = True
            Catch ex As Exception
                CreateFolder = False
            End Try
        Else
            CreateFolder = True
        End If
    End Function

    ''' <summary>
    ''' Same result as RightStrg.
    ''' </summary>
    Public Function MyRight(ByVal sText As String, ByVal nLen As Integer) As String
        If nLen > sText.Length Then
            nLen = sText.Length
        End If
        MyRight = sText.Substring(sText.Length - nLen)
    End Function

    ''' <summary>
    ''' Same result as LeftStrg.
    ''' </summary>
    Public Function MyLeft(ByVal sText As String, ByVal nLen As Integer) As String
        If nLen > sText.Length Then
            nLen = sText.Length
        End If
        MyLeft = sText.Substring(0, nLen)
    End Function

    ''' <summary>
    ''' Same behaviour as LeftStrg.
    ''' </summary>
    Public Function Left(ByVal sText As String, ByVal nLen As Integer) As String
        If nLen > sText.Length Then
            nLen = sText.Length
        End If
        Return sText.Substring(0, nLen)
    End Function

    ''' <summary>
    ''' Same behaviour as RightStrg.
    ''' </summary>
    Public Function Right(ByVal sText As String, ByVal nLen As Integer) As String
        If nLen > sText.Length Then
            nLen = sText.Length
        End If
        Return sText.Substring(sText.Length - nLen)
    End Function

    ''' <summary>
    ''' Returns the extension including its dot, such as ".ini", or "" when there is none; FileInfo
    ''' throws on an empty path or on invalid characters.
    ''' </summary>
    Public Function Get_FileExtension(PfadZurDatei As String) As String
        Get_FileExtension = New IO.FileInfo(PfadZurDatei).Extension
    End Function

    ''' <summary>
    ''' Appends ch only when it is not already the last character, so "C:\Temp" and "C:\Temp\" both
    ''' become "C:\Temp\" and repeated calls add nothing.
    ''' </summary>
    Public Function AddBackslash(Path As String, Optional ch As String = "\") As String

        If Not Path.EndsWith(ch) Then
            AddBackslash = Path & ch
        Else
            AddBackslash = Path
        End If
    End Function

    ''' <summary>
    ''' Overwrites an existing target and reports any failure as False instead of throwing.
    ''' </summary>
    Public Function File_Copy(Quelle As String, Ziel As String) As Boolean
        Try
            System.IO.File.Copy(Quelle, Ziel, True)
            File_Copy = True
        Catch ex As Exception
            File_Copy = False
        End Try
    End Function

    ''' <summary>
    ''' Takes everything after the last backslash, so "C:\a\b.txt" gives "b.txt"; with no backslash
    ''' InStrRev returns 0 and the whole string comes back. Forward slashes are not treated as
    ''' separators.
    ''' </summary>
    Public Function ExtractFileName(ByVal sFile As String) As String
        ExtractFileName = Mid(sFile, InStrRev(sFile, "\") + 1)
    End Function

    ''' <summary>
    ''' Keeps everything up to and including the last backslash, so "C:\a\b.txt" gives "C:\a\"; with
    ''' no backslash the length is 0 and the result is "".
    ''' </summary>
    Public Function ExtractFilePath(ByVal sFile As String) As String
        ExtractFilePath = Mid(sFile, 1, InStrRev(sFile, "\"))
    End Function

    ''' <summary>
    ''' True means no more records may be handled. This happens only outside a debugger, with
    ''' TrialModus set and TCount at or above TrialMax: with TrialMax 50, a count of 50 blocks while
    ''' 49 still passes.
    ''' </summary>
    Public Function KeineWeiterenDatensaetze() As Boolean
        If IsExecutedInIDE() Then
            KeineWeiterenDatensaetze = False
        Else
            'Prüfen ob Testmodus angewählt wurde.
            If Not TrialModus Then
                KeineWeiterenDatensaetze = False
            Else
                If TCount >= TrialMax Then
                    KeineWeiterenDatensaetze = True
                Else
                    KeineWeiterenDatensaetze = False
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Validates section MandantSettings&lt;n&gt;: both folders must exist and differ,
    ''' Beraternummer and Client must be numeric, and Clientname must be non-empty. Source and
    ''' Target are compared as plain strings, so "C:\a" and "C:\a\" count as different.
    ''' </summary>
    Public Function Teste_Mandant(myValue As Integer) As Boolean
        Teste_Mandant = False
        Dim Source As String = Get_InI("MandantSettings" & myValue, "Source", "", "")
        Dim Target As String = Get_InI("MandantSettings" & myValue, "Target", "", "")
        Dim Beraternummer As String = Get_InI("MandantSettings" & myValue, "Beraternummer", "", "")
        Dim Client As String = Get_InI("MandantSettings" & myValue, "Client", "", "")
        Dim Clientname As String = Get_InI("MandantSettings" & myValue, "Clientname", "", "")

        If My.Computer.FileSystem.DirectoryExists(Source) And My.Computer.FileSystem.DirectoryExists(Target) And IsNumeric(Beraternummer) And IsNumeric(Client) And Clientname <> "" And Source <> Target Then
            Teste_Mandant = True
        End If
    End Function

    Public Function File_Exist(Dateiname As String) As Boolean
        If File.Exists(Dateiname) Then
            File_Exist = True
        Else
            File_Exist = False
        End If
    End Function

    ''' <summary>
    ''' Builds the current date as yyyy_MM_dd. The "/" in the format is the culture's date
    ''' separator, which is why both "." and "/" are mapped to underscores.
    ''' </summary>
    Public Function Create_File_Datum() As String
        Try
            Create_File_Datum = Replace(Replace(Now.ToString("yyyy/MM/dd"), ".", "_"), "/", "_")
        Catch ex As Exception
            Create_File_Datum = ""
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the file is gone afterwards, including when it never existed; only a
    ''' failed deletion gives False.
    ''' </summary>
    Public Function File_Delete(DateiName As String) As Boolean
        If File.Exists(DateiName) Then
            Try
                My.Computer.FileSystem.DeleteFile(DateiName)
                File_Delete = True
            Catch ex As Exception
                File_Delete = False
            End Try
        Else
            File_Delete = True
        End If
    End Function


#Region "Standart INI Dateien"
    ''' <summary>
    ''' Same lookup as Get_InI, but fixed to the separate IniFileSYRINEX file.
    ''' </summary>
    Public Function Get_SYRINEX_InI(lpAppName As String, lpKeyName As String, LPDefault As String) As String
        Dim INI As INIDatei = New INIDatei
        INI.Pfad = IniFileSYRINEX
        Get_SYRINEX_InI = INI.WertLesen(lpAppName, lpKeyName, LPDefault, 1024)
    End Function

    ''' <summary>
    ''' Each call builds a fresh INIDatei, so nothing is cached between reads; an empty NewIniPath
    ''' selects IniFileName.
    ''' </summary>
    Public Function Get_InI(lpAppName As String, lpKeyName As String, Optional LPDefault As String = "", Optional NewIniPath As String = "") As String
        Dim INI As INIDatei = New INIDatei
        If NewIniPath <> "" Then
            INI.Pfad = NewIniPath
        Else
            INI.Pfad = IniFileName
        End If
        Get_InI = INI.WertLesen(lpAppName, lpKeyName, LPDefault, 1024)
    End Function

    ''' <summary>
    ''' Writes through a fresh INIDatei to IniFileName unless NewIniPath names another file.
    ''' </summary>
    Public Sub Write_INI(Abschnitt As String, Eintrag As String, Wert As String, Optional NewIniPath As String = "")
        Dim INI As INIDatei = New INIDatei
        If NewIniPath <> "" Then
            INI.Pfad = NewIniPath
        Else
            INI.Pfad = IniFileName
        End If
        INI.WertSchreiben(Abschnitt, Eintrag, Wert)
    End Sub
#End Region

#Region "Richtlinien für Textformat"
    ''' <summary>
    ''' Joins two texts with MyOperator and leaves out the separator when the existing text is
    ''' blank, meaning empty or only spaces. With NoEmpty a blank addition is dropped too: ("a", "
    ''' ", ", ", True) gives "a", whereas without NoEmpty the result is "a,  ".
    ''' </summary>
    Public Function AppendText(ByVal VorhandenerText As String, ByVal Hinzufügen As String, MyOperator As String, Optional NoEmpty As Boolean = False) As String
        If NoEmpty = True Then
            If Len(Trim(Hinzufügen)) = 0 Then
                AppendText = VorhandenerText
            ElseIf Len(Trim(VorhandenerText)) = 0 Then
                AppendText = Hinzufügen
            Else
                AppendText = VorhandenerText & MyOperator & Hinzufügen
            End If
        Else
            If Len(Trim(VorhandenerText)) = 0 Then
                AppendText = Hinzufügen
            Else
                AppendText = VorhandenerText & MyOperator & Hinzufügen
            End If
        End If
    End Function


    ''' <summary>
    ''' Keeps only ASCII digits and letters and drops everything else, including spaces, hyphens and
    ''' umlauts; "Kunden-Daten 2" becomes "KundenDaten2".
    ''' </summary>
    Public Function DelSpecChar(ByVal strSource As String) As String
        Dim i As Long
        Dim strBuffer As String = ""
        For i = 1 To Len(strSource)
            Select Case Asc(Mid$(strSource, i, 1))
                Case Asc("0") To Asc("9"), Asc("A") To Asc("Z"), Asc("a") To Asc("z")
                    strBuffer = strBuffer & Mid$(strSource, i, 1)
            End Select
        Next
        DelSpecChar = strBuffer
    End Function

    Public Function ReplaceTabellenName(Tabelle As String) As String
        ' nur Buchstaben und Zahlen sind in Eingabe erlaubt,
        ' die ungültigen Zeichen werden aus der Eingabe einfach entfernt.
        ReplaceTabellenName = DelSpecChar(Tabelle)
    End Function
#End Region

#Region "Standart Dateimodule"

    ''' <summary>
    ''' Copies in 30 kB chunks until the source position reaches its length, creating or truncating
    ''' Target. On an exception it shows a message box and returns the unassigned default, False.
    ''' </summary>
    Public Function MyFile_Copy(Source As String, Target As String) As Boolean
        Try
            Dim cBufferSize As Integer, cBuffer() As Byte, nbrRead As Integer, SourceF As FileStream, DestF As FileStream

            cBufferSize = 30 * 1024         ' 30 kB buffer size
            ReDim cBuffer(cBufferSize)          ' Create the copy buffer

            SourceF = New FileStream(Source, FileMode.Open, FileAccess.Read, FileShare.Read)
            DestF = New FileStream(Target, FileMode.Create, FileAccess.Write)

            With SourceF
                Do While .Position < .Length    ' Loop until end of source file
                    nbrRead = .Read(cBuffer, 0, cBufferSize)    ' Read a chunk of file data
                    DestF.Write(cBuffer, 0, nbrRead)
                Loop ' Write chunk to the destination file
            End With

            SourceF.Close()
            DestF.Close()
            MyFile_Copy = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Reads a per-folder settings file named after PKtName with the extension .atd inside
    ''' FolderPath, so each folder carries its own values.
    ''' </summary>
    Public Function GetFolderSettings(lpAppName As String, lpKeyName As String, LPDefault As String, FolderPath As String) As String
        Dim INI As INIDatei = New INIDatei
        INI.Pfad = AddBackslash(FolderPath, "\") & PKtName & ".atd"
        GetFolderSettings = INI.WertLesen(lpAppName, lpKeyName, LPDefault, 1024)
    End Function

    ''' <summary>
    ''' After the write, the file is marked System and Hidden so it stays out of normal directory
    ''' listings; the attribute step is skipped if no file exists at that path.
    ''' </summary>
    Public Sub WriteFolderSettings(Abschnitt As String, Eintrag As String, Wert As String, FolderPath As String)
        Dim INI As INIDatei = New INIDatei
        Dim FilePath As String = AddBackslash(FolderPath, "\") & PKtName & ".atd"
        INI.Pfad = FilePath
        INI.WertSchreiben(Abschnitt, Eintrag, Wert)
        If File_Exist(FilePath) Then
            Dim fileInfo As New System.IO.FileInfo(FilePath)
            fileInfo.Attributes = fileInfo.Attributes Or IO.FileAttributes.System Or IO.FileAttributes.Hidden
        End If
    End Sub
End Module
