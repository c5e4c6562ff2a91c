Imports System.Reflection

' Brings the program's shared state to where MainModul.Main has it before Application.Run, with
' empty settings, and points it at the database stand-in (stubs/syrinex.sql).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Programm

    Public ReadOnly Stubs As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "..", "..", "..", "..", "stubs"))

    Public Sub Starte()
        PKtName = "SYRINEX-Reporter"
        secretPhase = "AFR-" & GetDriveSerialNumber("c:")
        Dim pfadtext As String = AddBackslash(CreateApplicationIniPath(), "\")
        IniFileName = pfadtext & "system.atd"
        IniFileSYRINEX = pfadtext & "myafs.atd"
        LogFileName = pfadtext & "error.txt"
        IniFileUpdate = pfadtext & PKtName & ".ini"
        File_Delete(IniFileName)
        Write_INI("Settings", "FirstRun", "2026-01-01", "")
        Running = False
        UpdateMyVersion = False
        ColorModus = 0
    End Sub

    ''' <summary>
    ''' The Database section as FrmDataBase's "Testen" stores it for the stand-in.
    ''' </summary>
    Public Sub MariaDB()
        Write_INI("Database", "Server", "127.0.0.1", "")
        Write_INI("Database", "Datenbank", "SYRINEX_WAWI_DB", "")
        Write_INI("Database", "Port", "3306", "")
        Write_INI("Database", "Benutzername", "syrinex", "")
        Write_INI("Database", "Passwort", Encrypt("syrinex"), "")
        Write_INI("Database", "ServerTyp", "1", "")
    End Sub

    Public Function Einträge(cmb As ComboBox) As List(Of String)
        Return cmb.Items.Cast(Of Object).Select(Function(i) i.ToString).ToList
    End Function

End Module
