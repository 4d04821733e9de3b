' Declares the client contract for a SOAP service with two operations, WSCall and CheckVersion,
' each sending one request message object and returning one response object.
Option Strict On
Option Explicit On


Namespace KNVWebserviceV2
    ''' <summary>
    ''' ConfigurationName is the name that endpoint entries in the application configuration must
    ''' use to bind to this contract.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://ws.pcbis.de/", ConfigurationName:="KNVWebserviceV2.KNVWebServicePortType")>  _
    Public Interface KNVWebServicePortType
        
        ''' <summary>
        ''' Action selects the operation on the wire, ReplyAction "*" accepts a reply with any
        ''' action, and SupportFaults lets XmlSerializer read SOAP faults too.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="urn:WSCall", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function WSCall(ByVal request As LiBraSBiblio.KNVWebserviceV2.WSCallRequest) As LiBraSBiblio.KNVWebserviceV2.WSCallResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="urn:CheckVersion", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function CheckVersion(ByVal request As LiBraSBiblio.KNVWebserviceV2.CheckVersionRequest) As LiBraSBiblio.KNVWebserviceV2.CheckVersionResponse
    End Interface
End Namespace
