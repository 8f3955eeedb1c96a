Option Strict On
Option Explicit On

Namespace LAVSReference

    ''' <summary>
    ''' Base type of every request: the control data (Stuurgegevens) come first, then the
    ''' derived request's own elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StatusOpvragingRequest)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DownloadAsbestprojectRequest)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AanmakenAsbestprojectRequest)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OpdrachtActieRequest)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BijwerkenInventarisatieZaakRequest)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ToevoegenBijlageRequest)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ToevoegenMeldingRequest)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BijwerkenVerwijderingZaakRequest)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BijwerkenEindmetingZaakRequest)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class LAVSRequest

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property stuurgegevens() As Stuurgegevens
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class StatusOpvragingRequest
        Inherits LAVSRequest

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property zaak() As zaakIdentifier

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property berichtIdentificatie() As Integer
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class DownloadAsbestprojectRequest
        Inherits LAVSRequest

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property project() As projectIdentifier
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class AanmakenAsbestprojectRequest
        Inherits LAVSRequest

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property projectGegevens() As ProjectGegevens
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class OpdrachtActieRequest
        Inherits LAVSRequest

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property zaak() As zaakIdentifier

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property activiteit() As activiteitType

        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property toelichtingOpdrachtnemer() As String
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class BijwerkenInventarisatieZaakRequest
        Inherits LAVSRequest

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property zaak() As zaakIdentifier

        <System.Xml.Serialization.XmlElementAttribute("inventarisatieGegevens", Order:=1)>  _
        Public Property inventarisatieGegevens() As InventarisatieGegevens()
    End Class

    ''' <summary>
    ''' ComplexAddressOrPartInfo takes an array of Adres, ComplexDeel, BijlageAdressen or
    ''' BijlageComplexDelen; the runtime type of each entry picks its element name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class ToevoegenBijlageRequest
        Inherits LAVSRequest

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property zaak() As zaakIdentifier

        <System.Xml.Serialization.XmlElementAttribute("adres", GetType(Adres), Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute("complexDeel", GetType(ComplexDeel), Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute("adressen", GetType(BijlageAdressen), Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute("complexDelen", GetType(BijlageComplexDelen), Order:=1)>  _
        Public Property ComplexAddressOrPartInfo() As Object()

        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property bestandsnaam() As String

        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property titel() As String

        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property documentType() As String

        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>  _
        Public Property contentType() As String

        <System.Xml.Serialization.XmlElementAttribute(Order:=6, DataType:="base64Binary")>  _
        Public Property bijlage() As Byte()

        <System.Xml.Serialization.XmlElementAttribute(Order:=7)>  _
        Public Property bronNaam() As String
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class ToevoegenMeldingRequest
        Inherits LAVSRequest

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property zaak() As zaakIdentifier

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property melding() As Melding
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class BijwerkenVerwijderingZaakRequest
        Inherits LAVSRequest

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property zaak() As zaakIdentifier

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property verwijderingGegevens() As VerwijderingGegevens
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class BijwerkenEindmetingZaakRequest
        Inherits LAVSRequest

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property zaak() As zaakIdentifier

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property eindmetingGegevens() As EindmetingGegevens
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class BijlageAdressen

        <System.Xml.Serialization.XmlElementAttribute("adres", Order:=0)>  _
        Public Property adres() As Adres()
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class BijlageComplexDelen

        <System.Xml.Serialization.XmlElementAttribute("complexDeel", Order:=0)>  _
        Public Property complexDeel() As ComplexDeel()
    End Class

    ''' <summary>
    ''' Item holds the project location; adresOfPerceel of the project tells which kind.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class ProjectGegevens

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property project() As Project

        <System.Xml.Serialization.XmlElementAttribute("adres", GetType(Adres), Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute("complex", GetType(Complex), Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute("perceel", GetType(Perceel), Order:=1)>  _
        Public Property Item() As Object
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class Project

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property projectType() As projectType

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property projectKenmerk() As String

        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property calamiteit() As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property adresOfPerceel() As adresOfPerceelType

        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property inGebruik() As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>  _
        Public Property contactProjecteigenaar() As String

        <System.Xml.Serialization.XmlElementAttribute(Order:=6)>  _
        Public Property anderCoordinator() As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Order:=7)>  _
        Public Property gegevensEigenaar() As gegevensEigenaarType

        <System.Xml.Serialization.XmlElementAttribute(Order:=8)>  _
        Public Property locatieType() As locatieType
    End Class

    ''' <summary>
    ''' Cadastral parcel as a location. The code sets no member of it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class Perceel
    End Class

    ''' <summary>
    ''' Final measurement of a removal case. The code sets no member of it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class Eindmeting
    End Class

    ''' <summary>
    ''' Place element of a final measurement. The code sets no member of it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1")>  _
    Public Class EindmetingPlaatselement
    End Class

    ''' <summary>
    ''' The StUF control-data variants named in Stuurgegevens' XmlInclude list; they add no elements.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLa01 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLa02 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLa03 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLa04 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLa05 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLa06 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLa07 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLa08 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLa09 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLa10 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLa11 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLa12 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLa13 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLa14 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLk01 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLk01Lk05 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLk02 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLk02Lk06 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLk03 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLk04 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLk05 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLk06 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLv01 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLv02 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLv03 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLv04 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLv05 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLv06 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLv07 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLv08 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLv09 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLv10 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLv11 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLv12 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLv13 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensLv14 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensSa01 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensSa02 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensSa03 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensSa04 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensSh01 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensSh02 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensSh03 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensSh04 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensDi01 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensDi02 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensDu01 : Inherits Stuurgegevens : End Class
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.egem.nl/StUF/StUF0301")> Public Class StuurgegevensDu02 : Inherits Stuurgegevens : End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class toevoegenMeldingRequest1

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1", Order:=0)>  _
        Public toevoegenMeldingRequest As LAVSReference.ToevoegenMeldingRequest

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal toevoegenMeldingRequest As LAVSReference.ToevoegenMeldingRequest)
            MyBase.New
            Me.toevoegenMeldingRequest = toevoegenMeldingRequest
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class toevoegenMeldingResponse1

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1", Order:=0)>  _
        Public toevoegenMeldingResponse As LAVSReference.ToevoegenMeldingResponse

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal toevoegenMeldingResponse As LAVSReference.ToevoegenMeldingResponse)
            MyBase.New
            Me.toevoegenMeldingResponse = toevoegenMeldingResponse
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class bijwerkenInventarisatieZaakRequest1

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1", Order:=0)>  _
        Public bijwerkenInventarisatieZaakRequest As LAVSReference.BijwerkenInventarisatieZaakRequest

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal bijwerkenInventarisatieZaakRequest As LAVSReference.BijwerkenInventarisatieZaakRequest)
            MyBase.New
            Me.bijwerkenInventarisatieZaakRequest = bijwerkenInventarisatieZaakRequest
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class bijwerkenInventarisatieZaakResponse

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1", Order:=0)>  _
        Public bijwerkenInventarisatieZaakResponse As LAVSReference.LAVSResponse

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal bijwerkenInventarisatieZaakResponse As LAVSReference.LAVSResponse)
            MyBase.New
            Me.bijwerkenInventarisatieZaakResponse = bijwerkenInventarisatieZaakResponse
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class toevoegenBijlageRequest1

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1", Order:=0)>  _
        Public toevoegenBijlageRequest As LAVSReference.ToevoegenBijlageRequest

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal toevoegenBijlageRequest As LAVSReference.ToevoegenBijlageRequest)
            MyBase.New
            Me.toevoegenBijlageRequest = toevoegenBijlageRequest
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class toevoegenBijlageResponse

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1", Order:=0)>  _
        Public toevoegenBijlageResponse As LAVSReference.LAVSResponse

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal toevoegenBijlageResponse As LAVSReference.LAVSResponse)
            MyBase.New
            Me.toevoegenBijlageResponse = toevoegenBijlageResponse
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class statusOpvragingRequest1

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1", Order:=0)>  _
        Public statusOpvragingRequest As LAVSReference.StatusOpvragingRequest

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal statusOpvragingRequest As LAVSReference.StatusOpvragingRequest)
            MyBase.New
            Me.statusOpvragingRequest = statusOpvragingRequest
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class statusOpvragingResponse1

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1", Order:=0)>  _
        Public statusOpvragingResponse As LAVSReference.StatusOpvragingResponse

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal statusOpvragingResponse As LAVSReference.StatusOpvragingResponse)
            MyBase.New
            Me.statusOpvragingResponse = statusOpvragingResponse
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class opdrachtActieRequest1

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1", Order:=0)>  _
        Public opdrachtActieRequest As LAVSReference.OpdrachtActieRequest

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal opdrachtActieRequest As LAVSReference.OpdrachtActieRequest)
            MyBase.New
            Me.opdrachtActieRequest = opdrachtActieRequest
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class opdrachtActieResponse1

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1", Order:=0)>  _
        Public opdrachtActieResponse As LAVSReference.OpdrachtActieResponse

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal opdrachtActieResponse As LAVSReference.OpdrachtActieResponse)
            MyBase.New
            Me.opdrachtActieResponse = opdrachtActieResponse
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class bijwerkenVerwijderingZaakRequest1

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1", Order:=0)>  _
        Public bijwerkenVerwijderingZaakRequest As LAVSReference.BijwerkenVerwijderingZaakRequest

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal bijwerkenVerwijderingZaakRequest As LAVSReference.BijwerkenVerwijderingZaakRequest)
            MyBase.New
            Me.bijwerkenVerwijderingZaakRequest = bijwerkenVerwijderingZaakRequest
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class bijwerkenVerwijderingZaakResponse

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1", Order:=0)>  _
        Public bijwerkenVerwijderingZaakResponse As LAVSReference.LAVSResponse

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal bijwerkenVerwijderingZaakResponse As LAVSReference.LAVSResponse)
            MyBase.New
            Me.bijwerkenVerwijderingZaakResponse = bijwerkenVerwijderingZaakResponse
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class bijwerkenEindmetingZaakRequest1

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1", Order:=0)>  _
        Public bijwerkenEindmetingZaakRequest As LAVSReference.BijwerkenEindmetingZaakRequest

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal bijwerkenEindmetingZaakRequest As LAVSReference.BijwerkenEindmetingZaakRequest)
            MyBase.New
            Me.bijwerkenEindmetingZaakRequest = bijwerkenEindmetingZaakRequest
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class bijwerkenEindmetingZaakResponse

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1", Order:=0)>  _
        Public bijwerkenEindmetingZaakResponse As LAVSReference.LAVSResponse

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal bijwerkenEindmetingZaakResponse As LAVSReference.LAVSResponse)
            MyBase.New
            Me.bijwerkenEindmetingZaakResponse = bijwerkenEindmetingZaakResponse
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class aanmakenAsbestprojectRequest1

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1", Order:=0)>  _
        Public aanmakenAsbestprojectRequest As LAVSReference.AanmakenAsbestprojectRequest

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal aanmakenAsbestprojectRequest As LAVSReference.AanmakenAsbestprojectRequest)
            MyBase.New
            Me.aanmakenAsbestprojectRequest = aanmakenAsbestprojectRequest
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class aanmakenAsbestprojectResponse1

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1", Order:=0)>  _
        Public aanmakenAsbestprojectResponse As LAVSReference.AanmakenAsbestprojectResponse

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal aanmakenAsbestprojectResponse As LAVSReference.AanmakenAsbestprojectResponse)
            MyBase.New
            Me.aanmakenAsbestprojectResponse = aanmakenAsbestprojectResponse
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class downloadAsbestprojectRequest1

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1", Order:=0)>  _
        Public downloadAsbestprojectRequest As LAVSReference.DownloadAsbestprojectRequest

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal downloadAsbestprojectRequest As LAVSReference.DownloadAsbestprojectRequest)
            MyBase.New
            Me.downloadAsbestprojectRequest = downloadAsbestprojectRequest
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class downloadAsbestprojectResponse1

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://www.interaccess.nl/ienm/lavs/portal/1_1", Order:=0)>  _
        Public downloadAsbestprojectResponse As LAVSReference.DownloadAsbestprojectResponse

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal downloadAsbestprojectResponse As LAVSReference.DownloadAsbestprojectResponse)
            MyBase.New
            Me.downloadAsbestprojectResponse = downloadAsbestprojectResponse
        End Sub
    End Class

    ''' <summary>
    ''' WCF client of the portal. Each public method wraps its request in the message contract,
    ''' sends it through the channel and returns the unwrapped response.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class PortalServicePortClient
        Inherits System.ServiceModel.ClientBase(Of LAVSReference.PortalServicePort)
        Implements LAVSReference.PortalServicePort

        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function LAVSReference_PortalServicePort_toevoegenMelding(ByVal request As LAVSReference.toevoegenMeldingRequest1) As LAVSReference.toevoegenMeldingResponse1 Implements LAVSReference.PortalServicePort.toevoegenMelding
            Return MyBase.Channel.toevoegenMelding(request)
        End Function

        Public Function toevoegenMelding(ByVal toevoegenMeldingRequest1 As LAVSReference.ToevoegenMeldingRequest) As LAVSReference.ToevoegenMeldingResponse
            Dim inValue As LAVSReference.toevoegenMeldingRequest1 = New LAVSReference.toevoegenMeldingRequest1(toevoegenMeldingRequest1)
            Dim retVal As LAVSReference.toevoegenMeldingResponse1 = CType(Me, LAVSReference.PortalServicePort).toevoegenMelding(inValue)
            Return retVal.toevoegenMeldingResponse
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function LAVSReference_PortalServicePort_bijwerkenInventarisatieZaak(ByVal request As LAVSReference.bijwerkenInventarisatieZaakRequest1) As LAVSReference.bijwerkenInventarisatieZaakResponse Implements LAVSReference.PortalServicePort.bijwerkenInventarisatieZaak
            Return MyBase.Channel.bijwerkenInventarisatieZaak(request)
        End Function

        Public Function bijwerkenInventarisatieZaak(ByVal bijwerkenInventarisatieZaakRequest1 As LAVSReference.BijwerkenInventarisatieZaakRequest) As LAVSReference.LAVSResponse
            Dim inValue As LAVSReference.bijwerkenInventarisatieZaakRequest1 = New LAVSReference.bijwerkenInventarisatieZaakRequest1(bijwerkenInventarisatieZaakRequest1)
            Dim retVal As LAVSReference.bijwerkenInventarisatieZaakResponse = CType(Me, LAVSReference.PortalServicePort).bijwerkenInventarisatieZaak(inValue)
            Return retVal.bijwerkenInventarisatieZaakResponse
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function LAVSReference_PortalServicePort_toevoegenBijlage(ByVal request As LAVSReference.toevoegenBijlageRequest1) As LAVSReference.toevoegenBijlageResponse Implements LAVSReference.PortalServicePort.toevoegenBijlage
            Return MyBase.Channel.toevoegenBijlage(request)
        End Function

        Public Function toevoegenBijlage(ByVal toevoegenBijlageRequest1 As LAVSReference.ToevoegenBijlageRequest) As LAVSReference.LAVSResponse
            Dim inValue As LAVSReference.toevoegenBijlageRequest1 = New LAVSReference.toevoegenBijlageRequest1(toevoegenBijlageRequest1)
            Dim retVal As LAVSReference.toevoegenBijlageResponse = CType(Me, LAVSReference.PortalServicePort).toevoegenBijlage(inValue)
            Return retVal.toevoegenBijlageResponse
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function LAVSReference_PortalServicePort_statusOpvraging(ByVal request As LAVSReference.statusOpvragingRequest1) As LAVSReference.statusOpvragingResponse1 Implements LAVSReference.PortalServicePort.statusOpvraging
            Return MyBase.Channel.statusOpvraging(request)
        End Function

        Public Function statusOpvraging(ByVal statusOpvragingRequest1 As LAVSReference.StatusOpvragingRequest) As LAVSReference.StatusOpvragingResponse
            Dim inValue As LAVSReference.statusOpvragingRequest1 = New LAVSReference.statusOpvragingRequest1(statusOpvragingRequest1)
            Dim retVal As LAVSReference.statusOpvragingResponse1 = CType(Me, LAVSReference.PortalServicePort).statusOpvraging(inValue)
            Return retVal.statusOpvragingResponse
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function LAVSReference_PortalServicePort_opdrachtActie(ByVal request As LAVSReference.opdrachtActieRequest1) As LAVSReference.opdrachtActieResponse1 Implements LAVSReference.PortalServicePort.opdrachtActie
            Return MyBase.Channel.opdrachtActie(request)
        End Function

        Public Function opdrachtActie(ByVal opdrachtActieRequest1 As LAVSReference.OpdrachtActieRequest) As LAVSReference.OpdrachtActieResponse
            Dim inValue As LAVSReference.opdrachtActieRequest1 = New LAVSReference.opdrachtActieRequest1(opdrachtActieRequest1)
            Dim retVal As LAVSReference.opdrachtActieResponse1 = CType(Me, LAVSReference.PortalServicePort).opdrachtActie(inValue)
            Return retVal.opdrachtActieResponse
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function LAVSReference_PortalServicePort_bijwerkenVerwijderingZaak(ByVal request As LAVSReference.bijwerkenVerwijderingZaakRequest1) As LAVSReference.bijwerkenVerwijderingZaakResponse Implements LAVSReference.PortalServicePort.bijwerkenVerwijderingZaak
            Return MyBase.Channel.bijwerkenVerwijderingZaak(request)
        End Function

        Public Function bijwerkenVerwijderingZaak(ByVal bijwerkenVerwijderingZaakRequest1 As LAVSReference.BijwerkenVerwijderingZaakRequest) As LAVSReference.LAVSResponse
            Dim inValue As LAVSReference.bijwerkenVerwijderingZaakRequest1 = New LAVSReference.bijwerkenVerwijderingZaakRequest1(bijwerkenVerwijderingZaakRequest1)
            Dim retVal As LAVSReference.bijwerkenVerwijderingZaakResponse = CType(Me, LAVSReference.PortalServicePort).bijwerkenVerwijderingZaak(inValue)
            Return retVal.bijwerkenVerwijderingZaakResponse
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function LAVSReference_PortalServicePort_bijwerkenEindmetingZaak(ByVal request As LAVSReference.bijwerkenEindmetingZaakRequest1) As LAVSReference.bijwerkenEindmetingZaakResponse Implements LAVSReference.PortalServicePort.bijwerkenEindmetingZaak
            Return MyBase.Channel.bijwerkenEindmetingZaak(request)
        End Function

        Public Function bijwerkenEindmetingZaak(ByVal bijwerkenEindmetingZaakRequest1 As LAVSReference.BijwerkenEindmetingZaakRequest) As LAVSReference.LAVSResponse
            Dim inValue As LAVSReference.bijwerkenEindmetingZaakRequest1 = New LAVSReference.bijwerkenEindmetingZaakRequest1(bijwerkenEindmetingZaakRequest1)
            Dim retVal As LAVSReference.bijwerkenEindmetingZaakResponse = CType(Me, LAVSReference.PortalServicePort).bijwerkenEindmetingZaak(inValue)
            Return retVal.bijwerkenEindmetingZaakResponse
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function LAVSReference_PortalServicePort_aanmakenAsbestproject(ByVal request As LAVSReference.aanmakenAsbestprojectRequest1) As LAVSReference.aanmakenAsbestprojectResponse1 Implements LAVSReference.PortalServicePort.aanmakenAsbestproject
            Return MyBase.Channel.aanmakenAsbestproject(request)
        End Function

        Public Function aanmakenAsbestproject(ByVal aanmakenAsbestprojectRequest1 As LAVSReference.AanmakenAsbestprojectRequest) As LAVSReference.AanmakenAsbestprojectResponse
            Dim inValue As LAVSReference.aanmakenAsbestprojectRequest1 = New LAVSReference.aanmakenAsbestprojectRequest1(aanmakenAsbestprojectRequest1)
            Dim retVal As LAVSReference.aanmakenAsbestprojectResponse1 = CType(Me, LAVSReference.PortalServicePort).aanmakenAsbestproject(inValue)
            Return retVal.aanmakenAsbestprojectResponse
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function LAVSReference_PortalServicePort_downloadAsbestproject(ByVal request As LAVSReference.downloadAsbestprojectRequest1) As LAVSReference.downloadAsbestprojectResponse1 Implements LAVSReference.PortalServicePort.downloadAsbestproject
            Return MyBase.Channel.downloadAsbestproject(request)
        End Function

        Public Function downloadAsbestproject(ByVal downloadAsbestprojectRequest1 As LAVSReference.DownloadAsbestprojectRequest) As LAVSReference.DownloadAsbestprojectResponse
            Dim inValue As LAVSReference.downloadAsbestprojectRequest1 = New LAVSReference.downloadAsbestprojectRequest1(downloadAsbestprojectRequest1)
            Dim retVal As LAVSReference.downloadAsbestprojectResponse1 = CType(Me, LAVSReference.PortalServicePort).downloadAsbestproject(inValue)
            Return retVal.downloadAsbestprojectResponse
        End Function
    End Class
End Namespace
