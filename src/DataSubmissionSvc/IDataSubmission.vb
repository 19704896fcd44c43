' Declares a WCF service contract with a single operation that returns an integer schema revision,
' plus a channel interface joining that contract with IClientChannel so one proxy object can both
' call the operation and be opened, closed or disposed.
Option Strict On
Option Explicit On


Namespace DataSubmissionSvc
    
    ''' <summary>
    ''' ConfigurationName is the contract name that client endpoint configuration must match.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="DataSubmissionSvc.IDataSubmission")>  _
    Public Interface IDataSubmission
        
        ''' <summary>
        ''' The Action and ReplyAction URIs must match the service's operation, or its messages will
        ''' not be matched.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IDataSubmission/GetSchemaRevision", ReplyAction:="http://tempuri.org/IDataSubmission/GetSchemaRevisionResponse")>  _
        Function GetSchemaRevision() As Integer
    End Interface
    
    ''' <summary>
    ''' The channel type that WebChannelFactory creates: the contract joined with IClientChannel.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Interface IDataSubmissionChannel
        Inherits DataSubmissionSvc.IDataSubmission, System.ServiceModel.IClientChannel
    End Interface
End Namespace
