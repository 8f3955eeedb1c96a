' Defines data classes that XmlSerializer maps to and from XML, with every type placed in one
' shared XML namespace. Property attributes set each element's name, its position and, for
' Object-typed members, which runtime type becomes which element. The two ...Gegevens classes each
' pair a location choice (Adres, ComplexDeel or Perceel) with a detail object and wrapped arrays
' of child records. BasisBron holds the fields that InventarisatieBron and VerwijderingBron share,
' and Monster points to a source or place through an IDREF string. Every setter stores the value
' and then raises PropertyChanged with the property's name, with no comparison or validation.
' Optional value-type elements rely on paired ...Specified flags that callers must set together
' with the value.
Option Strict On
Option Explicit On


Namespace LAVSReference
    
    ''' <summary>
    ''' XmlType puts this class and its child elements in the shared namespace, so a document using
    ''' another namespace will not deserialize into it. DebuggerStepThrough makes the debugger step
    ''' over these accessors rather than into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class EindmetingGegevens
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds exactly one of Adres, ComplexDeel or Perceel. Any other object type is accepted
        ''' here but makes XmlSerializer throw InvalidOperationException when it tries to write the
        ''' instance.
        ''' </summary>
        Private itemField As Object
        
        Private eindmetingField As Eindmeting
        
        Private plaatselementenField() As EindmetingPlaatselement
        
        ''' <summary>
        ''' XmlSerializer chooses the element name from the runtime type of the value. An Adres
        ''' instance is written as &lt;adres&gt; and a Perceel as &lt;perceel&gt;. On reading, the
        ''' element name decides which type is created. All three share Order 0 because they are
        ''' alternatives for the same first position.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("adres", GetType(Adres), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("complexDeel", GetType(ComplexDeel), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("perceel", GetType(Perceel), Order:=0)>  _
        Public Property Item() As Object
            Get
                ' Option Strict On forbids implicit narrowing from Object, so callers must test
                ' the type, for example with TypeOf, and then DirectCast the value to Adres,
                ' ComplexDeel or Perceel.
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
                ' The event fires on every assignment, even when the new value equals the old one,
                ' so handlers must tolerate repeated notifications.
                Me.RaisePropertyChanged("Item")
            End Set
        End Property

        ''' <summary>
        ''' Order values fix the element sequence as item choice, then eindmeting, then
        ''' plaatselementen. Once one member carries an Order, XmlSerializer requires every
        ''' serialized member to have one, so a new property needs Order 3.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)> _
        Public Property eindmeting() As Eindmeting
            Get
                Return Me.eindmetingField
            End Get
            Set(value As Eindmeting)
                Me.eindmetingField = value
                Me.RaisePropertyChanged("eindmeting")
            End Set
        End Property

        ''' <summary>
        ''' The array is wrapped in a &lt;plaatselementen&gt; element containing one
        ''' &lt;plaatselement&gt; per entry. With IsNullable false, Nothing entries are not written
        ''' as nil elements. A Nothing array omits the wrapper entirely, while an empty array writes
        ''' an empty wrapper.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Order:=2), _
         System.Xml.Serialization.XmlArrayItemAttribute("plaatselement", IsNullable:=false)> _
        Public Property plaatselementen() As EindmetingPlaatselement()
            Get
                Return Me.plaatselementenField
            End Get
            Set(value As EindmetingPlaatselement())
                ' Only the array reference is stored. Changing an element inside the array raises
                ' no PropertyChanged, because only reassigning the whole array goes through this
                ' setter.
                Me.plaatselementenField = value
                Me.RaisePropertyChanged("plaatselementen")
            End Set
        End Property

        ''' <summary>
        ''' Visual Basic creates a hidden backing field named PropertyChangedEvent for this event,
        ''' and RaisePropertyChanged reads that field directly.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copying the delegate into a local means a handler removed on another thread between
            ' the test and the call cannot turn the call into a NullReferenceException, since
            ' delegates are immutable.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' With no subscribers the backing field is Nothing, and the notification is skipped
            ' without error.
            If (Not (propertyChanged) Is Nothing) Then
                ' Binding matches the event by this exact string, so renaming a property without
                ' updating its literal silently stops views from refreshing.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class Container
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds the container's only serialized value, written as a single &lt;code&gt; element.
        ''' </summary>
        Private codeField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
                Me.RaisePropertyChanged("code")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class Verwijdering
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Decimal defaults to 0, so an unset total cannot be told from a real zero without the
        ''' companion flag.
        ''' </summary>
        Private totaalVerwijderdKGField As Decimal
        
        ''' <summary>
        ''' XmlSerializer writes totaalVerwijderdKG only when this flag is True, and sets the flag
        ''' to True when it reads the element. For example, setting the total to 12.5 while the flag
        ''' stays False writes no element, and reading that XML back yields 0 with the flag False.
        ''' </summary>
        Private totaalVerwijderdKGFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property totaalVerwijderdKG() As Decimal
            Get
                Return Me.totaalVerwijderdKGField
            End Get
            Set
                Me.totaalVerwijderdKGField = value
                Me.RaisePropertyChanged("totaalVerwijderdKG")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer pairs it with its value
        ''' property by the name plus the "Specified" suffix, so renaming either one breaks the
        ''' link.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property totaalVerwijderdKGSpecified() As Boolean
            Get
                Return Me.totaalVerwijderdKGFieldSpecified
            End Get
            Set
                ' Assigning the total does not set this flag. Callers must set both properties, in
                ' either order, before serializing.
                Me.totaalVerwijderdKGFieldSpecified = value
                Me.RaisePropertyChanged("totaalVerwijderdKGSpecified")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class VerwijderingGegevens
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Uses the same location choice as EindmetingGegevens: an Adres, ComplexDeel or Perceel
        ''' instance, or Nothing to omit the element.
        ''' </summary>
        Private itemField As Object
        
        Private verwijderingField As Verwijdering
        
        Private containersField() As Container
        
        Private bronnenField() As VerwijderingBron
        
        ''' <summary>
        ''' The runtime type again picks the element name, so an instance of any other type stops
        ''' serialization with an exception.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("adres", GetType(Adres), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("complexDeel", GetType(ComplexDeel), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("perceel", GetType(Perceel), Order:=0)>  _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
                Me.RaisePropertyChanged("Item")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)> _
        Public Property verwijdering() As Verwijdering
            Get
                Return Me.verwijderingField
            End Get
            Set(value As Verwijdering)
                Me.verwijderingField = value
                Me.RaisePropertyChanged("verwijdering")
            End Set
        End Property

        ''' <summary>
        ''' Written as a &lt;containers&gt; wrapper holding one &lt;container&gt; element per entry,
        ''' placed after verwijdering and before bronnen.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Order:=2), _
         System.Xml.Serialization.XmlArrayItemAttribute("container", IsNullable:=false)> _
        Public Property containers() As Container()
            Get
                Return Me.containersField
            End Get
            Set(value As Container())
                Me.containersField = value
                Me.RaisePropertyChanged("containers")
            End Set
        End Property
        
        ''' <summary>
        ''' Each &lt;bron&gt; entry is read into a VerwijderingBron. Its inherited BasisBron
        ''' elements come first, followed by verwijderKeuze.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Order:=3),  _
         System.Xml.Serialization.XmlArrayItemAttribute("bron", IsNullable:=false)>  _
        Public Property bronnen() As VerwijderingBron()
            Get
                Return Me.bronnenField
            End Get
            Set
                Me.bronnenField = value
                Me.RaisePropertyChanged("bronnen")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Adds one field to BasisBron. It inherits the event and RaisePropertyChanged, so its setter
    ''' notifies through the base class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class VerwijderingBron
        Inherits BasisBron
        
        Private verwijderKeuzeField As String
        
        ''' <summary>
        ''' Order numbering restarts in a derived class. XmlSerializer writes the base-class
        ''' elements naam through toelichting first, then verwijderKeuze.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property verwijderKeuze() As String
            Get
                Return Me.verwijderKeuzeField
            End Get
            Set
                Me.verwijderKeuzeField = value
                Me.RaisePropertyChanged("verwijderKeuze")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' XmlInclude lets the serializer accept the two subclasses wherever a BasisBron is declared,
    ''' marking each with xsi:type. A new subclass needs its own XmlInclude or serialization fails.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(InventarisatieBron)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(VerwijderingBron))>  _
    Public Class BasisBron
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private naamField As String
        
        Private hoeveelheidTypeField As String
        
        Private hoeveelheidEenheidField As String
        
        ''' <summary>
        ''' Decimal value that reaches the XML only while afmetingPerStukSpecified is True.
        ''' </summary>
        Private afmetingPerStukField As Decimal
        
        ''' <summary>
        ''' Same pairing as in Verwijdering: the flag decides whether afmetingPerStuk is written and
        ''' is set when it is read, but the value setter leaves it untouched.
        ''' </summary>
        Private afmetingPerStukFieldSpecified As Boolean
        
        ''' <summary>
        ''' Kept as a string mapped to the schema nonNegativeInteger type, so no numeric range
        ''' limits the value here. Callers must parse it before doing arithmetic and must supply
        ''' digit text.
        ''' </summary>
        Private aantalStuksField As String
        
        Private toelichtingField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property naam() As String
            Get
                Return Me.naamField
            End Get
            Set
                Me.naamField = value
                Me.RaisePropertyChanged("naam")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property hoeveelheidType() As String
            Get
                Return Me.hoeveelheidTypeField
            End Get
            Set
                Me.hoeveelheidTypeField = value
                Me.RaisePropertyChanged("hoeveelheidType")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property hoeveelheidEenheid() As String
            Get
                Return Me.hoeveelheidEenheidField
            End Get
            Set
                Me.hoeveelheidEenheidField = value
                Me.RaisePropertyChanged("hoeveelheidEenheid")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property afmetingPerStuk() As Decimal
            Get
                Return Me.afmetingPerStukField
            End Get
            Set
                Me.afmetingPerStukField = value
                Me.RaisePropertyChanged("afmetingPerStuk")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property afmetingPerStukSpecified() As Boolean
            Get
                Return Me.afmetingPerStukFieldSpecified
            End Get
            Set
                Me.afmetingPerStukFieldSpecified = value
                Me.RaisePropertyChanged("afmetingPerStukSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' DataType tells the serializer which schema type the text represents. The property stays
        ''' String in code, so "7" and an empty string are both stored as given.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger", Order:=4)>  _
        Public Property aantalStuks() As String
            Get
                Return Me.aantalStuksField
            End Get
            Set
                Me.aantalStuksField = value
                Me.RaisePropertyChanged("aantalStuks")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>  _
        Public Property toelichting() As String
            Get
                Return Me.toelichtingField
            End Get
            Set
                Me.toelichtingField = value
                Me.RaisePropertyChanged("toelichting")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so that InventarisatieBron and VerwijderingBron can raise the base-class event
        ''' from their own setters. A derived class cannot raise an inherited event directly.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class InventarisatieBron
        Inherits BasisBron
        
        ''' <summary>
        ''' Holds the value that other elements in the same document refer to through IDREF strings
        ''' such as Monster.BronPlaatsNaam.
        ''' </summary>
        Private idField As String
        
        Private plaatsField As String
        
        Private brontypeField As String
        
        Private conditieField As String
        
        Private nietBemonsterdField As Boolean
        
        Private nietBemonsterdFieldSpecified As Boolean
        
        ''' <summary>
        ''' Under XML Schema rules an ID must be an XML name, so it cannot start with a digit, and
        ''' it must be unique within the whole document.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="ID", Order:=0)>  _
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
                Me.RaisePropertyChanged("id")
            End Set
        End Property
        
        ''' <summary>
        ''' IDREF means this string names the id of another element in the same document. The
        ''' serializer leaves it as text and does not resolve it to an object, so any lookup is up
        ''' to the caller.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="IDREF", Order:=1)>  _
        Public Property plaats() As String
            Get
                Return Me.plaatsField
            End Get
            Set
                Me.plaatsField = value
                Me.RaisePropertyChanged("plaats")
            End Set
        End Property
        
        ''' <summary>
        ''' Like plaats, brontype holds an id reference kept as a plain string rather than a link to
        ''' an object.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="IDREF", Order:=2)>  _
        Public Property brontype() As String
            Get
                Return Me.brontypeField
            End Get
            Set
                Me.brontypeField = value
                Me.RaisePropertyChanged("brontype")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property conditie() As String
            Get
                Return Me.conditieField
            End Get
            Set
                Me.conditieField = value
                Me.RaisePropertyChanged("conditie")
            End Set
        End Property
        
        ''' <summary>
        ''' Boolean defaults to False. Without the flag below, an explicit False and a missing
        ''' element read back identically.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property nietBemonsterd() As Boolean
            Get
                Return Me.nietBemonsterdField
            End Get
            Set
                Me.nietBemonsterdField = value
                Me.RaisePropertyChanged("nietBemonsterd")
            End Set
        End Property
        
        ''' <summary>
        ''' Setting nietBemonsterd to True writes nothing unless this flag is also True. After
        ''' reading, the flag is True only when the element was present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property nietBemonsterdSpecified() As Boolean
            Get
                Return Me.nietBemonsterdFieldSpecified
            End Get
            Set
                Me.nietBemonsterdFieldSpecified = value
                Me.RaisePropertyChanged("nietBemonsterdSpecified")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds seven string values written in the fixed Order 0 to 6. Because none of them is
    ''' numeric, the text is kept exactly as supplied and never parsed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class MonsterWaarden
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private chrysotielField As String
        
        Private amosietField As String
        
        Private crocidolietField As String
        
        Private actinolietField As String
        
        Private tremolietField As String
        
        Private anthophyllietField As String
        
        Private toelichtingField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Chrysotiel() As String
            Get
                Return Me.chrysotielField
            End Get
            Set
                Me.chrysotielField = value
                Me.RaisePropertyChanged("Chrysotiel")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property Amosiet() As String
            Get
                Return Me.amosietField
            End Get
            Set
                Me.amosietField = value
                Me.RaisePropertyChanged("Amosiet")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property Crocidoliet() As String
            Get
                Return Me.crocidolietField
            End Get
            Set
                Me.crocidolietField = value
                Me.RaisePropertyChanged("Crocidoliet")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property Actinoliet() As String
            Get
                Return Me.actinolietField
            End Get
            Set
                Me.actinolietField = value
                Me.RaisePropertyChanged("Actinoliet")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property Tremoliet() As String
            Get
                Return Me.tremolietField
            End Get
            Set
                Me.tremolietField = value
                Me.RaisePropertyChanged("Tremoliet")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>  _
        Public Property Anthophylliet() As String
            Get
                Return Me.anthophyllietField
            End Get
            Set
                Me.anthophyllietField = value
                Me.RaisePropertyChanged("Anthophylliet")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=6)>  _
        Public Property Toelichting() As String
            Get
                Return Me.toelichtingField
            End Get
            Set
                Me.toelichtingField = value
                Me.RaisePropertyChanged("Toelichting")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class Monster
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private monsterCodeField As String
        
        Private BronPlaatsNaamField As String
        
        ''' <summary>
        ''' The enum that chooses the element name for BronPlaatsNaam. Left unset, it keeps the
        ''' enum's zero member.
        ''' </summary>
        Private BronPlaatsChoiceField As ItemChoiceType
        
        Private typeOnderzoekField As String
        
        Private labKenmerkField As String
        
        Private GeenAsbestOfWaardenField As Object
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property monsterCode() As String
            Get
                Return Me.monsterCodeField
            End Get
            Set
                Me.monsterCodeField = value
                Me.RaisePropertyChanged("monsterCode")
            End Set
        End Property
        
        ''' <summary>
        ''' Both alternatives are String, so the runtime type cannot decide between them.
        ''' XmlChoiceIdentifier makes the serializer use BronPlaatsChoice instead, writing
        ''' &lt;bron&gt; or &lt;plaats&gt; according to the enum member whose name matches, and
        ''' setting the enum from the element it reads.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("bron", GetType(String), DataType:="IDREF", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute("plaats", GetType(String), DataType:="IDREF", Order:=1),  _
         System.Xml.Serialization.XmlChoiceIdentifierAttribute("BronPlaatsChoice")>  _
        Public Property BronPlaatsNaam() As String
            Get
                Return Me.BronPlaatsNaamField
            End Get
            Set
                ' Assigning the name does not change BronPlaatsChoice, so callers must set both
                ' properties or the element keeps the enum's default name.
                Me.BronPlaatsNaamField = value
                Me.RaisePropertyChanged("BronPlaatsNaam")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps this selector out of the XML, so its Order value has no effect. It
        ''' exists only to tell the serializer which element name BronPlaatsNaam uses.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2),  _
         System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property BronPlaatsChoice() As ItemChoiceType
            Get
                Return Me.BronPlaatsChoiceField
            End Get
            Set
                Me.BronPlaatsChoiceField = value
                Me.RaisePropertyChanged("BronPlaatsChoice")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property typeOnderzoek() As String
            Get
                Return Me.typeOnderzoekField
            End Get
            Set
                Me.typeOnderzoekField = value
                Me.RaisePropertyChanged("typeOnderzoek")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property labKenmerk() As String
            Get
                Return Me.labKenmerkField
            End Get
            Set
                Me.labKenmerkField = value
                Me.RaisePropertyChanged("labKenmerk")
            End Set
        End Property
        
        ''' <summary>
        ''' A boxed Boolean is written as &lt;geenAsbest&gt; and a MonsterWaarden instance as
        ''' &lt;monsterWaarden&gt;, so readers must test with TypeOf before casting. Nothing writes
        ''' neither element, and any other type throws when serialized.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("geenAsbest", GetType(Boolean), Order:=5),  _
         System.Xml.Serialization.XmlElementAttribute("monsterWaarden", GetType(MonsterWaarden), Order:=5)>  _
        Public Property GeenAsbestOfWaarden() As Object
            Get
                Return Me.GeenAsbestOfWaardenField
            End Get
            Set
                Me.GeenAsbestOfWaardenField = value
                Me.RaisePropertyChanged("GeenAsbestOfWaarden")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Uses the same local-copy pattern as the other classes, so a concurrent unsubscribe
        ''' between the check and the call does not fault.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    
End Namespace
