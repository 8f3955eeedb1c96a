' Defines the message types for two requests, exchanged as XML through DataContractSerializer
' under one shared contract namespace. The analysis request groups two contact objects, a project
' reference and an array of samples, and each sample may be a base Monster or one of its two
' derived kinds. The result request carries only an identifier. Every class raises PropertyChanged
' when a setter receives a value that differs from the stored one. Each class also keeps elements
' it does not recognise in ExtensionData, so an instance that is read and then written again keeps
' them. The DataMember flags decide which elements must be present when a message is read, and
' which may be left out when one is written.
Option Strict On
Option Explicit On

Namespace DetectWebserviceKoppeling
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AnalyseAanvraagRequest", [Namespace]:="http://schemas.datacontract.org/2004/" & _ 
        "07/DLink.Labuitwisseling.Contract"),  _
     System.SerializableAttribute()>  _
    Partial Public Class AnalyseAanvraagRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The contract name and namespace on the class decide which XML element maps here, and
        ''' both must match the peer's schema exactly. The namespace is split into two literals only
        ''' for line length, and &amp; joins them into one string. NonSerialized keeps the extension
        ''' data out of [Serializable] formatter output, so it only travels through the data
        ''' contract path.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' A Guid is a value type and EmitDefaultValue keeps its default of true here, so an
        ''' unassigned identifier is still written rather than left out.
        ''' </summary>
        Private AanvraagIdField As System.Guid
        
        Private ActiefGemetenField As Boolean
        
        Private AdministratiefContactpersoonField As Contactpersoon
        
        Private AnalyseMethodeField As AnalyseMethode
        
        ''' <summary>
        ''' OptionalField only matters to the [Serializable] formatters: a stream that lacks this
        ''' field still deserializes and leaves it Nothing. It has no effect on the data contract
        ''' rules set on the property.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DatumMonsternameField As System.Nullable(Of Date)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MonsternemerField As String
        
        ''' <summary>
        ''' Elements of this array may be Monster, Luchtmonster or Materiaalmonster instances,
        ''' because Monster lists both subclasses as known types.
        ''' </summary>
        Private MonstersField() As Monster
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private OpmerkingenField As String
        
        Private ProjectCodeField As String
        
        Private ProjectReferentieField As ProjectReferentie
        
        Private SpoedField As Boolean
        
        Private TechnischContactpersoonField As Contactpersoon
        
        ''' <summary>
        ''' When DataContractSerializer reads elements this contract does not declare, it stores
        ''' them here and writes them back when the same instance is serialized again.
        ''' Browsable(false) hides the property from designers and property grids.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property AanvraagId() As System.Guid
            Get
                Return Me.AanvraagIdField
            End Get
            Set
                ' Equals compares the Guid by value, so assigning the value already stored neither
                ' writes the field nor raises PropertyChanged. For example, setting the same Guid
                ' twice raises the event once.
                If (Me.AanvraagIdField.Equals(value) <> true) Then
                    Me.AanvraagIdField = value
                    Me.RaisePropertyChanged("AanvraagId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ActiefGemeten() As Boolean
            Get
                Return Me.ActiefGemetenField
            End Get
            Set
                If (Me.ActiefGemetenField.Equals(value) <> true) Then
                    Me.ActiefGemetenField = value
                    Me.RaisePropertyChanged("ActiefGemeten")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired with EmitDefaultValue false means a Nothing value is not silently dropped:
        ''' DataContractSerializer throws when serializing the required member at its default. The
        ''' same flags make reading fail if the element is absent. In this class,
        ''' AdministratiefContactpersoon, Monsters, ProjectCode, ProjectReferentie and
        ''' TechnischContactpersoon all carry these flags.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property AdministratiefContactpersoon() As Contactpersoon
            Get
                Return Me.AdministratiefContactpersoonField
            End Get
            Set
                ' ReferenceEquals compares identity only. Assigning a different Contactpersoon
                ' whose contents are equal still replaces the field and raises the event. Changing
                ' properties on the object already held raises nothing on this request, only on
                ' the Contactpersoon itself.
                If (Object.ReferenceEquals(Me.AdministratiefContactpersoonField, value) <> true) Then
                    Me.AdministratiefContactpersoonField = value
                    Me.RaisePropertyChanged("AdministratiefContactpersoon")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property AnalyseMethode() As AnalyseMethode
            Get
                Return Me.AnalyseMethodeField
            End Get
            Set
                ' The comparison uses Equals rather than ReferenceEquals, so "unchanged" means
                ' whatever equality the AnalyseMethode type defines.
                If (Me.AnalyseMethodeField.Equals(value) <> true) Then
                    Me.AnalyseMethodeField = value
                    Me.RaisePropertyChanged("AnalyseMethode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This member is not required, so a message without the element leaves the value Nothing.
        ''' Nullable equality treats two Nothings as equal, so assigning Nothing while it is unset
        ''' raises no event. Date equality compares ticks and ignores Kind, so the same instant
        ''' given with another Kind is treated as unchanged and is not stored.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DatumMonstername() As System.Nullable(Of Date)
            Get
                Return Me.DatumMonsternameField
            End Get
            Set
                If (Me.DatumMonsternameField.Equals(value) <> true) Then
                    Me.DatumMonsternameField = value
                    Me.RaisePropertyChanged("DatumMonstername")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Monsternemer() As String
            Get
                Return Me.MonsternemerField
            End Get
            Set
                ' Strings are compared by reference here, not by content. Two equal strings held
                ' in different instances count as a change and raise the event. Nothing replacing
                ' Nothing does not.
                If (Object.ReferenceEquals(Me.MonsternemerField, value) <> true) Then
                    Me.MonsternemerField = value
                    Me.RaisePropertyChanged("Monsternemer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property Monsters() As Monster()
            Get
                Return Me.MonstersField
            End Get
            Set
                ' Only replacing the whole array counts as a change. Writing into an element of
                ' the array that is already held raises no PropertyChanged.
                If (Object.ReferenceEquals(Me.MonstersField, value) <> true) Then
                    Me.MonstersField = value
                    Me.RaisePropertyChanged("Monsters")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' A plain DataMember is optional in both directions: a missing element leaves the field
        ''' Nothing, and a Nothing value is still written as an element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Opmerkingen() As String
            Get
                Return Me.OpmerkingenField
            End Get
            Set
                If (Object.ReferenceEquals(Me.OpmerkingenField, value) <> true) Then
                    Me.OpmerkingenField = value
                    Me.RaisePropertyChanged("Opmerkingen")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property ProjectCode() As String
            Get
                Return Me.ProjectCodeField
            End Get
            Set
                ' Because ProjectCode is required and not emitted at default, a request whose
                ' ProjectCode is still Nothing cannot be serialized.
                If (Object.ReferenceEquals(Me.ProjectCodeField, value) <> true) Then
                    Me.ProjectCodeField = value
                    Me.RaisePropertyChanged("ProjectCode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property ProjectReferentie() As ProjectReferentie
            Get
                Return Me.ProjectReferentieField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ProjectReferentieField, value) <> true) Then
                    Me.ProjectReferentieField = value
                    Me.RaisePropertyChanged("ProjectReferentie")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' A Boolean false is the default yet is still emitted, since EmitDefaultValue is left
        ''' true. The element is therefore always present for the required-member check.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Spoed() As Boolean
            Get
                Return Me.SpoedField
            End Get
            Set
                If (Me.SpoedField.Equals(value) <> true) Then
                    Me.SpoedField = value
                    Me.RaisePropertyChanged("Spoed")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property TechnischContactpersoon() As Contactpersoon
            Get
                Return Me.TechnischContactpersoonField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TechnischContactpersoonField, value) <> true) Then
                    Me.TechnischContactpersoonField = value
                    Me.RaisePropertyChanged("TechnischContactpersoon")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Each instance has its own subscriber list. Objects created by the serializer start with
        ''' no subscribers, so any setter calls made while a message is read notify nobody.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Every setter calls this only after it has stored the new field value, so a handler that
        ''' reads the property back sees the new value. RaiseEvent does nothing when no handler is
        ''' attached.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Contactpersoon", [Namespace]:="http://schemas.datacontract.org/2004/07/DLink.Labui" & _ 
        "twisseling.Contract"),  _
     System.SerializableAttribute()>  _
    Partial Public Class Contactpersoon
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Contactpersoon needs Achternaam, EmailAdres and Telefoonnummer to be non-Nothing before
        ''' it can be serialized. Tussenvoegsels and Voorletters may stay Nothing.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private AchternaamField As String
        
        Private EmailAdresField As String
        
        Private TelefoonnummerField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TussenvoegselsField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VoorlettersField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property Achternaam() As String
            Get
                Return Me.AchternaamField
            End Get
            Set
                ' The setters here use the same identity check as the request class, so an equal
                ' but separate string still raises Achternaam's change event.
                If (Object.ReferenceEquals(Me.AchternaamField, value) <> true) Then
                    Me.AchternaamField = value
                    Me.RaisePropertyChanged("Achternaam")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property EmailAdres() As String
            Get
                Return Me.EmailAdresField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EmailAdresField, value) <> true) Then
                    Me.EmailAdresField = value
                    Me.RaisePropertyChanged("EmailAdres")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property Telefoonnummer() As String
            Get
                Return Me.TelefoonnummerField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TelefoonnummerField, value) <> true) Then
                    Me.TelefoonnummerField = value
                    Me.RaisePropertyChanged("Telefoonnummer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Tussenvoegsels() As String
            Get
                Return Me.TussenvoegselsField
            End Get
            Set
                ' Tussenvoegsels is optional in the contract, so Nothing is written or read
                ' without error.
                If (Object.ReferenceEquals(Me.TussenvoegselsField, value) <> true) Then
                    Me.TussenvoegselsField = value
                    Me.RaisePropertyChanged("Tussenvoegsels")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Voorletters() As String
            Get
                Return Me.VoorlettersField
            End Get
            Set
                If (Object.ReferenceEquals(Me.VoorlettersField, value) <> true) Then
                    Me.VoorlettersField = value
                    Me.RaisePropertyChanged("Voorletters")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ProjectReferentie", [Namespace]:="http://schemas.datacontract.org/2004/07/DLink.Lab" & _ 
        "uitwisseling.Contract"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ProjectReferentie
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Every member of ProjectReferentie is optional, so an instance with all fields Nothing
        ''' serializes fine. The reference to it in AnalyseAanvraagRequest is still required to be
        ''' non-Nothing.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AdresField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LocatieField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PlaatsField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Adres() As String
            Get
                Return Me.AdresField
            End Get
            Set
                ' The identity check treats an equal but newly built address string as a change.
                If (Object.ReferenceEquals(Me.AdresField, value) <> true) Then
                    Me.AdresField = value
                    Me.RaisePropertyChanged("Adres")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Locatie() As String
            Get
                Return Me.LocatieField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LocatieField, value) <> true) Then
                    Me.LocatieField = value
                    Me.RaisePropertyChanged("Locatie")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Plaats() As String
            Get
                Return Me.PlaatsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PlaatsField, value) <> true) Then
                    Me.PlaatsField = value
                    Me.RaisePropertyChanged("Plaats")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Monster", [Namespace]:="http://schemas.datacontract.org/2004/07/DLink.Labuitwisseling.Contract"),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(Luchtmonster)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(Materiaalmonster)),  _
     System.SerializableAttribute()>  _
    Partial Public Class Monster
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' KnownType on Monster lets the serializer accept Luchtmonster and Materiaalmonster
        ''' instances wherever Monster is declared, such as in the Monsters array. It marks each one
        ''' with its derived contract name so the reader can rebuild the right subclass. A derived
        ''' type that is not listed there cannot be serialized in that position.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Locatie and Monsternummer are required and not emitted at default, so every sample,
        ''' whatever its subclass, needs both set before sending.
        ''' </summary>
        Private LocatieField As String
        
        Private MonsternummerField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property Locatie() As String
            Get
                Return Me.LocatieField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LocatieField, value) <> true) Then
                    Me.LocatieField = value
                    Me.RaisePropertyChanged("Locatie")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property Monsternummer() As String
            Get
                Return Me.MonsternummerField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MonsternummerField, value) <> true) Then
                    Me.MonsternummerField = value
                    Me.RaisePropertyChanged("Monsternummer")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Luchtmonster and Materiaalmonster declare no event of their own. Their setters raise
        ''' this inherited event through RaisePropertyChanged.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' The method is Protected so that the derived sample classes can raise the base class
        ''' event, which they could not raise directly.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Luchtmonster", [Namespace]:="http://schemas.datacontract.org/2004/07/DLink.Labuitwis" & _ 
        "seling.Contract"),  _
     System.SerializableAttribute()>  _
    Partial Public Class Luchtmonster
        Inherits Monster
        
        ''' <summary>
        ''' Luchtmonster inherits ExtensionData and the base members. Its own members are written
        ''' after the base class members Locatie and Monsternummer.
        ''' </summary>
        Private BemonsterdVolumeField As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property BemonsterdVolume() As Integer
            Get
                Return Me.BemonsterdVolumeField
            End Get
            Set
                ' An Integer compares by value, so setting the same volume again is ignored. A
                ' volume of 0 is still written, because EmitDefaultValue stays true.
                If (Me.BemonsterdVolumeField.Equals(value) <> true) Then
                    Me.BemonsterdVolumeField = value
                    Me.RaisePropertyChanged("BemonsterdVolume")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Materiaalmonster", [Namespace]:="http://schemas.datacontract.org/2004/07/DLink.Lab" & _ 
        "uitwisseling.Contract"),  _
     System.SerializableAttribute()>  _
    Partial Public Class Materiaalmonster
        Inherits Monster
        
        ''' <summary>
        ''' Toepassing must be set before a Materiaalmonster can be serialized, because it is
        ''' required and is not emitted at default.
        ''' </summary>
        Private ToepassingField As String
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property Toepassing() As String
            Get
                Return Me.ToepassingField
            End Get
            Set
                ' The change goes through the RaisePropertyChanged it inherits from Monster, so
                ' subscribers to a Materiaalmonster hear it on the base event.
                If (Object.ReferenceEquals(Me.ToepassingField, value) <> true) Then
                    Me.ToepassingField = value
                    Me.RaisePropertyChanged("Toepassing")
                End If
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AnalyseResultaatRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/" & _ 
        "DLink.Labuitwisseling.Contract"),  _
     System.SerializableAttribute()>  _
    Partial Public Class AnalyseResultaatRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' AnalyseResultaatRequest carries only the request identifier, under the same contract
        ''' namespace as the analysis request.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private AanvraagIdField As System.Guid
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property AanvraagId() As System.Guid
            Get
                Return Me.AanvraagIdField
            End Get
            Set
                ' As with the analysis request, the Guid is compared by value, and an unassigned
                ' identifier is still written when the message is sent.
                If (Me.AanvraagIdField.Equals(value) <> true) Then
                    Me.AanvraagIdField = value
                    Me.RaisePropertyChanged("AanvraagId")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
