' Declares the enumerations whose member names XmlSerializer writes and reads as XML text,
' together with the PortalServicePort contract through which WCF calls the portal service. Each of
' the nine operations takes one request wrapper, returns one response wrapper, is bound to its own
' SOAP action under the portal 1_1 namespace, and accepts any reply action. Every operation uses
' XmlSerializerFormat with SupportFaults, so a server fault whose detail is a GenericFault reaches
' the caller as a typed FaultException of GenericFault rather than a general one. Each operation
' also registers LAVSResponse, GegevensEigenaar, BasisBron and LAVSRequest as known types for its
' serializer. The ConfigurationName of the contract is the name that an endpoint entry in the
' application configuration must use to bind to this interface. ItemChoiceType and ItemsChoiceType
' set IncludeInSchema to false, so they are left out of any exported schema, while every other
' enum here is part of the portal or StUF schema.
Option Strict On
Option Explicit On

Imports System
Imports System.Xml.Serialization
Imports System.Xml.Schema

Namespace LAVSReference
    
    ''' <summary>
    ''' No member carries an XmlEnum attribute, so XmlSerializer writes and matches each member name
    ''' exactly, including case. Renaming Bv01 therefore changes the text on the wire, and incoming
    ''' text that matches no member makes deserialization fail. The implicit integer values follow
    ''' declaration order starting at Bv01 = 0, which gives Sa01 = 45, Sh01 = 46 and Tr01 = 53.
    ''' Reordering members changes these numbers but not the XML, and an unassigned Berichtcode
    ''' variable holds Bv01. Unlike the portal enums below, this type belongs to the StUF0301
    ''' namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.egem.nl/StUF/StUF0301")>  _
    Public Enum Berichtcode
        
        '''<remarks/>
        Bv01
        
        '''<remarks/>
        Bv02
        
        '''<remarks/>
        Bv03
        
        '''<remarks/>
        Bv04
        
        '''<remarks/>
        Di01
        
        '''<remarks/>
        Di02
        
        '''<remarks/>
        Du01
        
        '''<remarks/>
        Du02
        
        '''<remarks/>
        Fo01
        
        '''<remarks/>
        Fo02
        
        '''<remarks/>
        Fo03
        
        '''<remarks/>
        La01
        
        '''<remarks/>
        La02
        
        '''<remarks/>
        La03
        
        '''<remarks/>
        La04
        
        '''<remarks/>
        La05
        
        '''<remarks/>
        La06
        
        '''<remarks/>
        La07
        
        '''<remarks/>
        La08
        
        '''<remarks/>
        La09
        
        '''<remarks/>
        La10
        
        '''<remarks/>
        La11
        
        '''<remarks/>
        La12
        
        '''<remarks/>
        La13
        
        '''<remarks/>
        La14
        
        '''<remarks/>
        Lk01
        
        '''<remarks/>
        Lk02
        
        '''<remarks/>
        Lk03
        
        '''<remarks/>
        Lk04
        
        '''<remarks/>
        Lk05
        
        '''<remarks/>
        Lk06
        
        '''<remarks/>
        Lv01
        
        '''<remarks/>
        Lv02
        
        '''<remarks/>
        Lv03
        
        '''<remarks/>
        Lv04
        
        '''<remarks/>
        Lv05
        
        '''<remarks/>
        Lv06
        
        '''<remarks/>
        Lv07
        
        '''<remarks/>
        Lv08
        
        '''<remarks/>
        Lv09
        
        '''<remarks/>
        Lv10
        
        '''<remarks/>
        Lv11
        
        '''<remarks/>
        Lv12
        
        '''<remarks/>
        Lv13
        
        '''<remarks/>
        Lv14
        
        '''<remarks/>
        Sa01
        
        '''<remarks/>
        Sh01
        
        '''<remarks/>
        Sa02
        
        '''<remarks/>
        Sh02
        
        '''<remarks/>
        Sa03
        
        '''<remarks/>
        Sh03
        
        '''<remarks/>
        Sa04
        
        '''<remarks/>
        Sh04
        
        '''<remarks/>
        Tr01
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.interaccess.nl/ienm/lavs/portal/1_1", IncludeInSchema:=false)>  _
    Public Enum ItemChoiceType
        
        '''<remarks/>
        bron
        
        '''<remarks/>
        plaats
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.interaccess.nl/ienm/lavs/portal/1_1", IncludeInSchema:=false)>  _
    Public Enum ItemsChoiceType
        
        '''<remarks/>
        [error]
        
        '''<remarks/>
        referenceId
        
        '''<remarks/>
        success
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://www.interaccess.nl/ienm/lavs/portal/1_1", ConfigurationName:="LAVSReference.Porta"& _ 
        "lServicePort")>  _
    Public Interface PortalServicePort
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.interaccess.nl/ienm/lavs/portal/1_1/toevoegenMelding", ReplyAction:="*"),  _
         System.ServiceModel.FaultContractAttribute(GetType(GenericFault), Action:="http://www.interaccess.nl/ienm/lavs/portal/1_1/toevoegenMelding", Name:="GenericFault"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LAVSResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GegevensEigenaar)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(BasisBron)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LAVSRequest))>  _
        Function toevoegenMelding(ByVal request As toevoegenMeldingRequest1) As toevoegenMeldingResponse1
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.interaccess.nl/ienm/lavs/portal/1_1/bijwerkenInventarisatieZaak", ReplyAction:="*"),  _
         System.ServiceModel.FaultContractAttribute(GetType(GenericFault), Action:="http://www.interaccess.nl/ienm/lavs/portal/1_1/bijwerkenInventarisatieZaak", Name:="GenericFault"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LAVSResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GegevensEigenaar)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(BasisBron)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LAVSRequest))>  _
        Function bijwerkenInventarisatieZaak(ByVal request As bijwerkenInventarisatieZaakRequest1) As bijwerkenInventarisatieZaakResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.interaccess.nl/ienm/lavs/portal/1_1/toevoegenBijlage", ReplyAction:="*"),  _
         System.ServiceModel.FaultContractAttribute(GetType(GenericFault), Action:="http://www.interaccess.nl/ienm/lavs/portal/1_1/toevoegenBijlage", Name:="GenericFault"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LAVSResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GegevensEigenaar)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(BasisBron)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LAVSRequest))>  _
        Function toevoegenBijlage(ByVal request As toevoegenBijlageRequest1) As toevoegenBijlageResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.interaccess.nl/ienm/lavs/portal/1_1/statusOpvraging", ReplyAction:="*"),  _
         System.ServiceModel.FaultContractAttribute(GetType(GenericFault), Action:="http://www.interaccess.nl/ienm/lavs/portal/1_1/statusOpvraging", Name:="GenericFault"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LAVSResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GegevensEigenaar)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(BasisBron)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LAVSRequest))>  _
        Function statusOpvraging(ByVal request As statusOpvragingRequest1) As statusOpvragingResponse1
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.interaccess.nl/ienm/lavs/portal/1_1/opdrachtActie", ReplyAction:="*"),  _
         System.ServiceModel.FaultContractAttribute(GetType(GenericFault), Action:="http://www.interaccess.nl/ienm/lavs/portal/1_1/opdrachtActie", Name:="GenericFault"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LAVSResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GegevensEigenaar)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(BasisBron)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LAVSRequest))>  _
        Function opdrachtActie(ByVal request As opdrachtActieRequest1) As opdrachtActieResponse1
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.interaccess.nl/ienm/lavs/portal/1_1/bijwerkenVerwijderingZaak", ReplyAction:="*"),  _
         System.ServiceModel.FaultContractAttribute(GetType(GenericFault), Action:="http://www.interaccess.nl/ienm/lavs/portal/1_1/bijwerkenVerwijderingZaak", Name:="GenericFault"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LAVSResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GegevensEigenaar)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(BasisBron)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LAVSRequest))>  _
        Function bijwerkenVerwijderingZaak(ByVal request As bijwerkenVerwijderingZaakRequest1) As bijwerkenVerwijderingZaakResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.interaccess.nl/ienm/lavs/portal/1_1/bijwerkenEindmetingZaak", ReplyAction:="*"),  _
         System.ServiceModel.FaultContractAttribute(GetType(GenericFault), Action:="http://www.interaccess.nl/ienm/lavs/portal/1_1/bijwerkenEindmetingZaak", Name:="GenericFault"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LAVSResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GegevensEigenaar)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(BasisBron)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LAVSRequest))>  _
        Function bijwerkenEindmetingZaak(ByVal request As bijwerkenEindmetingZaakRequest1) As bijwerkenEindmetingZaakResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.interaccess.nl/ienm/lavs/portal/1_1/aanmakenAsbestproject", ReplyAction:="*"),  _
         System.ServiceModel.FaultContractAttribute(GetType(GenericFault), Action:="http://www.interaccess.nl/ienm/lavs/portal/1_1/aanmakenAsbestproject", Name:="GenericFault"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LAVSResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GegevensEigenaar)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(BasisBron)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LAVSRequest))>  _
        Function aanmakenAsbestproject(ByVal request As aanmakenAsbestprojectRequest1) As aanmakenAsbestprojectResponse1
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.interaccess.nl/ienm/lavs/portal/1_1/downloadAsbestproject", ReplyAction:="*"),  _
         System.ServiceModel.FaultContractAttribute(GetType(GenericFault), Action:="http://www.interaccess.nl/ienm/lavs/portal/1_1/downloadAsbestproject", Name:="GenericFault"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LAVSResponse)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(GegevensEigenaar)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(BasisBron)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(LAVSRequest))>  _
        Function downloadAsbestproject(ByVal request As downloadAsbestprojectRequest1) As downloadAsbestprojectResponse1
    End Interface
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Enum activiteitType
        
        '''<remarks/>
        VOORWAARDELIJK_AANNEMEN
        
        '''<remarks/>
        AANNEMEN
        
        '''<remarks/>
        AFWIJZEN
        
        '''<remarks/>
        OPLEVEREN
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Enum adresOfPerceelType
        
        '''<remarks/>
        ADRES
        
        '''<remarks/>
        PERCEEL
        
        '''<remarks/>
        COMPLEX
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Enum gegevensEigenaarType
        
        '''<remarks/>
        IK
        
        '''<remarks/>
        BEDRIJF
        
        '''<remarks/>
        PARTICULIER
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Enum geslachtType
        
        '''<remarks/>
        MAN
        
        '''<remarks/>
        VROUW
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Enum locatieType
        
        '''<remarks/>
        AGRARISCHE_BEDRIJFSGEBOUWEN
        
        '''<remarks/>
        FABRIEK
        
        '''<remarks/>
        FLATS
        
        '''<remarks/>
        KANTOOR
        
        '''<remarks/>
        OVERIGE
        
        '''<remarks/>
        SCHOOL
        
        '''<remarks/>
        WONING
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Enum meldingType
        
        '''<remarks/>
        INVENTARISATIE
        
        '''<remarks/>
        VERWIJDERING
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Enum projectType
        
        '''<remarks/>
        ASBEST
    End Enum
    
End Namespace
