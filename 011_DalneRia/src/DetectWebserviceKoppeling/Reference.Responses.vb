' Defines the XML data contracts returned by the Labuitwisseling service, and the client proxy
' that calls it. LabuitwisselingClient passes each call through its ClientBase channel.
' GetAnalyseResultaat yields an AnalyseResultaatDataResponse, whose Monsters array holds
' MonsterResultaat items, each with a Resultaten array of MonsterAnalyseResultaat items. Each
' contract class keeps unrecognised XML in ExtensionData, so re-serializing the object carries
' that XML back. Setters raise PropertyChanged only when the stored value changes. Renaming a
' property or a contract Name changes the XML element the serializer expects and writes.
Namespace DetectWebserviceKoppeling
    
    ''' <summary>
    ''' Root of the result graph. The Name and Namespace in DataContract fix the XML element that is
    ''' matched, whatever the VB class is called. No DataMember sets an Order, so the
    ''' DataContractSerializer orders elements alphabetically by member name: Analysedatum comes
    ''' first and ProjectReferentie last.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AnalyseResultaatDataResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/DLink.Labuitwisseling.Contract")>  _
    Public Class AnalyseResultaatDataResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps this out of the [Serializable] formatter path. The
        ''' DataContractSerializer instead fills and reads it through ExtensionData, storing
        ''' elements that were present in the XML but match no member.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private AnalysedatumField As Date
        
        Private CertificaatAfgifteDatumField As Date
        
        Private CertificaatNummerField As String
        
        ''' <summary>
        ''' OptionalField lets the [Serializable] formatters accept streams that lack this field,
        ''' leaving it Nothing instead of failing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MonsternemingDatumField As System.Nullable(Of Date)
        
        Private MonstersField() As MonsterResultaat
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private OntvangstDatumField As System.Nullable(Of Date)
        
        Private ProjectCodeField As String
        
        Private ProjectCodeLabField As String
        
        Private ProjectReferentieField As ProjectReferentie
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes deserialization throw when the element is absent. EmitDefaultValue
        ''' stays true, so an unset Date is still written as its default value rather than omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Analysedatum() As Date
            Get
                Return Me.AnalysedatumField
            End Get
            Set
                ' Date is a value type, so Equals compares the actual value: assigning the same
                ' moment again stores nothing and raises no event.
                If (Me.AnalysedatumField.Equals(value) <> true) Then
                    Me.AnalysedatumField = value
                    Me.RaisePropertyChanged("Analysedatum")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property CertificaatAfgifteDatum() As Date
            Get
                Return Me.CertificaatAfgifteDatumField
            End Get
            Set
                If (Me.CertificaatAfgifteDatumField.Equals(value) <> true) Then
                    Me.CertificaatAfgifteDatumField = value
                    Me.RaisePropertyChanged("CertificaatAfgifteDatum")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired combined with EmitDefaultValue false means a Nothing value makes
        ''' serialization throw rather than drop the element. When reading, an absent element throws
        ''' as well.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property CertificaatNummer() As String
            Get
                Return Me.CertificaatNummerField
            End Get
            Set
                ' Strings are compared by reference, not by content. Assigning a different String
                ' instance with identical text still stores it and raises PropertyChanged.
                If (Object.ReferenceEquals(Me.CertificaatNummerField, value) <> true) Then
                    Me.CertificaatNummerField = value
                    Me.RaisePropertyChanged("CertificaatNummer")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Not required, so a reply without this element leaves the property Nothing instead of
        ''' failing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MonsternemingDatum() As System.Nullable(Of Date)
            Get
                Return Me.MonsternemingDatumField
            End Get
            Set
                ' Nullable Equals treats two Nothing values as equal and compares the dates when
                ' both have values. Going from Nothing to Nothing raises no event, while going
                ' from Nothing to a date does.
                If (Me.MonsternemingDatumField.Equals(value) <> true) Then
                    Me.MonsternemingDatumField = value
                    Me.RaisePropertyChanged("MonsternemingDatum")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Only the array reference is tracked. Replacing the array raises "Monsters", but changing
        ''' its elements in place raises nothing on this object. An empty array is not a default
        ''' value, so it is serialized normally, whereas Nothing falls under the required rule
        ''' above.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property Monsters() As MonsterResultaat()
            Get
                Return Me.MonstersField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MonstersField, value) <> true) Then
                    Me.MonstersField = value
                    Me.RaisePropertyChanged("Monsters")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property OntvangstDatum() As System.Nullable(Of Date)
            Get
                Return Me.OntvangstDatumField
            End Get
            Set
                If (Me.OntvangstDatumField.Equals(value) <> true) Then
                    Me.OntvangstDatumField = value
                    Me.RaisePropertyChanged("OntvangstDatum")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property ProjectCode() As String
            Get
                Return Me.ProjectCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ProjectCodeField, value) <> true) Then
                    Me.ProjectCodeField = value
                    Me.RaisePropertyChanged("ProjectCode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property ProjectCodeLab() As String
            Get
                Return Me.ProjectCodeLabField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ProjectCodeLabField, value) <> true) Then
                    Me.ProjectCodeLabField = value
                    Me.RaisePropertyChanged("ProjectCodeLab")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Nested contract under the same required rule as the string members: a Nothing reference
        ''' cannot be serialized, and a missing element fails deserialization.
        ''' </summary>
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
        ''' Handlers run synchronously, on whatever thread executes the setter, before the setter
        ''' returns.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so setters need no null check. The
        ''' method is Protected, so a derived class can signal changes to its own members too.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One entry of AnalyseResultaatDataResponse.Monsters. Its Resultaten array holds the
    ''' MonsterAnalyseResultaat entries for this item, and it follows the same alphabetical element
    ''' order and change rules as the root.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="MonsterResultaat", [Namespace]:="http://schemas.datacontract.org/2004/07/DLink.Labuitwisseling.Contract")>  _
    Public Class MonsterResultaat
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private MonsternummerField As String
        
        Private ResultatenField() As MonsterAnalyseResultaat
        
        Private WaargenomenMateriaalField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' As with the string members of the response, IsRequired with EmitDefaultValue false means
        ''' Nothing cannot be serialized, and an absent element fails deserialization.
        ''' </summary>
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
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property Resultaten() As MonsterAnalyseResultaat()
            Get
                Return Me.ResultatenField
            End Get
            Set
                ' Replacing Resultaten with a new array raises the event. Writing into an element
                ' of the existing array does not, and the parent AnalyseResultaatDataResponse is
                ' never notified either way.
                If (Object.ReferenceEquals(Me.ResultatenField, value) <> true) Then
                    Me.ResultatenField = value
                    Me.RaisePropertyChanged("Resultaten")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property WaargenomenMateriaal() As String
            Get
                Return Me.WaargenomenMateriaalField
            End Get
            Set
                If (Object.ReferenceEquals(Me.WaargenomenMateriaalField, value) <> true) Then
                    Me.WaargenomenMateriaalField = value
                    Me.RaisePropertyChanged("WaargenomenMateriaal")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Innermost level of the graph. It holds a ComponentCode together with its Meetwaarde as text
    ''' and an optional Omschrijving.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="MonsterAnalyseResultaat", [Namespace]:="http://schemas.datacontract.org/2004/07/DLink.Labuitwisseling.Contract")>  _
    Public Class MonsterAnalyseResultaat
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private ComponentCodeField As Integer
        
        Private MeetwaardeField As String
        
        ''' <summary>
        ''' OptionalField here only affects the [Serializable] formatter path. For XML, optionality
        ''' comes from the plain DataMember on the property.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private OmschrijvingField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Required Integer. A value of 0 is still emitted because EmitDefaultValue stays true.
        ''' Integer.Equals below prevents an event when the same number is assigned again, for
        ''' example 5 followed by 5.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ComponentCode() As Integer
            Get
                Return Me.ComponentCodeField
            End Get
            Set
                If (Me.ComponentCodeField.Equals(value) <> true) Then
                    Me.ComponentCodeField = value
                    Me.RaisePropertyChanged("ComponentCode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Meetwaarde is kept as a String, so no numeric conversion happens in this class. It is
        ''' required and may not be Nothing on the wire, like the other EmitDefaultValue false
        ''' members.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Public Property Meetwaarde() As String
            Get
                Return Me.MeetwaardeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MeetwaardeField, value) <> true) Then
                    Me.MeetwaardeField = value
                    Me.RaisePropertyChanged("Meetwaarde")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Optional. A missing element leaves Nothing, and with EmitDefaultValue at its default of
        ''' true a Nothing value is written as a nil element rather than dropped.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Omschrijving() As String
            Get
                Return Me.OmschrijvingField
            End Get
            Set
                If (Object.ReferenceEquals(Me.OmschrijvingField, value) <> true) Then
                    Me.OmschrijvingField = value
                    Me.RaisePropertyChanged("Omschrijving")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Declares no data members, so any XML content received for this contract ends up in
    ''' ExtensionData. Only the change event is shared with the other contract classes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AnalyseResultaatNogNietBeschikbaar", [Namespace]:="http://schemas.datacontract.org/2004/07/DLink.Labuitwisseling.Contract")>  _
    Public Class AnalyseResultaatNogNietBeschikbaar
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Proxy for the Labuitwisseling contract. Each method hands its request to MyBase.Channel,
    ''' which ClientBase creates and opens on first use, so the first call also pays for setting up
    ''' the connection. Service faults and transport failures surface as exceptions from these
    ''' calls. A client left in the faulted state cannot be reused and has to be aborted.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class LabuitwisselingClient
        Inherits System.ServiceModel.ClientBase(Of DalneRia.DetectWebserviceKoppeling.Labuitwisseling)
        Implements DalneRia.DetectWebserviceKoppeling.Labuitwisseling
        
        ''' <summary>
        ''' Takes binding and address from the application configuration for this contract. This
        ''' fails when configuration holds no matching client endpoint or more than one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects the configuration endpoint element with this name.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the named endpoint's binding but replaces its address with remoteAddress, which is
        ''' given as a URI string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the previous constructor, but the address arrives as an EndpointAddress object.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration at all, because both the binding and the address are supplied in
        ''' code.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Returns no data to the caller. The only outcome visible here is whether the channel
        ''' throws.
        ''' </summary>
        Public Sub RegistreerAanvraag(ByVal request As DalneRia.DetectWebserviceKoppeling.AnalyseAanvraagRequest) Implements DalneRia.DetectWebserviceKoppeling.Labuitwisseling.RegistreerAanvraag
            MyBase.Channel.RegistreerAanvraag(request)
        End Sub
        
        ''' <summary>
        ''' Returns the deserialized response graph. A reply that lacks a required element makes
        ''' this call throw during deserialization instead of returning a partial object.
        ''' </summary>
        Public Function GetAnalyseResultaat(ByVal request As DalneRia.DetectWebserviceKoppeling.AnalyseResultaatRequest) As DalneRia.DetectWebserviceKoppeling.AnalyseResultaatDataResponse Implements DalneRia.DetectWebserviceKoppeling.Labuitwisseling.GetAnalyseResultaat
            Return MyBase.Channel.GetAnalyseResultaat(request)
        End Function
        
        ''' <summary>
        ''' Takes the same request type as GetAnalyseResultaat but returns the content as a single
        ''' byte array held entirely in memory. How those bytes are to be read is not defined here.
        ''' </summary>
        Public Function GetCertificaat(ByVal request As DalneRia.DetectWebserviceKoppeling.AnalyseResultaatRequest) As Byte() Implements DalneRia.DetectWebserviceKoppeling.Labuitwisseling.GetCertificaat
            Return MyBase.Channel.GetCertificaat(request)
        End Function
    End Class
End Namespace
