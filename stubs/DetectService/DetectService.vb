' Replacement of the Détect laboratory web service (Labuitwisseling) on 127.0.0.1 over plain HTTP
' (basicHttpBinding). It keeps registered requests and the results and certificates stored for them
' in a folder, and answers with the "not yet available" fault while nothing is stored.
Imports System.IO
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports DalneRia.DetectWebserviceKoppeling

''' <summary>
''' Single is required because the constructor hands ServiceHost this object itself; WCF rejects a
''' given instance under any other mode.
''' </summary>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single)>
Public Class LocalDetectService
    Implements Labuitwisseling

    Private ReadOnly msData As String
    Private ReadOnly mHost As ServiceHost

    Public Sub New(ByVal DataFolder As String, ByVal Port As Integer)
        msData = DataFolder
        Address = "http://127.0.0.1:" & Port & "/Labuitwisseling.svc"
        mHost = New ServiceHost(Me, New Uri(Address))
        mHost.AddServiceEndpoint(GetType(Labuitwisseling), New BasicHttpBinding, "")
        mHost.Open()
    End Sub

    Public ReadOnly Property Address As String

    Public Sub Close()
        mHost.Close()
    End Sub

    ''' <summary>Stores the laboratory's result and certificate for a request.</summary>
    Public Sub SlaResultaatOp(ByVal AanvraagId As Guid, ByVal Resultaat As AnalyseResultaatDataResponse, ByVal Certificaat As Byte())
        ' Not a contract operation, so endpoint clients cannot call it; results appear only when
        ' in-process code stores them, and the result and certificate files each fault on their
        ' own until written.
        Using fs As FileStream = File.Create(Path.Combine(msData, AanvraagId.ToString & ".resultaat.xml"))
            Call New DataContractSerializer(GetType(AnalyseResultaatDataResponse)).WriteObject(fs, Resultaat)
        End Using
        File.WriteAllBytes(Path.Combine(msData, AanvraagId.ToString & ".pdf"), Certificaat)
    End Sub

    ''' <summary>The stored request, or Nothing.</summary>
    Public Function Aanvraag(ByVal AanvraagId As Guid) As AnalyseAanvraagRequest
        Dim lsFile As String = Path.Combine(msData, AanvraagId.ToString & ".aanvraag.xml")
        If Not File.Exists(lsFile) Then Return Nothing
        Using fs As FileStream = File.OpenRead(lsFile)
            Return New DataContractSerializer(GetType(AnalyseAanvraagRequest)).ReadObject(fs)
        End Using
    End Function

    Public Sub RegistreerAanvraag(ByVal request As AnalyseAanvraagRequest) Implements Labuitwisseling.RegistreerAanvraag
        Using fs As FileStream = File.Create(Path.Combine(msData, request.AanvraagId.ToString & ".aanvraag.xml"))
            Call New DataContractSerializer(GetType(AnalyseAanvraagRequest)).WriteObject(fs, request)
        End Using
    End Sub

    Public Function GetAnalyseResultaat(ByVal request As AnalyseResultaatRequest) As AnalyseResultaatDataResponse Implements Labuitwisseling.GetAnalyseResultaat
        Dim lsFile As String = Path.Combine(msData, request.AanvraagId.ToString & ".resultaat.xml")
        If Not File.Exists(lsFile) Then Throw New FaultException(Of AnalyseResultaatNogNietBeschikbaar)(New AnalyseResultaatNogNietBeschikbaar, "Analyseresultaat nog niet beschikbaar")
        Using fs As FileStream = File.OpenRead(lsFile)
            Return New DataContractSerializer(GetType(AnalyseResultaatDataResponse)).ReadObject(fs)
        End Using
    End Function

    Public Function GetCertificaat(ByVal request As AnalyseResultaatRequest) As Byte() Implements Labuitwisseling.GetCertificaat
        Dim lsFile As String = Path.Combine(msData, request.AanvraagId.ToString & ".pdf")
        If Not File.Exists(lsFile) Then Throw New FaultException(Of AnalyseResultaatNogNietBeschikbaar)(New AnalyseResultaatNogNietBeschikbaar, "Certificaat nog niet beschikbaar")
        Return File.ReadAllBytes(lsFile)
    End Function
End Class
