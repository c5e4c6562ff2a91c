Imports System.IO
Imports System.Net
Imports System.Net.Mail

Public Module SendMail


    Public Sub WriteAndOpenInNotepad(ByVal pContent As String)
        ' GetTempFileName creates an empty temp file. Appending ".txt" gives a separate path, so
        ' Notepad opens a .txt file holding pContent.
        Dim pfad As String = Path.GetTempFileName & ".txt"
        System.IO.File.WriteAllText(pfad, pContent)
        System.Diagnostics.Process.Start("notepad.exe", pfad)
    End Sub

    ''' <summary>
    ''' Returns True only when the SMTP send succeeds. Every failure shows a message box and returns
    ''' False.
    ''' </summary>
    Public Function Send_Email(ByVal TO_Email_Address As String,
                                  ByVal FROM_Email_Address As String,
                                  ByVal Subject_Title As String,
                                  ByVal Text_Body As String,
                                  Optional ByVal Attachments_Path As String = "") As Boolean

        Send_Email = False
        ' An empty address shows an error and leaves the function with False before any mail
        ' object is built.
        If TO_Email_Address Like "" Then MsgBox("Email Adress TO is empty", MsgBoxStyle.Critical, "Send_Email") : Exit Function
        If FROM_Email_Address Like "" Then MsgBox("Email Adress FROM is empty", MsgBoxStyle.Critical, "Send_Email") : Exit Function
        Dim myarray As Array
        ' A semicolon-separated list is accepted. For example, "a@x; b@y; " splits into {"a@x", "
        ' b@y", " "}. "a@x" becomes the main recipient, "b@y" is added below after trimming, and
        ' the blank entry is skipped.
        myarray = Split(TO_Email_Address, ";")
        If myarray.Length > 1 Then
            TO_Email_Address = Trim(myarray(0))
        End If

        Dim i As Integer

        Try
            'we use our own email as sender (info@...), and the email the client typed in the website as recipient.
            Dim SMTP_Sender_Address As New System.Net.Mail.MailAddress("info@vendor.example")
            ' An invalid address makes MailAddress throw; the outer Catch reports it.
            Dim SMTP_Recipient_Address As New System.Net.Mail.MailAddress(TO_Email_Address)

            'we prepare the message
            Dim SMTP_Message As New System.Net.Mail.MailMessage(SMTP_Sender_Address, SMTP_Recipient_Address)
            If myarray.Length > 1 Then

                For i = 1 To myarray.Length - 1
                    If Trim(myarray(i)) <> "" Then SMTP_Message.To.Add(Trim(myarray(i)))
                Next
            End If


            ' The body is sent as HTML, so plain line breaks in Text_Body do not show as breaks
            ' without markup.
            SMTP_Message.IsBodyHtml = True
            SMTP_Message.Subject = Subject_Title 'Subject_Title
            SMTP_Message.Body = Text_Body 'Text_Body

            'we configure the SMTP server
            Dim SMTP_Server As New SmtpClient("smtp.vendor.example")
            SMTP_Server.UseDefaultCredentials = False
            SMTP_Server.EnableSsl = True
            ' With EnableSsl on port 587, SmtpClient upgrades the connection via STARTTLS.
            SMTP_Server.Port = 587
            SMTP_Server.Credentials = New NetworkCredential("software@vendor.example", "<SMTP_PASSWORD>")

            ' The inner Try isolates the send itself, and its Finally disposes the client and the
            ' message whether or not sending worked.
            Try
                'we try to send the message
                SMTP_Server.Send(SMTP_Message)
                Send_Email = True
            Catch ex As Exception

                Dim Fehlertext As String
                ' The inner exception's message is appended because SmtpException often carries
                ' the underlying network or TLS cause there.
                If ex.InnerException Is Nothing Then
                    Fehlertext = ex.Message
                Else
                    Fehlertext = ex.Message & vbNewLine & ex.InnerException.Message
                End If

                MsgBox(Fehlertext)
            Finally
                SMTP_Server.Dispose()
                SMTP_Message.Dispose()
            End Try

        Catch ex As Exception

            Dim Fehlertext As String
            If ex.InnerException Is Nothing Then
                Fehlertext = ex.Message
            Else
                Fehlertext = ex.Message & vbNewLine & ex.InnerException.Message
            End If


            MsgBox(Fehlertext)
        End Try

    End Function

    ''' <summary>
    ''' Prepares a purchase request, either as an Outlook draft or, on the other branches, as text
    ''' opened in Notepad. Mykey is placed on the clipboard for the user to paste.
    ''' </summary>
    Public Sub SendOutlookMail(Betreff As String, Bodytext As String, Optional Mykey As String = "", Optional Anhang As String = "", Optional Empfaenger As String = "info@vendor.example", Optional CCEmpfaenger As String = "")

        If Mykey <> "" Then My.Computer.Clipboard.SetText(Mykey)

        Dim defaulttext As String
        ' defaulttext is the Notepad fallback and embeds Mykey, while the default Bodytext below
        ' embeds secretPhase instead.
        defaulttext = "Sie haben leider keinen Email-Client installiert. Senden Sie uns nachstenden Nachricht an owner@mail.example" & vbNewLine & vbNewLine
        defaulttext = defaulttext & "Hallo, Ich möchte das Programm " & PKtName & " erwerben und überweise den Betrag von " & ProgrammPreis & " an die PayPal-Adresse: owner@mail.example "
        defaulttext = defaulttext & vbNewLine & "Senden Sie bitte nachstenden Text per Email an owner@mail.example"
        defaulttext = defaulttext & vbNewLine
        defaulttext = defaulttext & vbNewLine
        defaulttext = defaulttext & vbNewLine & "______________________________"
        defaulttext = defaulttext & vbNewLine
        defaulttext = defaulttext & vbNewLine & "ich werde das Programm " & PKtName & " per PayPal bezahlen."
        defaulttext = defaulttext & vbNewLine & "Mein persönlicher Anforderungscode lautet: " & Mykey


        ' The default body is built only when the caller passes an empty Bodytext.
        If Bodytext = "" Then
            Bodytext = Bodytext & "Hallo, Ich möchte das Programm " & PKtName & " erwerben und überweise den Betrag von " & ProgrammPreis & " an die PayPal-Adresse: owner@mail.example "
            Bodytext = Bodytext & vbNewLine

            Bodytext = Bodytext & vbNewLine & "ich werde das Programm " & PKtName & " per PayPal bezahlen."
            Bodytext = Bodytext & vbNewLine & "Mein persönlicher Anforderungscode lautet: " & secretPhase

            Bodytext = Bodytext & vbNewLine & "Senden Sie mir nach Erhalt der Zahlung den Registriercode zu. "
        End If

        Try
            ' GetProcessesByName matches the process name without ".exe". When an Outlook process
            ' already exists, this branch shows the Notepad text and skips the draft.
            If Process.GetProcessesByName("outlook").Count > 0 Then
                WriteAndOpenInNotepad(defaulttext)
                If Mykey <> "" Then My.Computer.Clipboard.SetText(Mykey)
            Else
                'http://stackoverflow.com/questions/14512299/how-to-detect-if-outlook-is-installed-and-if-it-is-open

                System.Diagnostics.Process.Start("outlook")
                Application.DoEvents()


                Try


                    ' Late-bound COM: CreateItem(0) creates a mail item, and recipient type 1
                    ' marks it as a To recipient.
                    Dim olApp = CreateObject("Outlook.Application")
                    Dim olMail = olApp.CreateItem(0)
                    olMail.Recipients.Add(Empfaenger).type = 1
                    olMail.Subject = Betreff
                    olMail.Body = Bodytext
                    olMail.CC = CCEmpfaenger
                    'wenn kein Anhang, dann leerlassen bei der Aufruf 
                    If Anhang <> "" Then
                        olMail.Attachments.add(Anhang) ' <--- Anhang hier einfügen
                    End If
                    ' Display only opens the draft; the user sends it.
                    olMail.Display()
                    olMail = Nothing

                    'nach der Aufruf kann man das Bearbeiten
                Catch ex As Exception
                    ' Automation errors are caught here and only shown, so this branch does not
                    ' fall back to Notepad.
                    MsgBox(ex.Message)
                End Try

            End If


        Catch ex As Exception
            ' Reached when checking for or starting Outlook throws. The fallback text is shown and
            ' the key copied again.
            WriteAndOpenInNotepad(defaulttext)
            If Mykey <> "" Then My.Computer.Clipboard.SetText(Mykey)

        End Try


        Return

    End Sub

End Module
