' Defines the classes that an XmlSerializer turns into and out of XML for a notification message
' (Melding), a case identifier, and the routing header (Stuurgegevens) with its sender and
' receiver systems (Systeem). Each class keeps its data in private fields, and each public
' property setter writes the field and then raises PropertyChanged with the property's name, so a
' bound UI or other listener sees every assignment. Value-type members of Melding come in pairs
' with a companion Specified flag, and the serializer reads that flag to decide whether the
' element appears at all. Melding and zaakIdentifier use one XML namespace and Systeem and
' Stuurgegevens use another, so each nested element carries its own namespace when serialized.
' Element order is fixed by the Order numbers on the properties.
Option Strict On
Option Explicit On


Namespace LAVSReference

    ''' <summary>
    ''' Holds one notification message in the element order the XML schema expects. Reference-typed
    ''' members (strings and Locaties) are left out of the output when they are Nothing. Most
    ''' value-typed members are written only when their Specified flag is True, so a caller must set
    ''' both the value and its flag. The enum type is the one value-typed member with no flag.
    ''' DebuggerStepThrough makes the debugger step over these accessors, so a breakpoint is needed
    ''' inside them to stop there.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class Melding
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Defaults to 0. Because Integer cannot be Nothing, an unset number and a real 0 are told
        ''' apart only by identificatieFieldSpecified.
        ''' </summary>
        Private identificatieField As Integer

        ''' <summary>
        ''' Gates the identificatie element. If a caller assigns identificatie = 42 but leaves this
        ''' False, no identificatie element is written. When the serializer reads a document that
        ''' contains the element, it sets the flag to True.
        ''' </summary>
        Private identificatieFieldSpecified As Boolean

        ''' <summary>
        ''' Has no Specified companion, so the type element is always written. If nothing assigns
        ''' it, the enum's zero value goes out. On reading, a missing element leaves the zero value
        ''' in place.
        ''' </summary>
        Private typeField As meldingType

        ''' <summary>
        ''' Each Boolean field below has its own Specified flag, which lets the XML tell three
        ''' states apart: absent, explicitly False, or True. Without the flag, False and "not sent"
        ''' would look the same.
        ''' </summary>
        Private calamiteitField As Boolean

        Private calamiteitFieldSpecified As Boolean

        Private beginField As String

        Private eindField As String

        ''' <summary>
        ''' Nested object that is serialized as a child element. Leaving it Nothing drops the whole
        ''' locaties element from the output.
        ''' </summary>
        Private locatiesField As Locaties

        ''' <summary>
        ''' The three count fields are kept as text rather than numbers because their properties use
        ''' the positiveInteger XML data type. A maintainer who needs arithmetic must parse them
        ''' first.
        ''' </summary>
        Private diaCntField As String

        Private dtaCntField As String

        Private davCntField As String

        Private validatiemetingField As Boolean

        Private validatiemetingFieldSpecified As Boolean

        Private validatiemetingUitgevoerdField As Boolean

        Private validatiemetingUitgevoerdFieldSpecified As Boolean

        Private terugschalenField As Boolean

        Private terugschalenFieldSpecified As Boolean

        Private afwijkingWerkplanField As Boolean

        Private afwijkingWerkplanFieldSpecified As Boolean

        Private afwijkingBeoordeeldField As Boolean

        Private afwijkingBeoordeeldFieldSpecified As Boolean

        Private naamDeskundigeBeoordelaarField As String

        Private certificaatnummerDeskundigeBeoordelaarField As String

        ''' <summary>
        ''' Decimal avoids the binary rounding of Double, so a quantity such as 12.5 goes into the
        ''' XML exactly as assigned.
        ''' </summary>
        Private hoeveelheidAsbestdakField As Decimal

        Private hoeveelheidAsbestdakFieldSpecified As Boolean

        Private redenAnnuleringField As String

        Private contactpersoonField As String

        Private toelichtingField As String

        ''' <summary>
        ''' The Order values 0 to 19 fix the element sequence in the output. When any serialized
        ''' member of a class uses Order, XmlSerializer requires every serialized member of that
        ''' class to use it, so a new property here needs the next free number.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>
        Public Property identificatie() As Integer
            Get
                Return Me.identificatieField
            End Get
            Set(value As Integer)
                Me.identificatieField = value
                ' Raised after the field is written, so a handler that reads identificatie sees
                ' the new value. The event fires even when the same value is assigned again.
                Me.RaisePropertyChanged("identificatie")
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer still finds it by the
        ''' naming convention (member name followed by Specified) and uses it to include or skip the
        ''' identificatie element.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property identificatieSpecified() As Boolean
            Get
                Return Me.identificatieFieldSpecified
            End Get
            Set(value As Boolean)
                Me.identificatieFieldSpecified = value
                Me.RaisePropertyChanged("identificatieSpecified")
            End Set
        End Property

        ''' <summary>
        ''' Appears as the second element of a Melding in every serialized message, whatever value
        ''' has been assigned.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>
        Public Property type() As meldingType
            Get
                Return Me.typeField
            End Get
            Set(value As meldingType)
                Me.typeField = value
                Me.RaisePropertyChanged("type")
            End Set
        End Property

        ''' <summary>
        ''' Written only when calamiteitSpecified is True. For example, calamiteit = True with the
        ''' flag left False sends no calamiteit element at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>
        Public Property calamiteit() As Boolean
            Get
                Return Me.calamiteitField
            End Get
            Set(value As Boolean)
                Me.calamiteitField = value
                Me.RaisePropertyChanged("calamiteit")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property calamiteitSpecified() As Boolean
            Get
                Return Me.calamiteitFieldSpecified
            End Get
            Set(value As Boolean)
                Me.calamiteitFieldSpecified = value
                Me.RaisePropertyChanged("calamiteitSpecified")
            End Set
        End Property

        ''' <summary>
        ''' Start and end are plain strings and are not parsed here, so their format is whatever the
        ''' caller supplies. An unset value omits the element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>
        Public Property begin() As String
            Get
                Return Me.beginField
            End Get
            Set(value As String)
                Me.beginField = value
                Me.RaisePropertyChanged("begin")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>
        Public Property eind() As String
            Get
                Return Me.eindField
            End Get
            Set(value As String)
                Me.eindField = value
                Me.RaisePropertyChanged("eind")
            End Set
        End Property

        ''' <summary>
        ''' Replacing this reference raises PropertyChanged for locaties. Changes made inside the
        ''' existing Locaties object do not raise it here.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>
        Public Property locaties() As Locaties
            Get
                Return Me.locatiesField
            End Get
            Set(value As Locaties)
                Me.locatiesField = value
                Me.RaisePropertyChanged("locaties")
            End Set
        End Property

        ''' <summary>
        ''' The positiveInteger data type tells the serializer how to label this text in the schema.
        ''' Nothing in this setter checks the text, so the caller decides what string is stored and
        ''' sent.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger", Order:=6)>
        Public Property diaCnt() As String
            Get
                Return Me.diaCntField
            End Get
            Set(value As String)
                Me.diaCntField = value
                Me.RaisePropertyChanged("diaCnt")
            End Set
        End Property

        ''' <summary>
        ''' Same text-held count handling as diaCnt, written as the eighth element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger", Order:=7)>
        Public Property dtaCnt() As String
            Get
                Return Me.dtaCntField
            End Get
            Set(value As String)
                Me.dtaCntField = value
                Me.RaisePropertyChanged("dtaCnt")
            End Set
        End Property

        ''' <summary>
        ''' Same text-held count handling as diaCnt, written as the ninth element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger", Order:=8)>
        Public Property davCnt() As String
            Get
                Return Me.davCntField
            End Get
            Set(value As String)
                Me.davCntField = value
                Me.RaisePropertyChanged("davCnt")
            End Set
        End Property

        ''' <summary>
        ''' Serialized only with validatiemetingSpecified set. The same pattern repeats for
        ''' validatiemetingUitgevoerd, terugschalen, afwijkingWerkplan and afwijkingBeoordeeld
        ''' below.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=9)>
        Public Property validatiemeting() As Boolean
            Get
                Return Me.validatiemetingField
            End Get
            Set(value As Boolean)
                Me.validatiemetingField = value
                Me.RaisePropertyChanged("validatiemeting")
            End Set
        End Property

        ''' <summary>
        ''' Setting this flag raises its own PropertyChanged name, separate from the value property,
        ''' so a listener watching validatiemeting is not told when only the flag changes.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property validatiemetingSpecified() As Boolean
            Get
                Return Me.validatiemetingFieldSpecified
            End Get
            Set(value As Boolean)
                Me.validatiemetingFieldSpecified = value
                Me.RaisePropertyChanged("validatiemetingSpecified")
            End Set
        End Property

        ''' <summary>
        ''' Paired with validatiemetingUitgevoerdSpecified. Assigning True without the flag still
        ''' leaves the element out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=10)>
        Public Property validatiemetingUitgevoerd() As Boolean
            Get
                Return Me.validatiemetingUitgevoerdField
            End Get
            Set(value As Boolean)
                Me.validatiemetingUitgevoerdField = value
                Me.RaisePropertyChanged("validatiemetingUitgevoerd")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property validatiemetingUitgevoerdSpecified() As Boolean
            Get
                Return Me.validatiemetingUitgevoerdFieldSpecified
            End Get
            Set(value As Boolean)
                Me.validatiemetingUitgevoerdFieldSpecified = value
                Me.RaisePropertyChanged("validatiemetingUitgevoerdSpecified")
            End Set
        End Property

        ''' <summary>
        ''' Paired with terugschalenSpecified, which must be True for the element to be sent.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=11)>
        Public Property terugschalen() As Boolean
            Get
                Return Me.terugschalenField
            End Get
            Set(value As Boolean)
                Me.terugschalenField = value
                Me.RaisePropertyChanged("terugschalen")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property terugschalenSpecified() As Boolean
            Get
                Return Me.terugschalenFieldSpecified
            End Get
            Set(value As Boolean)
                Me.terugschalenFieldSpecified = value
                Me.RaisePropertyChanged("terugschalenSpecified")
            End Set
        End Property

        ''' <summary>
        ''' Paired with afwijkingWerkplanSpecified. The value and the flag are independent, so
        ''' clearing the flag hides a True value without resetting it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=12)>
        Public Property afwijkingWerkplan() As Boolean
            Get
                Return Me.afwijkingWerkplanField
            End Get
            Set(value As Boolean)
                Me.afwijkingWerkplanField = value
                Me.RaisePropertyChanged("afwijkingWerkplan")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property afwijkingWerkplanSpecified() As Boolean
            Get
                Return Me.afwijkingWerkplanFieldSpecified
            End Get
            Set(value As Boolean)
                Me.afwijkingWerkplanFieldSpecified = value
                Me.RaisePropertyChanged("afwijkingWerkplanSpecified")
            End Set
        End Property

        ''' <summary>
        ''' Paired with afwijkingBeoordeeldSpecified under the same include-or-omit rule.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=13)>
        Public Property afwijkingBeoordeeld() As Boolean
            Get
                Return Me.afwijkingBeoordeeldField
            End Get
            Set(value As Boolean)
                Me.afwijkingBeoordeeldField = value
                Me.RaisePropertyChanged("afwijkingBeoordeeld")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property afwijkingBeoordeeldSpecified() As Boolean
            Get
                Return Me.afwijkingBeoordeeldFieldSpecified
            End Get
            Set(value As Boolean)
                Me.afwijkingBeoordeeldFieldSpecified = value
                Me.RaisePropertyChanged("afwijkingBeoordeeldSpecified")
            End Set
        End Property

        ''' <summary>
        ''' The two text fields for the assessing expert are independent strings. Either one can be
        ''' sent without the other, and a Nothing value omits only that element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=14)>
        Public Property naamDeskundigeBeoordelaar() As String
            Get
                Return Me.naamDeskundigeBeoordelaarField
            End Get
            Set(value As String)
                Me.naamDeskundigeBeoordelaarField = value
                Me.RaisePropertyChanged("naamDeskundigeBeoordelaar")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=15)>
        Public Property certificaatnummerDeskundigeBeoordelaar() As String
            Get
                Return Me.certificaatnummerDeskundigeBeoordelaarField
            End Get
            Set(value As String)
                Me.certificaatnummerDeskundigeBeoordelaarField = value
                Me.RaisePropertyChanged("certificaatnummerDeskundigeBeoordelaar")
            End Set
        End Property

        ''' <summary>
        ''' Written only when hoeveelheidAsbestdakSpecified is True. For example, assigning 0 with
        ''' the flag set sends an explicit zero, while leaving the flag False sends nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=16)>
        Public Property hoeveelheidAsbestdak() As Decimal
            Get
                Return Me.hoeveelheidAsbestdakField
            End Get
            Set(value As Decimal)
                Me.hoeveelheidAsbestdakField = value
                Me.RaisePropertyChanged("hoeveelheidAsbestdak")
            End Set
        End Property

        ''' <summary>
        ''' After deserialization, this flag shows whether the incoming XML actually carried a
        ''' quantity or the field just holds the Decimal default.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property hoeveelheidAsbestdakSpecified() As Boolean
            Get
                Return Me.hoeveelheidAsbestdakFieldSpecified
            End Get
            Set(value As Boolean)
                Me.hoeveelheidAsbestdakFieldSpecified = value
                Me.RaisePropertyChanged("hoeveelheidAsbestdakSpecified")
            End Set
        End Property

        ''' <summary>
        ''' The last three elements are free text, written in Order 17 to 19 and each left out when
        ''' Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=17)>
        Public Property redenAnnulering() As String
            Get
                Return Me.redenAnnuleringField
            End Get
            Set(value As String)
                Me.redenAnnuleringField = value
                Me.RaisePropertyChanged("redenAnnulering")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=18)>
        Public Property contactpersoon() As String
            Get
                Return Me.contactpersoonField
            End Get
            Set(value As String)
                Me.contactpersoonField = value
                Me.RaisePropertyChanged("contactpersoon")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=19)>
        Public Property toelichting() As String
            Get
                Return Me.toelichtingField
            End Get
            Set(value As String)
                Me.toelichtingField = value
                Me.RaisePropertyChanged("toelichting")
            End Set
        End Property

        ''' <summary>
        ''' A single event is shared by every property of this class. Handlers tell the properties
        ''' apart by the PropertyName in the event arguments.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected so that a derived class can raise notifications for its own properties.
        ''' RaiseEvent does nothing when no handler is attached, so setters work the same whether or
        ''' not anything listens.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Wraps a single identifier string in its own XML type in the same namespace as Melding, with
    ''' the same change-notification pattern.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class zaakIdentifier
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private idField As String

        ''' <summary>
        ''' Left out of the output when Nothing, which produces an empty wrapper element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set(value As String)
                Me.idField = value
                Me.RaisePropertyChanged("id")
            End Set
        End Property

        ''' <summary>
        ''' Notification event for the id property, raised through RaisePropertyChanged below.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Raises the event with the given property name, or does nothing when no handler is
        ''' subscribed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Describes one end of a message exchange. Stuurgegevens uses it for both sender and receiver,
    ''' and it belongs to the header namespace rather than the Melding one.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")>  _
    Public Class Systeem
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' All six members are strings, so each is optional on output and is omitted when Nothing.
        ''' </summary>
        Private entityConcernedIdField As String

        Private entitityConcernedSubIdField As String

        Private organisatieField As String

        Private applicatieField As String

        Private administratieField As String

        Private gebruikerField As String

        ''' <summary>
        ''' The Order numbers keep the identifying elements ahead of organisatie, applicatie,
        ''' administratie and gebruiker in the written XML.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>
        Public Property entityConcernedId() As String
            Get
                Return Me.entityConcernedIdField
            End Get
            Set(value As String)
                Me.entityConcernedIdField = value
                Me.RaisePropertyChanged("entityConcernedId")
            End Set
        End Property

        ''' <summary>
        ''' The property keeps the exact spelling of its field, and the XML element name is taken
        ''' from the property name, so renaming it would change the element the serializer writes
        ''' and expects.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>
        Public Property entitityConcernedSubId() As String
            Get
                Return Me.entitityConcernedSubIdField
            End Get
            Set(value As String)
                Me.entitityConcernedSubIdField = value
                Me.RaisePropertyChanged("entitityConcernedSubId")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>
        Public Property organisatie() As String
            Get
                Return Me.organisatieField
            End Get
            Set(value As String)
                Me.organisatieField = value
                Me.RaisePropertyChanged("organisatie")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>
        Public Property applicatie() As String
            Get
                Return Me.applicatieField
            End Get
            Set(value As String)
                Me.applicatieField = value
                Me.RaisePropertyChanged("applicatie")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>
        Public Property administratie() As String
            Get
                Return Me.administratieField
            End Get
            Set(value As String)
                Me.administratieField = value
                Me.RaisePropertyChanged("administratie")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>
        Public Property gebruiker() As String
            Get
                Return Me.gebruikerField
            End Get
            Set(value As String)
                Me.gebruikerField = value
                Me.RaisePropertyChanged("gebruiker")
            End Set
        End Property

        ''' <summary>
        ''' Same per-class notification event as the other types in this file.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Raises the event with the given property name, or does nothing when no handler is
        ''' subscribed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Header base type for outgoing and incoming messages. The XmlInclude list registers every
    ''' listed subtype with the serializer. When a member declared as Stuurgegevens holds one of
    ''' those subtypes, the serializer writes it with an xsi:type marker and reads it back as that
    ''' subtype. A subtype missing from this list makes serialization fail at runtime.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensSh04)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensSh03)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensSh02)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensSh01)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensSa04)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensSa03)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensSa02)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensSa01)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLv14)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLv13)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLv12)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLv11)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLv10)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLv09)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLv08)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLv07)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLv06)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLv05)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLv04)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLv03)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLv02)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLv01)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLk06)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLk05)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLk04)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLk03)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLk02Lk06)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLk02)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLk01Lk05)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLk01)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLa14)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLa13)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLa12)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLa11)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLa10)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLa09)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLa08)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLa07)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLa06)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLa05)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLa04)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLa03)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLa02)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensLa01)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensDu02)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensDu01)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensDi02)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StuurgegevensDi01))>  _
    Public Class Stuurgegevens
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' First element of the header, typed by Berichtcode, which is defined elsewhere in the
        ''' namespace.
        ''' </summary>
        Private berichtcodeField As Berichtcode

        ''' <summary>
        ''' Sender and receiver share the Systeem type, so the same fields describe both ends of the
        ''' exchange. Either one can be Nothing, and its element is then omitted.
        ''' </summary>
        Private zenderField As Systeem

        Private ontvangerField As Systeem

        Private referentienummerField As String

        ''' <summary>
        ''' The message timestamp is stored as a string and passed through unformatted, so the
        ''' caller controls its exact text.
        ''' </summary>
        Private tijdstipBerichtField As String

        ''' <summary>
        ''' Another string identifier, written after tijdstipBericht and, like the others, omitted
        ''' when Nothing.
        ''' </summary>
        Private crossRefnummerField As String

        Private entiteittypeField As String

        Private functieField As String

        ''' <summary>
        ''' The header elements follow Order 0 to 7. Subtypes named in the XmlInclude list inherit
        ''' these properties and their order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>
        Public Property berichtcode() As Berichtcode
            Get
                Return Me.berichtcodeField
            End Get
            Set(value As Berichtcode)
                Me.berichtcodeField = value
                Me.RaisePropertyChanged("berichtcode")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>
        Public Property zender() As Systeem
            Get
                Return Me.zenderField
            End Get
            Set(value As Systeem)
                Me.zenderField = value
                Me.RaisePropertyChanged("zender")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>
        Public Property ontvanger() As Systeem
            Get
                Return Me.ontvangerField
            End Get
            Set(value As Systeem)
                Me.ontvangerField = value
                Me.RaisePropertyChanged("ontvanger")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>
        Public Property referentienummer() As String
            Get
                Return Me.referentienummerField
            End Get
            Set(value As String)
                Me.referentienummerField = value
                Me.RaisePropertyChanged("referentienummer")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>
        Public Property tijdstipBericht() As String
            Get
                Return Me.tijdstipBerichtField
            End Get
            Set(value As String)
                Me.tijdstipBerichtField = value
                Me.RaisePropertyChanged("tijdstipBericht")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>
        Public Property crossRefnummer() As String
            Get
                Return Me.crossRefnummerField
            End Get
            Set(value As String)
                Me.crossRefnummerField = value
                Me.RaisePropertyChanged("crossRefnummer")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=6)>
        Public Property entiteittype() As String
            Get
                Return Me.entiteittypeField
            End Get
            Set(value As String)
                Me.entiteittypeField = value
                Me.RaisePropertyChanged("entiteittype")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=7)>
        Public Property functie() As String
            Get
                Return Me.functieField
            End Get
            Set(value As String)
                Me.functieField = value
                Me.RaisePropertyChanged("functie")
            End Set
        End Property

        ''' <summary>
        ''' Shared by all eight header properties, and subtypes inherit it.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected so that the subtypes listed in the XmlInclude attributes can raise change
        ''' notifications for their own added properties through this same event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
