' Stand-in for Outlook's automation object "Outlook.Application" (a Windows host program that is
' not here). CreateObject("Outlook.Application") finds this class by its ProgId. A mail item's
' Display prints the mail to standard output instead of opening a mail window.
Imports System.Collections.Generic
Imports System.Runtime.InteropServices

Namespace Outlook

    <ProgId("Outlook.Application")>
    Public Class Application
        ''' <summary>
        ''' Item type 0 is a mail item, the only one the program asks for.
        ''' </summary>
        Public Function CreateItem(itemType As Integer) As MailItem
            If itemType <> 0 Then Throw New ArgumentException("Only mail items (0) are supported.")
            Return New MailItem()
        End Function
    End Class

    Public Class MailItem
        Public Property Subject As String = ""
        Public Property Body As String = ""
        Public Property CC As String = ""
        Public ReadOnly Property Recipients As New Recipients()
        Public ReadOnly Property Attachments As New Attachments()

        Public Sub Display()
            Console.WriteLine("To: " & String.Join("; ", Recipients.Addresses))
            Console.WriteLine("CC: " & CC)
            Console.WriteLine("Subject: " & Subject)
            For Each anhang In Attachments.Files
                Console.WriteLine("Attachment: " & anhang)
            Next
            Console.WriteLine()
            Console.WriteLine(Body)
            Console.Out.Flush()
        End Sub
    End Class

    Public Class Recipient
        Public Property Address As String
        Public Property Type As Integer
    End Class

    Public Class Recipients
        Friend ReadOnly Items As New List(Of Recipient)

        Public Function Add(address As String) As Recipient
            Dim r As New Recipient With {.Address = address}
            Items.Add(r)
            Return r
        End Function

        Friend Function Addresses() As List(Of String)
            Return Items.ConvertAll(Function(r) r.Address)
        End Function
    End Class

    Public Class Attachments
        Friend ReadOnly Files As New List(Of String)

        Public Sub Add(path As String)
            Files.Add(path)
        End Sub
    End Class

End Namespace
