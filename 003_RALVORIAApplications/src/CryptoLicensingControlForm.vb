''' <summary>
''' An empty friend class with no members, reachable only within its assembly.
''' </summary>
Friend Class CryptoLicensingControlForm

End Class
