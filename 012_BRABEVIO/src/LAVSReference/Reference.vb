' Defines the XML-serializable data types for a LAVS portal service: five response types built on
' a shared base, and the owner, address, project and complex types that describe an asbestos
' project. Each class keeps its values in private backing fields, and every setter stores the
' value first and then raises PropertyChanged, so listeners see each assignment even when the
' value did not change. XmlSerializer reads the attributes to shape the XML. Order values fix the
' element sequence, XmlInclude lets a base-typed member carry a derived instance, and
' ItemsElementName tells the serializer which element name each Items entry uses. Derived classes
' reuse the inherited Protected RaisePropertyChanged instead of declaring their own event.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace LAVSReference

    ''' <summary>
    ''' Base of the five response classes below; the XmlInclude list lets the serializer read or
    ''' write any of them where LAVSResponse is the declared type, marking the concrete type with
    ''' xsi:type, so a new response subclass must be added here as well.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DownloadAsbestprojectResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AanmakenAsbestprojectResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OpdrachtActieResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StatusOpvragingResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ToevoegenMeldingResponse)),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class LAVSResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Parallel to itemsElementNameField: entry i of this array is written under the element
        ''' name given by entry i of that one, so both arrays must keep the same length and order.
        ''' </summary>
        Private itemsField() As Object

        ''' <summary>
        ''' Holds one element-name choice per Items entry; the caller must fill it before
        ''' serializing, and the serializer fills it when reading.
        ''' </summary>
        Private itemsElementNameField() As ItemsChoiceType

        ''' <summary>
        ''' The error and success choices are both String, so the runtime type alone cannot pick the
        ''' element name; XmlChoiceIdentifier makes the serializer use ItemsElementName instead. For
        ''' example, Items = {"OK", 42} with the ItemsChoiceType entries named success and
        ''' referenceId gives
        ''' &lt;success&gt;OK&lt;/success&gt;&lt;referenceId&gt;42&lt;/referenceId&gt;. An Integer
        ''' stored under a String choice does not match its declared type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("error", GetType(String), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("referenceId", GetType(Integer), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("success", GetType(String), Order:=0),  _
         System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemsElementName")>  _
        Public Property Items() As Object()
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
                ' Raised only after the field is stored, so a handler that reads Items back sees
                ' the new array.
                Me.RaisePropertyChanged("Items")
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this array from becoming an element of its own; it only steers the
        ''' naming of Items.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ItemsElementName", Order:=1),  _
         System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ItemsElementName() As ItemsChoiceType()
            Get
                Return Me.itemsElementNameField
            End Get
            Set
                Me.itemsElementNameField = value
                Me.RaisePropertyChanged("ItemsElementName")
            End Set
        End Property

        ''' <summary>
        ''' One event per base class; derived types raise it through RaisePropertyChanged because a
        ''' VB event can only be raised from the class that declares it.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected so subclasses can notify listeners. The name is passed as a literal string, so
        ''' renaming a property also means changing the string its setter passes.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, so setters work the same
            ' without listeners.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Response that carries a downloaded project as binary content, after the base Items elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class DownloadAsbestprojectResponse
        Inherits LAVSResponse

        Private asbestprojectField() As Byte

        ''' <summary>
        ''' The base64Binary type writes the byte array as base64 text inside one element and
        ''' decodes it back on read; Order 0 counts among this class's own members, which follow the
        ''' inherited Items.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0, DataType:="base64Binary")>  _
        Public Property asbestproject() As Byte()
            Get
                Return Me.asbestprojectField
            End Get
            Set
                Me.asbestprojectField = value
                Me.RaisePropertyChanged("asbestproject")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Response that returns a single identificatie string for a created project.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class AanmakenAsbestprojectResponse
        Inherits LAVSResponse

        ''' <summary>
        ''' A Nothing value leaves the identificatie element out of the XML.
        ''' </summary>
        Private identificatieField As String

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property identificatie() As String
            Get
                Return Me.identificatieField
            End Get
            Set
                Me.identificatieField = value
                Me.RaisePropertyChanged("identificatie")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Response whose only extra value is an optional integer, controlled by the Specified pattern
    ''' below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class OpdrachtActieResponse
        Inherits LAVSResponse

        ''' <summary>
        ''' Because an Integer can never be Nothing, an unset stortId reads as 0, which cannot be
        ''' told apart from a real 0 without stortIdFieldSpecified.
        ''' </summary>
        Private stortIdField As Integer

        ''' <summary>
        ''' Tracks whether stortId was present; the serializer sets it to True when it reads the
        ''' element.
        ''' </summary>
        Private stortIdFieldSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property stortId() As Integer
            Get
                Return Me.stortIdField
            End Get
            Set
                Me.stortIdField = value
                Me.RaisePropertyChanged("stortId")
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer's nameSpecified convention: stortId is written only while this is True, so
        ''' setting stortId = 5 and leaving this False sends no stortId at all. It is ignored as an
        ''' element itself.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property stortIdSpecified() As Boolean
            Get
                Return Me.stortIdFieldSpecified
            End Get
            Set
                Me.stortIdFieldSpecified = value
                Me.RaisePropertyChanged("stortIdSpecified")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Response with a status string followed by a wrapped list of reason strings.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class StatusOpvragingResponse
        Inherits LAVSResponse

        Private statusField As String

        ''' <summary>
        ''' Nothing means no BerichtLog element; an empty array gives an empty wrapper.
        ''' </summary>
        Private berichtLogField() As String

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property status() As String
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
                Me.RaisePropertyChanged("status")
            End Set
        End Property

        ''' <summary>
        ''' XmlArray writes one BerichtLog wrapper with a Reden child per entry, for example
        ''' {"a","b"} becomes
        ''' &lt;BerichtLog&gt;&lt;Reden&gt;a&lt;/Reden&gt;&lt;Reden&gt;b&lt;/Reden&gt;&lt;/BerichtLog&gt;;
        ''' Order 1 puts it after status.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Order:=1),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Reden", IsNullable:=false)>  _
        Public Property BerichtLog() As String()
            Get
                Return Me.berichtLogField
            End Get
            Set
                Me.berichtLogField = value
                Me.RaisePropertyChanged("BerichtLog")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Response that returns the integer id of an added report.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class ToevoegenMeldingResponse
        Inherits LAVSResponse

        ''' <summary>
        ''' No Specified companion exists, so meldingId is always written and unset reads as 0.
        ''' </summary>
        Private meldingIdField As Integer

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property meldingId() As Integer
            Get
                Return Me.meldingIdField
            End Get
            Set
                Me.meldingIdField = value
                Me.RaisePropertyChanged("meldingId")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Wrapper for a single string id; it derives from Object, so it declares its own event and
    ''' notifier.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class projectIdentifier
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private idField As String

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
                Me.RaisePropertyChanged("id")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Owner data shared by Particulier and Bedrijf; XmlInclude lets a GegevensEigenaar-typed
    ''' member hold either subclass, written with xsi:type, and the subclass elements follow these
    ''' six.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Particulier)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Bedrijf)),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class GegevensEigenaar
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private voorlettersField As String

        Private voorvoegselField As String

        Private achternaamField As String

        Private geslachtField As geslachtType

        Private telefoonnummerField As String

        ''' <summary>
        ''' Declared as Adres, but it can also carry a ProjectAdres through the XmlInclude on Adres.
        ''' </summary>
        Private adresField As Adres

        ''' <summary>
        ''' Order 0 to 5 fix the element sequence voorletters, voorvoegsel, achternaam, geslacht,
        ''' telefoonnummer, adres regardless of declaration order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property voorletters() As String
            Get
                Return Me.voorlettersField
            End Get
            Set
                Me.voorlettersField = value
                Me.RaisePropertyChanged("voorletters")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property voorvoegsel() As String
            Get
                Return Me.voorvoegselField
            End Get
            Set
                Me.voorvoegselField = value
                Me.RaisePropertyChanged("voorvoegsel")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property achternaam() As String
            Get
                Return Me.achternaamField
            End Get
            Set
                Me.achternaamField = value
                Me.RaisePropertyChanged("achternaam")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property geslacht() As geslachtType
            Get
                Return Me.geslachtField
            End Get
            Set
                Me.geslachtField = value
                Me.RaisePropertyChanged("geslacht")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property telefoonnummer() As String
            Get
                Return Me.telefoonnummerField
            End Get
            Set
                Me.telefoonnummerField = value
                Me.RaisePropertyChanged("telefoonnummer")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>  _
        Public Property adres() As Adres
            Get
                Return Me.adresField
            End Get
            Set
                Me.adresField = value
                Me.RaisePropertyChanged("adres")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Address type and base of ProjectAdres, whose inGebruik element is written after all eight of
    ''' these.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ProjectAdres)),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class Adres
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' A Boolean with no Specified companion, so bagValidatie is always written, as false when
        ''' never set.
        ''' </summary>
        Private bagValidatieField As Boolean

        Private postcodeField As String

        Private huisnummerField As String

        Private huisletterField As String

        Private huisToevoegingField As String

        Private straatField As String

        Private plaatsField As String

        Private gemeenteField As String

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property bagValidatie() As Boolean
            Get
                Return Me.bagValidatieField
            End Get
            Set
                Me.bagValidatieField = value
                Me.RaisePropertyChanged("bagValidatie")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property postcode() As String
            Get
                Return Me.postcodeField
            End Get
            Set
                Me.postcodeField = value
                Me.RaisePropertyChanged("postcode")
            End Set
        End Property

        ''' <summary>
        ''' Kept as a String although the schema type is positiveInteger, so the text is written
        ''' exactly as stored; it should hold digits of a value of 1 or more, such as "12", to match
        ''' the schema.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2, DataType:="positiveInteger")>  _
        Public Property huisnummer() As String
            Get
                Return Me.huisnummerField
            End Get
            Set
                Me.huisnummerField = value
                Me.RaisePropertyChanged("huisnummer")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property huisletter() As String
            Get
                Return Me.huisletterField
            End Get
            Set
                Me.huisletterField = value
                Me.RaisePropertyChanged("huisletter")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property huisToevoeging() As String
            Get
                Return Me.huisToevoegingField
            End Get
            Set
                Me.huisToevoegingField = value
                Me.RaisePropertyChanged("huisToevoeging")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>  _
        Public Property straat() As String
            Get
                Return Me.straatField
            End Get
            Set
                Me.straatField = value
                Me.RaisePropertyChanged("straat")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=6)>  _
        Public Property plaats() As String
            Get
                Return Me.plaatsField
            End Get
            Set
                Me.plaatsField = value
                Me.RaisePropertyChanged("plaats")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=7)>  _
        Public Property gemeente() As String
            Get
                Return Me.gemeenteField
            End Get
            Set
                Me.gemeenteField = value
                Me.RaisePropertyChanged("gemeente")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Address used inside a project or complex, extending Adres with an inGebruik flag.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class ProjectAdres
        Inherits Adres

        Private inGebruikField As Boolean

        ''' <summary>
        ''' This Order 0 ranks only within ProjectAdres; the inherited Adres elements come first.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property inGebruik() As Boolean
            Get
                Return Me.inGebruikField
            End Get
            Set
                Me.inGebruikField = value
                Me.RaisePropertyChanged("inGebruik")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Private-person owner: the six GegevensEigenaar elements, then bsn.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class Particulier
        Inherits GegevensEigenaar

        Private bsnField As String

        ''' <summary>
        ''' Stored as text under positiveInteger like huisnummer, so any leading characters the
        ''' caller puts in are kept exactly as given.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0, DataType:="positiveInteger")>  _
        Public Property bsn() As String
            Get
                Return Me.bsnField
            End Get
            Set
                Me.bsnField = value
                Me.RaisePropertyChanged("bsn")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Company owner: the inherited GegevensEigenaar elements, then kvk, bedrijfsnaam and functie
    ''' in that order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class Bedrijf
        Inherits GegevensEigenaar

        Private kvkField As String

        Private bedrijfsnaamField As String

        Private functieField As String

        ''' <summary>
        ''' kvk follows the same text-as-positiveInteger rule as bsn and huisnummer.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0, DataType:="positiveInteger")>  _
        Public Property kvk() As String
            Get
                Return Me.kvkField
            End Get
            Set
                Me.kvkField = value
                Me.RaisePropertyChanged("kvk")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property bedrijfsnaam() As String
            Get
                Return Me.bedrijfsnaamField
            End Get
            Set
                Me.bedrijfsnaamField = value
                Me.RaisePropertyChanged("bedrijfsnaam")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property functie() As String
            Get
                Return Me.functieField
            End Get
            Set
                Me.functieField = value
                Me.RaisePropertyChanged("functie")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Named complex with two repeated lists of parts: addressable parts as ProjectAdres and
    ''' non-addressable parts as ProjectComplexDeel.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class Complex
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private complexNaamField As String

        Private adresseerbaarDeelField() As ProjectAdres

        Private nietAdresseerbaarDeelField() As ProjectComplexDeel

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property complexNaam() As String
            Get
                Return Me.complexNaamField
            End Get
            Set
                Me.complexNaamField = value
                Me.RaisePropertyChanged("complexNaam")
            End Set
        End Property

        ''' <summary>
        ''' XmlElement on an array writes flat repeated siblings with no wrapper, unlike BerichtLog:
        ''' two ProjectAdres entries give two adjacent adresseerbaarDeel elements after complexNaam,
        ''' and Nothing writes none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("adresseerbaarDeel", Order:=1)>  _
        Public Property adresseerbaarDeel() As ProjectAdres()
            Get
                Return Me.adresseerbaarDeelField
            End Get
            Set
                Me.adresseerbaarDeelField = value
                Me.RaisePropertyChanged("adresseerbaarDeel")
            End Set
        End Property

        ''' <summary>
        ''' Same flat form as adresseerbaarDeel; Order 2 places these after every adresseerbaarDeel
        ''' element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("nietAdresseerbaarDeel", Order:=2)>  _
        Public Property nietAdresseerbaarDeel() As ProjectComplexDeel()
            Get
                Return Me.nietAdresseerbaarDeelField
            End Get
            Set
                Me.nietAdresseerbaarDeelField = value
                Me.RaisePropertyChanged("nietAdresseerbaarDeel")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Non-addressable complex part with an inGebruik flag; its element follows the inherited
    ''' complexDeelNaam.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class ProjectComplexDeel
        Inherits ComplexDeel

        ''' <summary>
        ''' An inGebruik Boolean separate from ProjectAdres.inGebruik, since the two classes share
        ''' no base beyond Object.
        ''' </summary>
        Private inGebruikField As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property inGebruik() As Boolean
            Get
                Return Me.inGebruikField
            End Get
            Set
                Me.inGebruikField = value
                Me.RaisePropertyChanged("inGebruik")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Base of ProjectComplexDeel; the XmlInclude lets a ComplexDeel-typed member carry that
    ''' subclass with xsi:type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ProjectComplexDeel)),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class ComplexDeel
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private complexDeelNaamField As String

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property complexDeelNaam() As String
            Get
                Return Me.complexDeelNaamField
            End Get
            Set
                Me.complexDeelNaamField = value
                Me.RaisePropertyChanged("complexDeelNaam")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Each root class keeps its own copy of this notifier, so a change to how notification
        ''' works has to be repeated in every root class.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

End Namespace
