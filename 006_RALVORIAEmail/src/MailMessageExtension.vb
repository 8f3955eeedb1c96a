''' <summary>
''' Adds a Save extension that writes a MailMessage to FileName as a file instead of sending it,
''' using reflection to reach the internal MailWriter type; when that type is absent, an SmtpClient
''' delivers into a temporary pickup folder and the resulting file is copied.
''' </summary>
Module MailMessageExtension

    <System.Runtime.CompilerServices.Extension()> _
    Sub Save(ByVal msg As System.Net.Mail.MailMessage, ByVal FileName As String)

        ' MailWriter is looked up in the assembly that holds SmtpClient.
        Dim assembly = New System.Net.Mail.SmtpClient().GetType().Assembly
        Dim t As System.Type = assembly.GetType("System.Net.Mail.MailWriter")
        If t Is Nothing Then
            ' Mono has no MailWriter: an SmtpClient writes the message into an empty pickup folder
            ' instead, and that file becomes FileName.
            Dim lsPickup As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.IO.Path.GetRandomFileName())
            System.IO.Directory.CreateDirectory(lsPickup)
            Try
                Dim client As New System.Net.Mail.SmtpClient With {.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.SpecifiedPickupDirectory, .PickupDirectoryLocation = lsPickup}
                client.Send(msg)
                ' The folder was created empty just above, so the first file listed is the one
                ' Send wrote; True overwrites any existing FileName.
                System.IO.File.Copy(System.IO.Directory.GetFiles(lsPickup)(0), FileName, True)
            Finally
                ' The recursive delete removes the temporary folder and its message file even when
                ' Send or Copy throws.
                System.IO.Directory.Delete(lsPickup, True)
            End Try
            Exit Sub
        End If


        Using fs = New System.IO.FileStream(FileName, System.IO.FileMode.Create)
            ' The non-public constructor takes either a Stream or a Stream plus a Boolean, so the
            ' one-argument form is tried first.
            Dim ctor = t.GetConstructor(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic, Nothing, New System.Type() {GetType(System.IO.Stream)}, Nothing)
            Dim ctorArgs As Object() = New Object() {fs}
            If ctor Is Nothing Then
                ctor = t.GetConstructor(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic, Nothing, New System.Type() {GetType(System.IO.Stream), GetType(Boolean)}, Nothing)
                ctorArgs = New Object() {fs, True}
            End If
            Dim writer = ctor.Invoke(ctorArgs)
            Dim m = New System.Net.Mail.MailMessage().GetType().GetMethod("Send", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
            ' The non-public Send writes msg through the reflected writer into fs.
            m.Invoke(msg, System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic, Nothing, New Object() {writer, True, True}, Nothing)
            ' The writer is closed before the Using block disposes fs, so it finishes while the
            ' stream is still open.
            Dim closeMethod = writer.[GetType]().GetMethod("Close", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
            closeMethod.Invoke(writer, System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic, Nothing, New Object(-1) {}, Nothing)
        End Using
    End Sub


End Module
