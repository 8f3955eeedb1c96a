' Sends an HTML e-mail over SMTP and, after a successful send, appends a history row to an
' emailsent table in either SQL Server or an Access file, chosen by the module-level database
' settings. SendMail checks the settings, validates addresses with IsValidEmail, builds and sends
' the message, then writes history, reporting the outcome as a status string rather than throwing.
' The history-store fields must be set before SendMail is called. ValideerEmailadressen applies
' the same address rule to a whole separated list.
Imports System.Net.Mail
Imports system.Data.OleDb
Imports System.Text.RegularExpressions
Module Email

    ''' <summary>
    ''' Fields Aan, AanNaam, Onderwerp, Bericht and Inspecteur carry the same names as the columns
    ''' SendMail inserts into emailsent.
    ''' </summary>
    Public Structure EmailData
        Dim ID As Long
        Dim Datum As Date
        Dim Aan As String
        Dim AanNaam As String
        Dim Onderwerp As String
        Dim Bericht As String
        Dim Inspecteur As String
    End Structure
    Public giNrEmail As Integer
    Public gsEmailData() As EmailData
    ''' <summary>
    ''' '1' sends history to SQL Server using the fields below; any other value writes to the Access
    ''' file named by gsDatabaseEmail.
    ''' </summary>
    Public gsDatabaseEmailType As String = "0"
    Public gsDatabaseEmailSQLServer As String = ""
    Public gsDatabaseEmailSQLDatabase As String = ""
    ''' <summary>
    ''' '1' builds a SQL login connection string from the login and password fields; any other value
    ''' uses Windows integrated security.
    ''' </summary>
    Public gsDatabaseEmailSQLServerLoginType As String = "0"
    Public gsDatabaseEmailSQLServerLogin As String = ""
    Public gsDatabaseEmailSQLServerPassword As String = ""
    Public gsDatabaseEmail As String
    ''' <summary>
    ''' Returns a status string: '1' a required setting is blank, '3' From or Reply-To is malformed,
    ''' '2' no recipient passed validation, '5' plus the exception text when sending failed, '6' the
    ''' history database could not be opened, '7' plus text when the history insert failed, '0'
    ''' sent. Address and name lists are ';'-separated and matched by position.
    ''' </summary>
    Public Function SendMail(ByVal txtSubject As String, ByVal txtBody As String, ByVal lsAanEmail As String,
                       ByVal lsAanEmailNamen As String, ByVal lsAttachment As String, ByVal lsSMTP As String,
                        ByVal liSMTPPort As Integer, ByVal lsVanEmailadres As String,
                        ByVal lsVanNaam As String, ByVal lsVanRetourAdres As String,
                        ByVal lsInspecteur As String, ByVal lsUseSSL As String,
                        ByVal lsUseAuthentication As String, ByVal lsCredentialsAccount As String,
                        ByVal lsCredentialsPassword As String) As String
        ' Starts at '1' so that every early exit from the settings checks below reports missing
        ' configuration.
        Dim lsSendMail As String = "1"
        Dim lsAdressen As String
        Dim liNr As Integer
        Dim lsAdres As String
        Dim lsNaam As String
        'Instellingen controleren
        If lsSMTP.Trim = "" Then
            ToDump("SendMail: SMTP niet ingevuld")
            GoTo skip
        End If
        If lsVanEmailadres.Trim = "" Then
            ToDump("SendMail: Adres Van niet ingevuld")
            GoTo skip
        End If
        If lsVanNaam.Trim = "" Then
            ToDump("SendMail: Naam Van niet ingevuld")
            GoTo skip
        End If
        If lsAanEmail.Trim = "" Then
            ToDump("SendMail: Email aan niet ingevuld")
            GoTo skip
        End If
        ' A zero or negative port falls back to 25; a blank reply-to reuses the From address.
        If liSMTPPort < 1 Then liSMTPPort = 25
        If lsVanRetourAdres = "" Then lsVanRetourAdres = lsVanEmailadres
        'Email adressen controleren
        If Not IsValidEmail(lsVanEmailadres) Then
            ToDump("SendMail: Email Van onjuist geformuleerd")
            lsSendMail = "3"
            GoTo skip
        End If
        If Not IsValidEmail(lsVanRetourAdres) Then
            ToDump("SendMail: Reply To adres onjuist geformuleerd")
            lsSendMail = "3"
            GoTo skip
        End If
        ' From here on the message is considered buildable; later failures overwrite this '0'.
        lsSendMail = "0"
        Dim objEmail As New MailMessage
        objEmail.From = New MailAddress(lsVanEmailadres, lsVanNaam)
        objEmail.ReplyTo = New MailAddress(lsVanRetourAdres)
        ' Both lists are converted to '|' before GetField is asked for field 1, 2, 3 and so on.
        lsAdressen = lsAanEmail.Replace(";", "|")
        Dim lsNamen As String = lsAanEmailNamen.Replace(";", "|")
        liNr = 0
        Do
            liNr = liNr + 1
            lsAdres = GetField(lsAdressen, CStr(liNr))
            ' The first empty field ends the loop, so an empty entry between two separators stops
            ' reading the rest of the list.
            If lsAdres = "" Then Exit Do
            lsNaam = GetField(lsNamen, CStr(liNr)).Trim
            If lsNaam = "" Then lsNaam = lsAdres
            ' Malformed recipients are dropped without logging; only the case where none remain is
            ' reported below.
            If IsValidEmail(lsAdres) Then objEmail.To.Add(New MailAddress(lsAdres, lsNaam))
        Loop
        If objEmail.To.Count = 0 Then
            ToDump("SendMail: Geen enkel AAN adres is correct, niets te versturen")
            lsSendMail = "2"
            GoTo skip
        End If
        objEmail.Priority = MailPriority.Normal
        objEmail.Subject = txtSubject
        ' Line breaks become paragraph tags because the body is sent as HTML; the history row
        ' stores the original unconverted text.
        objEmail.Body = txtBody.Replace(Environment.NewLine, "<p>")
        objEmail.IsBodyHtml = True
        If lsAttachment <> "" Then
            lsAdressen = lsAttachment.Trim.Replace(";", "|")
            liNr = 0
            Do
                liNr = liNr + 1
                lsAdres = GetField(lsAdressen, CStr(liNr))
                If lsAdres = "" Then Exit Do
                ' Attachment paths that do not exist are skipped without logging and do not stop
                ' the send.
                If System.IO.File.Exists(lsAdres) Then objEmail.Attachments.Add(New Attachment(lsAdres))
            Loop
        End If
        Dim objSENDEmail As New System.Net.Mail.SmtpClient
        objSENDEmail.Host = lsSMTP
        objSENDEmail.Port = liSMTPPort
        ' SSL and explicit credentials stay off unless the corresponding flag is exactly '1'.
        objSENDEmail.EnableSsl = False
        objSENDEmail.UseDefaultCredentials = False
        If lsUseSSL = "1" Then
            ToDump("SendMail SSL aan")
            objSENDEmail.EnableSsl = True
        End If
        If lsUseAuthentication = "1" Then
            ToDump("SendMail Authentication aan")
            objSENDEmail.UseDefaultCredentials = False
            objSENDEmail.Credentials = New System.Net.NetworkCredential(lsCredentialsAccount, lsCredentialsPassword)
        End If
        ' The Finally block disposes client and message on both success and failure, including
        ' when the GoTo leaves the Catch.
        Try
            objSENDEmail.Send(objEmail)
        Catch ex As Exception
            ToDump("Sendmail: fout bij verzenden=" & ex.Message)
            lsSendMail = "5" & ex.Message
            GoTo skip
        Finally
            objSENDEmail.Dispose()
            objEmail.Dispose()
        End Try
        ToDump("SendMail: e-mail correct verzonden")
        'Historie nu in Access of in SQL
        If gsDatabaseEmailType = "1" Then
            If gsDatabaseEmailSQLServer <> "" And gsDatabaseEmailSQLDatabase <> "" Then
                Dim dsEmails As New DataSet
                Dim myConnECHO As New SqlClient.SqlConnection
                SyncLock myConnECHO
                    Dim lDateTime As Date = Date.Now
                    Dim bOpen As Boolean = False
                    If gsDatabaseEmailSQLServerLoginType = "1" Then
                        myConnECHO.ConnectionString = "Data Source=" & gsDatabaseEmailSQLServer & _
                        ";Initial Catalog=" & gsDatabaseEmailSQLDatabase & _
                        ";User Id=" & gsDatabaseEmailSQLServerLogin & _
                        ";Password=" & gsDatabaseEmailSQLServerPassword & ";"
                    Else
                        myConnECHO.ConnectionString = "Data Source=" & gsDatabaseEmailSQLServer & _
                        ";Initial Catalog=" & gsDatabaseEmailSQLDatabase & _
                        ";Integrated Security=True"
                    End If
                    ' Open is retried in a tight loop until it succeeds or the Seconds component
                    ' of the elapsed time exceeds 2, after which '6' is returned.
                    Do Until bOpen
                        If Date.Now.Subtract(lDateTime).Seconds > 2 Then
                            ToDump("Sendmail: Database is niet te openen voor opslaan E-mail")
                            lsSendMail = "6"
                            GoTo skip
                        End If
                        Try
                            myConnECHO.Open()
                            bOpen = True
                        Catch
                        End Try
                    Loop
                    Dim lsSql As String = "insert into emailsent (Date_Send,Aan,AanNaam,Onderwerp,Bericht,Inspecteur) VALUES (" & _
                        "@Date_Send,@Aan,@AanNaam,@Onderwerp,@Bericht,@Inspecteur)"
                    ' The INSERT is run as the adapter's select command through Fill, which
                    ' executes it and puts no rows into dsEmails.
                    Dim daEmails As New SqlClient.SqlDataAdapter(lsSql, myConnECHO)
                    ' The send time is stored as a 'yyyy-MM-dd HH:mm:ss' string taken at insert
                    ' time, so it lags the actual send by however long the open loop waited.
                    daEmails.SelectCommand.Parameters.AddWithValue("@Date_Send", Format(Date.Now, "yyyy-MM-dd HH:mm:ss"))
                    ' If() turns a Nothing argument into an empty string so the parameter never
                    ' holds a null.
                    daEmails.SelectCommand.Parameters.AddWithValue("@Aan", If(lsAanEmail, ""))
                    daEmails.SelectCommand.Parameters.AddWithValue("@AanNaam", If(lsAanEmailNamen, ""))
                    daEmails.SelectCommand.Parameters.AddWithValue("@Onderwerp", If(txtSubject, ""))
                    daEmails.SelectCommand.Parameters.AddWithValue("@Bericht", If(txtBody, ""))
                    daEmails.SelectCommand.Parameters.AddWithValue("@Inspecteur", If(lsInspecteur, ""))
                    Try
                        daEmails.Fill(dsEmails)
                    Catch ex As Exception
                        ToDump("Sendmail: Fout bij toevoegen regel aan opslaan E-mail=" & ex.Message)
                        lsSendMail = "7" & ex.Message
                        myConnECHO.Dispose()
                        GoTo skip
                    End Try
                    dsEmails.Dispose()
                    myConnECHO.Close()
                    myConnECHO.Dispose()
                    daEmails.Dispose()
                End SyncLock
            End If
        Else
            ' With the type not '1', history goes to the Access file only when that file exists;
            ' otherwise nothing is stored and the result stays '0'.
            If System.IO.File.Exists(gsDatabaseEmail) Then
                Dim daEmails As New OleDbDataAdapter
                Dim dsEmails As New DataSet
                Dim myConnect As New OleDbConnection
                SyncLock myConnect
                    Dim lDateTime As Date = Date.Now
                    Dim bOpen As Boolean = False
                    myConnect.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & gsDatabaseEmail
                    Do Until bOpen
                        If Date.Now.Subtract(lDateTime).Seconds > 2 Then
                            ToDump("Sendmail: Database is niet te openen voor opslaan E-mail")
                            lsSendMail = "6"
                            GoTo skip
                        End If
                        Try
                            myConnect.Open()
                            bOpen = True
                        Catch
                        End Try
                    Loop
                    ' OleDb binds '?' placeholders by position, so the AddWithValue calls below
                    ' must stay in column order; their names are not used for matching.
                    Dim lsSql As String = "insert into emailsent (Date_Send,Aan,AanNaam,Onderwerp,Bericht,Inspecteur) VALUES (" & _
                        "?,?,?,?,?,?)"
                    Dim myCmd As New OleDbCommand(lsSql)
                    myCmd.CommandType = CommandType.Text
                    myCmd.Connection = myConnect
                    ' Unlike the SQL Server branch, the date is written with CStr, so its text
                    ' follows the current culture.
                    myCmd.Parameters.AddWithValue("@Date_Send", CStr(Date.Now))
                    myCmd.Parameters.AddWithValue("@Aan", If(lsAanEmail, ""))
                    myCmd.Parameters.AddWithValue("@AanNaam", If(lsAanEmailNamen, ""))
                    myCmd.Parameters.AddWithValue("@Onderwerp", If(txtSubject, ""))
                    myCmd.Parameters.AddWithValue("@Bericht", If(txtBody, ""))
                    myCmd.Parameters.AddWithValue("@Inspecteur", If(lsInspecteur, ""))
                    daEmails.SelectCommand = myCmd
                    Try
                        daEmails.Fill(dsEmails)
                    Catch ex As Exception
                        ToDump("Sendmail: Fout bij toevoegen regel aan opslaan E-mail=" & ex.Message)
                        lsSendMail = "7" & ex.Message
                        myConnect.Close()
                        GoTo skip
                    End Try
                    dsEmails.Dispose()
                    myConnect.Close()
                    myCmd.Dispose()
                    daEmails.Dispose()
                End SyncLock
            End If
        End If
skip:
        Return lsSendMail
    End Function   'Send email
    ''' <summary>
    ''' Returns False for Nothing or an empty string; otherwise the address needs a local part from
    ''' the allowed characters, one '@', a domain of letters, digits, dots or hyphens, and a final
    ''' dot followed by at least two letters.
    ''' </summary>
    Function IsValidEmail(ByVal email As String) As Boolean
        Dim pattern As String
        pattern = "^[a-zA-Z0-9!#$%&'*+-/=?^_`~]+@[a-zA-Z0-9.-]+\.[a-zA-Z]{2,}$"
        Dim emailRegex As New Regex(pattern, RegexOptions.IgnorePatternWhitespace)
        Dim email_ok As Boolean = False
        If String.IsNullOrEmpty(email) Then
            email_ok = False
        Else
            email_ok = emailRegex.IsMatch(email)
        End If
        Return email_ok
    End Function
    ''' <summary>
    ''' Checks each entry of a list split on lsSep and returns False at the first malformed one;
    ''' lsSep must not be empty because String.Replace rejects an empty search string.
    ''' </summary>
    Function ValideerEmailadressen(ByVal lsAdressen As String, ByVal lsSep As String) As Boolean
        Dim s As String = lsAdressen.Replace(lsSep, "|")
        Dim liNr As Integer = 0
        Dim lsAdres As String
        Do
            liNr = liNr + 1
            lsAdres = GetField(s, CStr(liNr))
            ' As in SendMail, the first empty field ends the check, so a list whose first field is
            ' empty returns True without any address being tested.
            If lsAdres = "" Then Exit Do
            If Not IsValidEmail(lsAdres) Then Return False
        Loop
        Return True
    End Function

End Module
