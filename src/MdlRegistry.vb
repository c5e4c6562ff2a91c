Imports System.Reflection
Imports System.Reflection.Assembly
Imports Microsoft.Win32

Public Module MdlRegistry

    ''' <summary>
    ''' Opens the per-user key for writing and creates it when absent. It returns the value read
    ''' back after writing, or "" if any step throws, because the catch swallows errors.
    ''' </summary>
    Public Function CreateRegistryString(ByVal myKey As String, ByVal myvalue As String) As String
        Dim rc As RegistryKey
        Dim value As String = ""


        Try
            rc = Registry.CurrentUser.OpenSubKey("SOFTWARE\\Microsoft\\" & PKtName & "\\1.0", True)

            If rc Is Nothing Then
                rc = Registry.CurrentUser.CreateSubKey("SOFTWARE\\Microsoft\\" & PKtName & "\\1.0")
            End If

            If rc IsNot Nothing Then

                rc.SetValue(myKey, myvalue)
                value = rc.GetValue(myKey)
                rc.Close()
            End If

        Catch ex As Exception

        End Try

        Return value

    End Function


    ''' <summary>
    ''' Opens the key read-only. It returns "" when the key or value is missing or on error. With no
    ''' declared return type the result is an Object, which callers compare with "".
    ''' </summary>
    Public Function ReadRegistryValue(ByVal myKey As String)

        Dim value As String = ""
        Dim rc As RegistryKey
        Dim s As String


        Try


            ' Registry key names are case-insensitive, so "Software" reaches the key that
            ' CreateRegistryString writes under "SOFTWARE".
            s = ("Software\\Microsoft\\" & PKtName & "\\1.0")
            rc = Registry.CurrentUser.OpenSubKey(s, False)



            If rc IsNot Nothing Then
                value = rc.GetValue(myKey, "")
                rc.Close()
            End If

        Catch ex As Exception

        End Try

        Return value
    End Function



End Module
