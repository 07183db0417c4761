#pragma warning disable 1591

namespace VersionManager.LocalService {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public partial class Service1Client : System.ServiceModel.ClientBase<VersionManager.LocalService.IService1>, VersionManager.LocalService.IService1 {
        
        public Service1Client() {
        }
        
        public Service1Client(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public Service1Client(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public Service1Client(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public Service1Client(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        public System.Data.DataSet GetLatestVersions(string currentVersion) {
            return base.Channel.GetLatestVersions(currentVersion);
        }
        
        public System.Data.DataSet GetLatestVersionsWithSubFolders(string currentVersion) {
            return base.Channel.GetLatestVersionsWithSubFolders(currentVersion);
        }
        
        public bool IsUpdateAvailable(string currentVersion) {
            return base.Channel.IsUpdateAvailable(currentVersion);
        }
        
        public bool IsUpdateAvailableForSubFolders(string currentVersion) {
            return base.Channel.IsUpdateAvailableForSubFolders(currentVersion);
        }
    }
}
#pragma warning restore 1591
