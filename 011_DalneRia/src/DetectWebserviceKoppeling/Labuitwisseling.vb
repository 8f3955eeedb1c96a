' WCF service contract for a lab exchange service: a client submits an analysis request, then
' fetches the analysis result and a certificate returned as raw bytes. Both retrieval calls take
' the same request type and declare the same fault, which a generated client raises as a
' FaultException of that fault type.
Option Strict On
Option Explicit On


Namespace DetectWebserviceKoppeling
    
    ''' <summary>
    ''' ConfigurationName links this contract to the endpoint entry with that name in the client
    ''' configuration, and Namespace sets the XML namespace of the messages, which must match the
    ''' service's namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="DetectWebserviceKoppeling.Labuitwisseling", [Namespace]:="http://labuitwisseling.detectbv.nl/v2.0")>  _
    Public Interface Labuitwisseling
        
        ''' <summary>
        ''' IsOneWay is not set, so this call still waits for the reply named by ReplyAction even
        ''' though it returns nothing.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://labuitwisseling.detectbv.nl/v2.0/Labuitwisseling/RegistreerAanvraag", ReplyAction:="http://labuitwisseling.detectbv.nl/v2.0/Labuitwisseling/RegistreerAanvraagResponse")>  _
        Sub RegistreerAanvraag(ByVal request As DalneRia.DetectWebserviceKoppeling.AnalyseAanvraagRequest)
        
        ''' <summary>
        ''' The fault detail uses a namespace different from the contract's, and it must match the
        ''' service's serialized fault for the typed fault to be recognised.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://labuitwisseling.detectbv.nl/v2.0/Labuitwisseling/GetAnalyseResultaat", ReplyAction:="http://labuitwisseling.detectbv.nl/v2.0/Labuitwisseling/GetAnalyseResultaatResponse"),  _
         System.ServiceModel.FaultContractAttribute(GetType(DalneRia.DetectWebserviceKoppeling.AnalyseResultaatNogNietBeschikbaar), Action:="http://labuitwisseling.detectbv.nl/v2.0/Labuitwisseling/GetAnalyseResultaatAnalyseResultaatN" & _ 
            "ogNietBeschikbaarFault", Name:="AnalyseResultaatNogNietBeschikbaar", [Namespace]:="http://schemas.datacontract.org/2004/07/DLink.Labuitwisseling.Contract")>  _
        Function GetAnalyseResultaat(ByVal request As DalneRia.DetectWebserviceKoppeling.AnalyseResultaatRequest) As DalneRia.DetectWebserviceKoppeling.AnalyseResultaatDataResponse
        
        ''' <summary>
        ''' Takes the same request type and declares the same fault as GetAnalyseResultaat, but
        ''' returns the certificate as a byte array instead of a data response.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://labuitwisseling.detectbv.nl/v2.0/Labuitwisseling/GetCertificaat", ReplyAction:="http://labuitwisseling.detectbv.nl/v2.0/Labuitwisseling/GetCertificaatResponse"),  _
         System.ServiceModel.FaultContractAttribute(GetType(DalneRia.DetectWebserviceKoppeling.AnalyseResultaatNogNietBeschikbaar), Action:="http://labuitwisseling.detectbv.nl/v2.0/Labuitwisseling/GetCertificaatAnalyseResultaatNog" & _ 
            "NietBeschikbaarFault", Name:="AnalyseResultaatNogNietBeschikbaar", [Namespace]:="http://schemas.datacontract.org/2004/07/DLink.Labuitwisseling.Contract")>  _
        Function GetCertificaat(ByVal request As DalneRia.DetectWebserviceKoppeling.AnalyseResultaatRequest) As Byte()
    End Interface
    
End Namespace
