Imports System.IO
Imports System.Text

''' <summary>
''' Reads and writes one settings file in the layout of Windows profile files: "[Abschnitt]" lines
''' followed by "Eintrag=Wert" lines. Section and key names match without regard to case. The file
''' is read and written in Windows-1252, like the settings that mdlafs writes.
''' </summary>
Public Class INIDatei

    Public Pfad As String

    Private Shared ReadOnly Kodierung As Encoding = Encoding.GetEncoding(1252)

    ''' <summary>
    ''' Returns the stored value, cut to Groesse - 1 characters, or Standardwert when the file, the
    ''' section or the key is missing.
    ''' </summary>
    Public Function WertLesen(Abschnitt As String, Eintrag As String, Standardwert As String, Groesse As Integer) As String
        Dim Zeilen As List(Of String) = ZeilenLesen()
        Dim Pos As Integer = SuchePosition(Zeilen, Abschnitt, Eintrag)(1)
        If Pos < 0 Then Return Standardwert

        Dim Wert As String = Zeilen(Pos).Substring(Zeilen(Pos).IndexOf("=") + 1).Trim()
        If Wert.Length > Groesse - 1 Then Wert = Wert.Substring(0, Groesse - 1)
        Return Wert
    End Function

    ''' <summary>
    ''' Replaces the value of the key, or adds the key at the end of its section, or adds the
    ''' section at the end of the file; every other line stays as it was. The file is created when
    ''' it does not exist.
    ''' </summary>
    Public Sub WertSchreiben(Abschnitt As String, Eintrag As String, Wert As String)
        Dim Zeilen As List(Of String) = ZeilenLesen()
        Dim Position() As Integer = SuchePosition(Zeilen, Abschnitt, Eintrag)
        Dim NeueZeile As String = Eintrag & "=" & Wert

        If Position(1) >= 0 Then
            Zeilen(Position(1)) = NeueZeile
        ElseIf Position(0) >= 0 Then
            Zeilen.Insert(Position(2) + 1, NeueZeile)
        Else
            Zeilen.Add("[" & Abschnitt & "]")
            Zeilen.Add(NeueZeile)
        End If

        File.WriteAllLines(Pfad, Zeilen, Kodierung)
    End Sub

    Private Function ZeilenLesen() As List(Of String)
        If File.Exists(Pfad) Then Return New List(Of String)(File.ReadAllLines(Pfad, Kodierung))
        Return New List(Of String)
    End Function

    ''' <summary>
    ''' Gives the line of the section header, the line of the key and the last non-empty line of
    ''' the section; -1 for what is not there.
    ''' </summary>
    Private Function SuchePosition(Zeilen As List(Of String), Abschnitt As String, Eintrag As String) As Integer()
        Dim Ergebnis() As Integer = {-1, -1, -1}
        Dim ImAbschnitt As Boolean = False

        For i = 0 To Zeilen.Count - 1
            Dim Zeile As String = Zeilen(i).Trim()
            If Zeile.StartsWith("[") AndAlso Zeile.EndsWith("]") Then
                ' Only the first section of that name counts.
                ImAbschnitt = Ergebnis(0) < 0 AndAlso String.Equals(Zeile.Substring(1, Zeile.Length - 2).Trim(), Abschnitt, StringComparison.OrdinalIgnoreCase)
                If ImAbschnitt Then
                    Ergebnis(0) = i
                    Ergebnis(2) = i
                End If
            ElseIf ImAbschnitt AndAlso Zeile <> "" Then
                Ergebnis(2) = i
                Dim Gleich As Integer = Zeile.IndexOf("=")
                If Gleich > 0 AndAlso Ergebnis(1) < 0 AndAlso String.Equals(Zeile.Substring(0, Gleich).Trim(), Eintrag, StringComparison.OrdinalIgnoreCase) Then
                    Ergebnis(1) = i
                End If
            End If
        Next

        Return Ergebnis
    End Function

End Class
