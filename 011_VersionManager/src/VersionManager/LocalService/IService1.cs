#pragma warning disable 1591

namespace VersionManager.LocalService {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(ConfigurationName="LocalService.IService1")]
    public interface IService1 {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IService1/GetLatestVersions", ReplyAction="http://tempuri.org/IService1/GetLatestVersionsResponse")]
        System.Data.DataSet GetLatestVersions(string currentVersion);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IService1/GetLatestVersionsWithSubFolders", ReplyAction="http://tempuri.org/IService1/GetLatestVersionsWithSubFoldersResponse")]
        System.Data.DataSet GetLatestVersionsWithSubFolders(string currentVersion);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IService1/IsUpdateAvailable", ReplyAction="http://tempuri.org/IService1/IsUpdateAvailableResponse")]
        bool IsUpdateAvailable(string currentVersion);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IService1/IsUpdateAvailableForSubFolders", ReplyAction="http://tempuri.org/IService1/IsUpdateAvailableForSubFoldersResponse")]
        bool IsUpdateAvailableForSubFolders(string currentVersion);
    }
}
#pragma warning restore 1591
