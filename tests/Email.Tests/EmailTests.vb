Imports System.Reflection
Imports Mono.Data.Sqlite
Imports RALVORIA.Email

' Windows Forms under Mono wants one UI thread: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class EmailTests
    Private Const Code As String = "KSHWEYURBHXJ926JDJ027SGJ23SHJJ37JIJFO93289"

    ''' <summary>A config folder with the shipped templates and an empty database folder (both ending in a separator).</summary>
    Private Shared Function Folders() As String()
        Dim lsRoot = Path.Combine(Path.GetTempPath(), "email_" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(lsRoot & "config")
        Directory.CreateDirectory(lsRoot & "data")
        For Each lsFile In Directory.GetFiles(Path.Combine(AppContext.BaseDirectory, "config"))
            File.Copy(lsFile, lsRoot & "config" & Path.DirectorySeparatorChar & Path.GetFileName(lsFile))
        Next
        Return {lsRoot & "config" & Path.DirectorySeparatorChar, lsRoot & "data" & Path.DirectorySeparatorChar}
    End Function

    Private Shared Function Query(ByVal lsDatabase As String, ByVal lsSql As String) As DataTable
        Dim dt As New DataTable
        Using c As New SqliteConnection("Data Source=" & lsDatabase)
            c.Open()
            Using ad As New SqliteDataAdapter(lsSql, c)
                ad.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    Private Shared Function Member(ByVal o As Object, ByVal lsName As String) As Object
        Dim t = o.GetType()
        Dim f = t.GetField(lsName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
        If f IsNot Nothing Then Return f.GetValue(o)
        Return t.GetProperty(lsName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(o)
    End Function

    ''' <summary>Runs lAction on the first open form of that type name once it is shown (inside its modal loop).</summary>
    Private Shared Function WhenOpen(ByVal lsFormType As String, ByVal lAction As Action(Of Form)) As Timer
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms
                                     If f.GetType().Name = lsFormType AndAlso f.Visible Then
                                         tmr.Stop()
                                         lAction(f)
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    <Fact>
    Public Sub ComposedMailIsSentWithAttachmentAndLogged()
        Dim lsDirs = Folders()
        Dim lsAttachment = lsDirs(1) & "rapport.txt"
        File.WriteAllText(lsAttachment, "inhoud van de bijlage")
        Dim lbOK As Boolean
        Dim mail As New RALVORIA_Email_Functions(Code, lbOK, lsDirs(0), lsDirs(0), lsDirs(1))
        Assert.True(lbOK)
        Using smtp As New SmtpServer
            Using tmr = WhenOpen("formCreateEmailAndSend", Sub(f)
                                                               CType(Member(f, "txtSendToEmail"), TextBox).Text = "klant@example.nl"
                                                               CType(Member(f, "txtSendToName"), TextBox).Text = "Klant"
                                                               CType(Member(f, "tstrpSendMail"), ToolStripButton).PerformClick()
                                                           End Sub)
                Dim result = mail.EmailCreateAndSend("127.0.0.1", smtp.Port, "inventarisatie@example.nl", "Inventarisatie", "", "0", "0", "", "",
                                                     "Rapport P-001", "Zie bijlage", {lsAttachment})
                Assert.Equal(RALVORIA_Email_Functions.SendEmail_ResultCode.OK, result.Result)
            End Using
            Assert.Equal(1, smtp.Messages.Count)
            Dim m = smtp.Messages(0)
            Assert.Equal("inventarisatie@example.nl", m.From)
            Assert.Equal({"klant@example.nl"}, m.Recipients.ToArray)
            Assert.Contains("Subject: Rapport P-001", m.Data)
            Assert.Contains("rapport.txt", m.Data)
            Assert.Contains(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("inhoud van de bijlage")), m.Data)
        End Using

        Dim sent = Query(lsDirs(1) & "SentEmail.mdb", "SELECT * FROM EmailSent")
        Assert.Equal(1, sent.Rows.Count)
        Assert.Equal("Rapport P-001", sent.Rows(0)("Subject"))
        Assert.Equal("1", sent.Rows(0)("StatusFlag"))
        Assert.Equal("klant@example.nl", sent.Rows(0)("ToEmail"))
        Assert.Equal(lsAttachment, Query(lsDirs(1) & "SentEmail.mdb", "SELECT FileName FROM Attachments").Rows(0)(0))
        Assert.Equal("Klant", Query(lsDirs(1) & "EMailDatabaseAddresses.mdb", "SELECT Name FROM EmailAddress WHERE Email='klant@example.nl'").Rows(0)(0))
        Assert.Equal(0, mail.EmailCountNumberOfNotSentMail())

        ' The address book offers the stored recipient; closing the compose form is a Quit.
        Dim lsPicked As String = ""
        Using tmrAddress = WhenOpen("formSelectAddressOfDatabase", Sub(f)
                                                                       f.GetType().GetMethod("SelectRow", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {CType(Member(f, "grdKlanten"), DataGridView).Rows(0)})
                                                                   End Sub)
            Using tmr = WhenOpen("formCreateEmailAndSend", Sub(f)
                                                               CType(Member(f, "btnSearchNameAndMail"), Button).PerformClick()
                                                               lsPicked = CType(Member(f, "txtSendToName"), TextBox).Text & " <" & CType(Member(f, "txtSendToEmail"), TextBox).Text & ">"
                                                               f.Close()
                                                           End Sub)
                Assert.Equal(RALVORIA_Email_Functions.SendEmail_ResultCode.Quit, mail.EmailCreateAndSend("127.0.0.1", 25, "inventarisatie@example.nl", "Inventarisatie", "", "0", "0", "", "").Result)
            End Using
        End Using
        Assert.Equal("Klant <klant@example.nl>", lsPicked)

        ' The overview shows the logged mail in its grid.
        Dim liRows As Integer = -1
        Using tmr = WhenOpen("formSummarySentEmail", Sub(f)
                                                         liRows = CType(Member(f, "grdKlanten"), DataGridView).Rows.Count
                                                         f.Close()
                                                     End Sub)
            mail.EmailSummaryOfSentEmail("127.0.0.1", 25, "inventarisatie@example.nl", "Inventarisatie", "", "0", "0", "", "", -1)
        End Using
        Assert.Equal(1, liRows)

        ' The address book deletes the stored recipient once its question is answered Yes; the next time it is gone.
        Dim lsQuestion As String = ""
        Using tmrAddress = WhenOpen("formSelectAddressOfDatabase", Sub(f)
                                                                       Using tmrYes = WhenOpen("MessageBoxForm", Sub(m)
                                                                                                                     lsQuestion = CStr(m.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m))
                                                                                                                     m.DialogResult = DialogResult.Yes
                                                                                                                 End Sub)
                                                                           CType(Member(f, "btnDelete"), Button).PerformClick()
                                                                       End Using
                                                                       liRows = CType(Member(f, "grdKlanten"), DataGridView).Rows.Count
                                                                       f.Close()
                                                                   End Sub)
            Using tmr = WhenOpen("formCreateEmailAndSend", Sub(f)
                                                               CType(Member(f, "btnSearchNameAndMail"), Button).PerformClick()
                                                               f.Close()
                                                           End Sub)
                mail.EmailCreateAndSend("127.0.0.1", 25, "inventarisatie@example.nl", "Inventarisatie", "", "0", "0", "", "")
            End Using
        End Using
        Assert.StartsWith("Weet u zeker dat u de volgende ontvanger uit de database wilt verwijderen?", lsQuestion)
        Assert.Contains("klant@example.nl", lsQuestion)
        Assert.Equal(0, liRows)
        Assert.Equal(0, Query(lsDirs(1) & "EMailDatabaseAddresses.mdb", "SELECT * FROM EmailAddress").Rows.Count)

        ' With the server down the mail is only stored, and the result says it was not sent.
        Dim liPortDown As Integer
        Using smtp As New SmtpServer
            liPortDown = smtp.Port
        End Using
        Using tmrBox = WhenOpen("MessageBoxForm", Sub(m) m.DialogResult = DialogResult.OK)
            Using tmr = WhenOpen("formCreateEmailAndSend", Sub(f)
                                                               CType(Member(f, "txtSendToEmail"), TextBox).Text = "klant@example.nl"
                                                               CType(Member(f, "tstrpSendMail"), ToolStripButton).PerformClick()
                                                           End Sub)
                Assert.Equal(RALVORIA_Email_Functions.SendEmail_ResultCode.NOTOK, mail.EmailCreateAndSend("127.0.0.1", liPortDown, "inventarisatie@example.nl", "Inventarisatie", "", "0", "0", "", "", "Rapport P-002").Result)
            End Using
        End Using
        Assert.Equal(1, mail.EmailCountNumberOfNotSentMail())
    End Sub

    <Fact>
    Public Sub DirectSendSavesTheEmlAndChecksItsAddresses()
        Dim lsDirs = Folders()
        Dim lbOK As Boolean
        Dim mail As New RALVORIA_Email_Functions("<LICENSE_KEY>", lbOK, lsDirs(0), lsDirs(0), lsDirs(1))
        Assert.False(lbOK)
        Assert.False(mail.ValidateEmailSettings("127.0.0.1", "a@example.nl", "A"))
        Using smtp As New SmtpServer
            Assert.Equal("0", mail.SendMailSMTPDirect("Oplevering", "Regel 1", "a@example.nl;fout-adres;b@example.nl", "A;X;B", "", "127.0.0.1", smtp.Port,
                                                      "van@example.nl", "Van", "", "0", "0", "", "", "", "", lsDirs(1).TrimEnd(Path.DirectorySeparatorChar)))
            Assert.Equal({"a@example.nl", "b@example.nl"}, smtp.Messages(0).Recipients.ToArray)
            Assert.Contains("Subject: Oplevering", File.ReadAllText(lsDirs(1) & "Oplevering.eml"))
            Assert.Equal("2", mail.SendMailSMTPDirect("S", "B", "fout-adres", "", "", "127.0.0.1", smtp.Port, "van@example.nl", "Van", "", "0", "0", "", ""))
            Assert.Equal("3", mail.SendMailSMTPDirect("S", "B", "a@example.nl", "", "", "127.0.0.1", smtp.Port, "geen-adres", "Van", "", "0", "0", "", ""))
            Assert.Equal(1, smtp.Messages.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ResendingSeveralMailsKeepsTheAttachmentsAfterOneFailedLookup()
        Dim lsDirs = Folders()
        Dim lsDb = lsDirs(1) & "SentEmail.mdb"
        Dim lsData = lsDirs(1).Replace("/", "\")
        File.WriteAllText(lsDirs(1) & "een.txt", "1")
        File.WriteAllText(lsDirs(1) & "twee.txt", "2")
        SqliteConnection.CreateFile(lsDb)
        Query(lsDb, File.ReadAllText(lsDirs(0) & "EMailSent_sjabloon.mdb") &
              "INSERT INTO EmailSent (ID, StatusFlag, ToEmail, ToName, Subject, Message) VALUES (1, '0', 'a@example.nl', 'A', 'Eerste', 'x'), (2, '0', 'b@example.nl', 'B', 'Tweede', 'y');" &
              "INSERT INTO Attachments (IDEmailSent, FileName) VALUES (1, '" & lsData & "een.txt'), (2, '" & lsData & "twee.txt')")
        Dim lbOK As Boolean
        Dim mail As New RALVORIA_Email_Functions(Code, lbOK, lsDirs(0), lsDirs(0), lsDirs(1))
        Using smtp As New SmtpServer
            ' The attachment lookup fails for the first mail resent: its table is back once that mail arrives.
            Query(lsDb, "ALTER TABLE Attachments RENAME TO Weg")
            smtp.OnMessage = Sub()
                                 smtp.OnMessage = Nothing
                                 Query(lsDb, "ALTER TABLE Weg RENAME TO Attachments")
                             End Sub
            Using tmr = WhenOpen("formSummarySentEmail", Sub(f)
                                                             CType(Member(f, "grdKlanten"), DataGridView).SelectAll()
                                                             CType(Member(f, "tstrpResendMail"), ToolStripButton).PerformClick()
                                                             f.Close()
                                                         End Sub)
                mail.EmailSummaryOfSentEmail("127.0.0.1", smtp.Port, "van@example.nl", "Van", "", "0", "0", "", "", -1)
            End Using
            Assert.Equal(2, smtp.Messages.Count)
            Dim lsSecond = smtp.Messages(1).Data
            Assert.Contains(If(lsSecond.Contains("Subject: Tweede"), "twee.txt", "een.txt"), lsSecond)
        End Using
    End Sub
End Class
