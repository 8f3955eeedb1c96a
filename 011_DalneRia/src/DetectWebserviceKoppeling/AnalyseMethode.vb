' Lists the analysis methods of the lab web service contract, each with a fixed integer value;
' GetAnalyseMethodeFromEnum turns these into a name list.
Imports System.Runtime.Serialization

Namespace DetectWebserviceKoppeling
    
    ''' <summary>
    ''' The data contract name and namespace must match the service for values to be recognised.
    ''' Each member carries EnumMemberAttribute without a Value, so members travel by name rather
    ''' than number.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AnalyseMethode", [Namespace]:="http://schemas.datacontract.org/2004/07/DLink.Labuitwisseling.Contract")>  _
    Public Enum AnalyseMethode As Integer
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        NEN5896Materiaal = 0
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ISO14966Materiaal = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ISO14966Lucht = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ISO14966Kleef = 3
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ISO1600027Kleef = 4
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        NEN5896GrondZand = 5
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ISO14966KeramischCristobaliet = 6
    End Enum
    
End Namespace
