Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Diagnostics.Process
Imports System.IO
Imports System.Reflection
Imports System.Reflection.Assembly
Imports Microsoft.Win32
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports Microsoft.SqlServer.Management.Smo
Imports SKGL
Imports System.Management

Public Module MainModul
    ''' <summary>
    ''' STAThread puts the UI thread in a single-threaded apartment, which Windows Forms needs for
    ''' its controls, the clipboard and COM calls such as the Outlook automation in SendOutlookMail.
    ''' </summary>
    <STAThread()>
    Public Sub Main(ByVal commandLineArgs() As String)

		Dim u As Integer
		Dim val As String
		' Captured once, so that the "First" and "SearchValue" entries created in the same run
		' hold the same timestamp.
		Dim firstvalue As Date = Date.Now
		Dim myArray() As String

		Dim NeedShowForm As Boolean = False

        PKtName = "SYRINEX-Reporter"


        HDDSerial = GetDriveSerialNumber("c:")
        ' secretPhase is the drive serial with a fixed prefix. SendOutlookMail puts it into its
        ' default body as the request code, so the code stays the same for each machine.
        secretPhase = "AFR-" & HDDSerial


        If commandLineArgs.Count() > 0 Then
            For u = 0 To commandLineArgs.Count - 1
                ' Switches are compared in lower case, so "/MIN" and "/min" match. Unknown
                ' arguments are ignored, and a repeated switch just sets the same flag again.
                If LCase(commandLineArgs(u)) = "/timer" Then
                    StartTimerOnStart = True
                ElseIf LCase(commandLineArgs(u)) = "/min" Then
                    StartMinimized = True
                ElseIf LCase(commandLineArgs(u)) = "/adminmode" Then
                    AdminMode = True
                ElseIf LCase(commandLineArgs(u)) = "/testmode" Then
                    DemoMode = True
                ElseIf LCase(commandLineArgs(u)) = "/mastermind" Then
                    MasterMind = True
                ElseIf InStr(LCase(commandLineArgs(u)), "/limit=") > 0 Then
                    myArray = Split(LCase(commandLineArgs(u)), "=")
                    If UBound(myArray) = 1 AndAlso IsNumeric(myArray(1)) Then
                        DemoLimit = CInt(myArray(1))
                    End If
                End If
            Next
        End If



		' Both calls must come before the first window is created, which here is the splash
		' screen. SetCompatibleTextRenderingDefault throws once any window exists.
		Application.EnableVisualStyles()
		Application.SetCompatibleTextRenderingDefault(False)


		FrmSplashScreen.Show()

        Dim VersionString As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString


        ' Both branches write the same value. The net effect is that the registry always holds the
        ' running assembly's version after startup.
        val = ReadRegistryValue("Version")

        If val = "" Then
            CreateRegistryString("Version", VersionString)
        ElseIf val <> VersionString Then
            CreateRegistryString("Version", VersionString)
        End If

        val = ReadRegistryValue("First")

        ' Written only when missing, so it keeps the timestamp of the first launch for this
        ' Windows user.
        If val = "" Then
            CreateRegistryString("First", firstvalue.ToString)

        End If


        val = ReadRegistryValue("SearchValue")

        If val = "" Then
            ' Holds the same first-launch timestamp, passed through Encrypt and likewise written
            ' only once.
            CreateRegistryString("SearchValue", Encrypt(firstvalue.ToString))

        End If

        ' Overwritten on every start, unlike "First".
        CreateRegistryString("Last", Now.ToString)

        Dim pfadtext As String = CreateApplicationIniPath()

        ' Falls back to the executable's folder when no ini path is returned.
        If pfadtext = "" Then
            pfadtext = Application.StartupPath
        End If

        ' The old .ini is renamed only when no .atd exists yet, so File.Move never meets an
        ' existing target. If both files exist, the .ini is left alone and the .atd is used.
        If File.Exists(AddBackslash(pfadtext, "\") & "system.ini") = True And File.Exists(AddBackslash(pfadtext, "\") & "system.atd") = False Then
            System.IO.File.Move(AddBackslash(pfadtext, "\") & "system.ini", AddBackslash(pfadtext, "\") & "system.atd")
        End If
        IniFileName = AddBackslash(pfadtext, "\") & "system.atd"


        If File.Exists(AddBackslash(pfadtext, "\") & "myafs.ini") = True And File.Exists(AddBackslash(pfadtext, "\") & "myafs.atd") = False Then
            System.IO.File.Move(AddBackslash(pfadtext, "\") & "myafs.ini", AddBackslash(pfadtext, "\") & "myafs.atd")
        End If
        IniFileSYRINEX = AddBackslash(pfadtext, "\") & "myafs.atd"

        'Umstellung 06.05.2014 3.8.9.3
        '------------------------------
		LogFileName = AddBackslash(pfadtext, "\") & "error.txt"
		UpdateLogFileName = AddBackslash(pfadtext, "\") & "update.txt"
		IniFileUpdate = AddBackslash(pfadtext, "\") & PKtName & ".ini"


        ' Pumps pending window messages so the splash screen can paint before the ini work starts.
        If IsExecutedInIDE() Then
            For u = 0 To 2
                Application.DoEvents()
            Next
        Else
            For u = 0 To 5
                Application.DoEvents()
            Next
        End If


        ' A missing FirstRun entry marks the first start with this ini. Defaults are written and
        ' the setup form FrmDataBase opens instead of the viewer.
        If Get_InI("Settings", "FirstRun", "", "") = "" Then
            Write_INI("Settings", "FirstRun", FormatiereDatum(Now.ToString, "yyyy-MM-dd"), "")
            Write_INI("Settings", "Variante", "1", "")
            Write_INI("Settings", "Minimized", "0", "")
            Write_INI("Settings", "StarteTimer", "0", "")

            NeedShowForm = True
        End If


        If NeedShowForm Then
            ' Application.Run blocks until the chosen form closes. That form's lifetime is the
            ' application's lifetime.
            Application.Run(FrmDataBase)
        Else
            Application.Run(FrmDatenbankViewer)
        End If


    End Sub

End Module
