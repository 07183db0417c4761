' Client-side WCF service contract for checking whether a newer version exists and for fetching
' the latest versions. Each request sends the caller's current version string. There are two pairs
' of operations, a plain one and a sub-folder variant, and each pair has a Boolean check and a
' DataSet fetch. Option Strict forbids implicit narrowing conversions in this file.
Option Strict On
Option Explicit On


Namespace ServiceReference1
    
    ''' <summary>
    ''' The ConfigurationName must equal the contract name given in the client endpoint
    ''' configuration. Otherwise the proxy cannot find its endpoint.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="ServiceReference1.IService1")>  _
    Public Interface IService1
        
        ''' <summary>
        ''' The Action and ReplyAction strings must match the server's exactly, or the calls fail to
        ''' dispatch.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetLatestVersions", ReplyAction:="http://tempuri.org/IService1/GetLatestVersionsResponse")>  _
        Function GetLatestVersions(ByVal currentVersion As String) As System.Data.DataSet
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/GetLatestVersionsWithSubFolders", ReplyAction:="http://tempuri.org/IService1/GetLatestVersionsWithSubFoldersResponse")>  _
        Function GetLatestVersionsWithSubFolders(ByVal currentVersion As String) As System.Data.DataSet
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/IsUpdateAvailable", ReplyAction:="http://tempuri.org/IService1/IsUpdateAvailableResponse")>  _
        Function IsUpdateAvailable(ByVal currentVersion As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IService1/IsUpdateAvailableForSubFolders", ReplyAction:="http://tempuri.org/IService1/IsUpdateAvailableForSubFoldersResponse")>  _
        Function IsUpdateAvailableForSubFolders(ByVal currentVersion As String) As Boolean
    End Interface
    
End Namespace
