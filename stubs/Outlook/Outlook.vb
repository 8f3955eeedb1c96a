' Stand-in for the Outlook COM object model (Microsoft.Office.Interop.Outlook), which does not
' exist here: only the members that the project's code calls, as interfaces. Nothing implements
' them; CreateObject("Outlook.Application") fails without Outlook and the caller's Catch takes it.
Namespace Global.Microsoft.Office.Interop.Outlook

    Public Interface Application
        ReadOnly Property ActiveExplorer() As Explorer
    End Interface

    Public Interface Explorer
        ReadOnly Property Selection() As IEnumerable
    End Interface

    Public Interface MailItem
        ReadOnly Property Subject() As String
        ReadOnly Property Attachments() As Attachments
        Sub SaveAs(ByVal Path As String)
    End Interface

    Public Interface Attachments
        Inherits IEnumerable
        ReadOnly Property Count() As Integer
    End Interface

    Public Interface Attachment
        ReadOnly Property FileName() As String
        Sub SaveAsFile(ByVal Path As String)
    End Interface

End Namespace
