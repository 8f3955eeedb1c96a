' Holds the data classes that XmlSerializer maps to and from elements of one XML namespace.
' Together they describe an inventory record: its location, a summary with nested advice flags,
' and arrays of place elements, source types, sources and samples, plus a separate list of
' addresses and parcels. Each property stores its value in a private field, and its setter raises
' PropertyChanged with the property's own name so bound views can refresh. The Order values fix
' the element sequence in the XML. Optional Boolean elements are written only when their paired
' Specified flag is True, so callers must set both.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

Namespace LAVSReference
    
    ''' <summary>
    ''' Each of the nine string properties becomes one child element, in Order 0 to 8. A property
    ''' left as Nothing has its element left out when writing. When reading, a missing element
    ''' leaves the property Nothing. XmlSerializer needs Order on every serialized member once any
    ''' member uses it, so a new property here must also get an Order value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class Brontype
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds the id value. The DataType "ID" maps it to the schema ID type, so the value is
        ''' expected to be a valid NCName that is unique within the XML document. The setter checks
        ''' neither condition.
        ''' </summary>
        Private idField As String
        
        Private naamField As String
        
        Private bindingField As String
        
        Private bevestigingsmethodeField As String
        
        Private verwijderingsmethodeField As String
        
        Private smartRisicoanalyseField As String
        
        Private aanbevolenMaatregelField As String
        
        Private asbesthoudendField As String
        
        Private toelichtingField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="ID", Order:=0)>  _
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set
                ' The field is assigned before the event is raised, so a handler that reads id
                ' back gets the new value. There is no equality check, so assigning the same
                ' string again still raises PropertyChanged.
                Me.idField = value
                Me.RaisePropertyChanged("id")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property naam() As String
            Get
                Return Me.naamField
            End Get
            Set
                Me.naamField = value
                Me.RaisePropertyChanged("naam")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property binding() As String
            Get
                Return Me.bindingField
            End Get
            Set
                Me.bindingField = value
                Me.RaisePropertyChanged("binding")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property bevestigingsmethode() As String
            Get
                Return Me.bevestigingsmethodeField
            End Get
            Set
                Me.bevestigingsmethodeField = value
                Me.RaisePropertyChanged("bevestigingsmethode")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property verwijderingsmethode() As String
            Get
                Return Me.verwijderingsmethodeField
            End Get
            Set
                Me.verwijderingsmethodeField = value
                Me.RaisePropertyChanged("verwijderingsmethode")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>  _
        Public Property smartRisicoanalyse() As String
            Get
                Return Me.smartRisicoanalyseField
            End Get
            Set
                Me.smartRisicoanalyseField = value
                Me.RaisePropertyChanged("smartRisicoanalyse")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=6)>  _
        Public Property aanbevolenMaatregel() As String
            Get
                Return Me.aanbevolenMaatregelField
            End Get
            Set
                Me.aanbevolenMaatregelField = value
                Me.RaisePropertyChanged("aanbevolenMaatregel")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=7)>  _
        Public Property asbesthoudend() As String
            Get
                Return Me.asbesthoudendField
            End Get
            Set
                Me.asbesthoudendField = value
                Me.RaisePropertyChanged("asbesthoudend")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=8)>  _
        Public Property toelichting() As String
            Get
                Return Me.toelichtingField
            End Get
            Set
                ' Like every setter in this file, it raises the event even when value equals the
                ' stored text, so a binding can see repeated notifications.
                Me.toelichtingField = value
                Me.RaisePropertyChanged("toelichting")
            End Set
        End Property
        
        ''' <summary>
        ''' A RaiseEvent with no subscribers does nothing in Visual Basic. The setters therefore
        ''' work the same whether or not anything is bound.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so that a derived class can raise the event for its own properties. The string
        ''' must match a property name exactly, or listeners keyed on that name will not refresh.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class InventarisatiePlaatselement
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private idField As String
        
        Private naamField As String
        
        ''' <summary>
        ''' Boolean fields start as False, and that default is a real value for the serializer. The
        ''' element is written only when isUitsluitingFieldSpecified is True.
        ''' </summary>
        Private isUitsluitingField As Boolean
        
        ''' <summary>
        ''' The presence flag for isUitsluiting. On writing, False means the isUitsluiting element
        ''' is left out entirely. On reading, XmlSerializer sets the flag to True when the element
        ''' appears in the input.
        ''' </summary>
        Private isUitsluitingFieldSpecified As Boolean
        
        Private toelichtingUitsluitingField As String
        
        '''<remarks/>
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
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property naam() As String
            Get
                Return Me.naamField
            End Get
            Set
                Me.naamField = value
                Me.RaisePropertyChanged("naam")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property isUitsluiting() As Boolean
            Get
                Return Me.isUitsluitingField
            End Get
            Set
                ' Assigning isUitsluiting does not touch the Specified flag. For example, setting
                ' True while isUitsluitingSpecified stays False produces XML with no isUitsluiting
                ' element at all, and a reader then sees the default False.
                Me.isUitsluitingField = value
                Me.RaisePropertyChanged("isUitsluiting")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property isUitsluitingSpecified() As Boolean
            Get
                ' XmlIgnore keeps this flag from becoming an element of its own. The serializer
                ' still reads it, by the name pattern, to decide whether isUitsluiting is written.
                Return Me.isUitsluitingFieldSpecified
            End Get
            Set
                Me.isUitsluitingFieldSpecified = value
                Me.RaisePropertyChanged("isUitsluitingSpecified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property toelichtingUitsluiting() As String
            Get
                Return Me.toelichtingUitsluitingField
            End Get
            Set
                Me.toelichtingUitsluitingField = value
                Me.RaisePropertyChanged("toelichtingUitsluiting")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class Advies
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Three optional Booleans follow, each paired with a Specified field that controls whether
        ''' its element is written. The pairs are independent, so any mix of present and absent
        ''' elements is possible.
        ''' </summary>
        Private nEN2991Field As Boolean
        
        ''' <summary>
        ''' For example, NEN2991 = False with this flag True writes an explicit false element. With
        ''' the flag False, nothing is written, and a reader leaves both NEN2991 and
        ''' NEN2991Specified False.
        ''' </summary>
        Private nEN2991FieldSpecified As Boolean
        
        Private inventarisatieTypeBField As Boolean
        
        Private inventarisatieTypeBFieldSpecified As Boolean
        
        Private inventarisatieVolledigField As Boolean
        
        Private inventarisatieVolledigFieldSpecified As Boolean
        
        Private toelichtingField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property NEN2991() As Boolean
            Get
                Return Me.nEN2991Field
            End Get
            Set
                ' Changing NEN2991 leaves NEN2991Specified unchanged, so callers building a
                ' message must set both properties for the value to appear.
                Me.nEN2991Field = value
                Me.RaisePropertyChanged("NEN2991")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property NEN2991Specified() As Boolean
            Get
                Return Me.nEN2991FieldSpecified
            End Get
            Set
                ' Raising an event for the flag as well lets a bound view show or hide the related
                ' input when presence changes, apart from changes to the value.
                Me.nEN2991FieldSpecified = value
                Me.RaisePropertyChanged("NEN2991Specified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property inventarisatieTypeB() As Boolean
            Get
                Return Me.inventarisatieTypeBField
            End Get
            Set
                Me.inventarisatieTypeBField = value
                Me.RaisePropertyChanged("inventarisatieTypeB")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property inventarisatieTypeBSpecified() As Boolean
            Get
                Return Me.inventarisatieTypeBFieldSpecified
            End Get
            Set
                Me.inventarisatieTypeBFieldSpecified = value
                Me.RaisePropertyChanged("inventarisatieTypeBSpecified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property inventarisatieVolledig() As Boolean
            Get
                Return Me.inventarisatieVolledigField
            End Get
            Set
                ' Follows the same pattern: an assignment here is serialized only if
                ' inventarisatieVolledigSpecified is True at write time.
                Me.inventarisatieVolledigField = value
                Me.RaisePropertyChanged("inventarisatieVolledig")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property inventarisatieVolledigSpecified() As Boolean
            Get
                Return Me.inventarisatieVolledigFieldSpecified
            End Get
            Set
                Me.inventarisatieVolledigFieldSpecified = value
                Me.RaisePropertyChanged("inventarisatieVolledigSpecified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property toelichting() As String
            Get
                Return Me.toelichtingField
            End Get
            Set
                ' A free-text element after the three flags (Order 3). Nothing omits it.
                Me.toelichtingField = value
                Me.RaisePropertyChanged("toelichting")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class Inventarisatie
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' An optional Boolean at Order 0. It is written only when geenBronnenFieldSpecified is
        ''' True, and it comes before advies, laboratorium and redenLaboratorium in the XML.
        ''' </summary>
        Private geenBronnenField As Boolean
        
        Private geenBronnenFieldSpecified As Boolean
        
        ''' <summary>
        ''' A nested Advies object written as one child element containing its own ordered children.
        ''' Nothing leaves the whole advies element out.
        ''' </summary>
        Private adviesField As Advies
        
        Private laboratoriumField As String
        
        Private redenLaboratoriumField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property geenBronnen() As Boolean
            Get
                Return Me.geenBronnenField
            End Get
            Set
                Me.geenBronnenField = value
                Me.RaisePropertyChanged("geenBronnen")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property geenBronnenSpecified() As Boolean
            Get
                Return Me.geenBronnenFieldSpecified
            End Get
            Set
                Me.geenBronnenFieldSpecified = value
                Me.RaisePropertyChanged("geenBronnenSpecified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property advies() As Advies
            Get
                Return Me.adviesField
            End Get
            Set
                ' Only replacing the Advies reference raises PropertyChanged here. Changing a
                ' property on the existing Advies instance raises that instance's own event, which
                ' listeners of this class do not receive.
                Me.adviesField = value
                Me.RaisePropertyChanged("advies")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property laboratorium() As String
            Get
                Return Me.laboratoriumField
            End Get
            Set
                ' Plain strings at Order 2 and 3. A Nothing value omits the element rather than
                ' writing an empty one.
                Me.laboratoriumField = value
                Me.RaisePropertyChanged("laboratorium")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property redenLaboratorium() As String
            Get
                Return Me.redenLaboratoriumField
            End Get
            Set
                Me.redenLaboratoriumField = value
                Me.RaisePropertyChanged("redenLaboratorium")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class InventarisatieGegevens
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds exactly one of three element choices at Order 0. XmlSerializer picks the element
        ''' name from the object's runtime type: Adres is written as adres, ComplexDeel as
        ''' complexDeel, and Perceel as perceel. When reading, the element name found selects which
        ''' type is created.
        ''' </summary>
        Private itemField As Object
        
        Private inventarisatieField As Inventarisatie
        
        ''' <summary>
        ''' These arrays are written with a wrapper element named after the property, holding one
        ''' child per item under the XmlArrayItem name. For example, two entries become one
        ''' plaatselementen element with two plaatselement children.
        ''' </summary>
        Private plaatselementenField() As InventarisatiePlaatselement
        
        Private brontypenField() As Brontype
        
        Private bronnenField() As InventarisatieBron
        
        Private monstersField() As Monster
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("adres", GetType(Adres), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("complexDeel", GetType(ComplexDeel), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("perceel", GetType(Perceel), Order:=0)>  _
        Public Property ComplexAddressOrPartInfo() As Object
            Get
                Return Me.itemField
            End Get
            Set
                ' The setter accepts any Object, and the type is checked only when serializing.
                ' Assigning, say, a String makes serialization throw an InvalidOperationException,
                ' because that type is not one of the three declared choices.
                Me.itemField = value
                Me.RaisePropertyChanged("ComplexAddressOrPartInfo")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property inventarisatie() As Inventarisatie
            Get
                Return Me.inventarisatieField
            End Get
            Set
                Me.inventarisatieField = value
                Me.RaisePropertyChanged("inventarisatie")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayAttribute(Order:=2),  _
         System.Xml.Serialization.XmlArrayItemAttribute("plaatselement", IsNullable:=false)>  _
        Public Property plaatselementen() As InventarisatiePlaatselement()
            Get
                ' Returns the stored array itself. Replacing an element in place, such as
                ' plaatselementen(0) = x, raises no PropertyChanged. Only assigning a new array
                ' through the setter does.
                Return Me.plaatselementenField
            End Get
            Set
                ' A Nothing array leaves out the wrapper element altogether, while an empty array
                ' writes an empty wrapper. With IsNullable False, Nothing entries inside the array
                ' are skipped rather than written as nil elements.
                Me.plaatselementenField = value
                Me.RaisePropertyChanged("plaatselementen")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayAttribute(Order:=3),  _
         System.Xml.Serialization.XmlArrayItemAttribute("brontype", IsNullable:=false)>  _
        Public Property brontypen() As Brontype()
            Get
                Return Me.brontypenField
            End Get
            Set
                ' The wrapper for this array sits at Order 3, after plaatselementen and before
                ' bronnen, whatever order the setters are called in.
                Me.brontypenField = value
                Me.RaisePropertyChanged("brontypen")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayAttribute(Order:=4),  _
         System.Xml.Serialization.XmlArrayItemAttribute("bron", IsNullable:=false)>  _
        Public Property bronnen() As InventarisatieBron()
            Get
                Return Me.bronnenField
            End Get
            Set
                Me.bronnenField = value
                ' Same wrapper rule as the other arrays. The element order is fixed by Order 4,
                ' not by when this array is assigned.
                Me.RaisePropertyChanged("bronnen")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayAttribute(Order:=5),  _
         System.Xml.Serialization.XmlArrayItemAttribute("monster", IsNullable:=false)>  _
        Public Property monsters() As Monster()
            Get
                Return Me.monstersField
            End Get
            Set
                ' The last ordered member (Order 5), so the monsters wrapper always comes after
                ' every other child element of this type.
                Me.monstersField = value
                Me.RaisePropertyChanged("monsters")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class Locaties
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Unlike InventarisatieGegevens, these arrays use XmlElement, so there is no wrapper. Each
        ''' item appears directly as a repeated adres element.
        ''' </summary>
        Private adresField() As Adres
        
        ''' <summary>
        ''' Every perceel element follows all adres elements because of Order 1. A Nothing or empty
        ''' array writes no elements, and reading input without any perceel element leaves this
        ''' property Nothing.
        ''' </summary>
        Private perceelField() As Perceel
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("adres", Order:=0)>  _
        Public Property adres() As Adres()
            Get
                Return Me.adresField
            End Get
            Set
                ' The adres and perceel arrays are independent: either can hold any number of
                ' items. Each setter raises an event only for its own property.
                Me.adresField = value
                Me.RaisePropertyChanged("adres")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("perceel", Order:=1)>  _
        Public Property perceel() As Perceel()
            Get
                Return Me.perceelField
            End Get
            Set
                Me.perceelField = value
                Me.RaisePropertyChanged("perceel")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
