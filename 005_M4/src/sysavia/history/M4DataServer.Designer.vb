Namespace sysavia.history

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub ActivateLicenseKeyCompletedEventHandler(ByVal sender As Object, ByVal e As ActivateLicenseKeyCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub ClearAlertsCompletedEventHandler(ByVal sender As Object, ByVal e As ClearAlertsCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub CreateLicenseKeyCompletedEventHandler(ByVal sender As Object, ByVal e As CreateLicenseKeyCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub DeincrementLicenseKeyCompletedEventHandler(ByVal sender As Object, ByVal e As DeincrementLicenseKeyCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub GetActivationsRemainingCompletedEventHandler(ByVal sender As Object, ByVal e As GetActivationsRemainingCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub GetAlertsCompletedEventHandler(ByVal sender As Object, ByVal e As GetAlertsCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub GetUserDataCompletedEventHandler(ByVal sender As Object, ByVal e As GetUserDataCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub IsTrialModeCompletedEventHandler(ByVal sender As Object, ByVal e As IsTrialModeCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub ListAllUserKeysCompletedEventHandler(ByVal sender As Object, ByVal e As ListAllUserKeysCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub ListUserDataCompletedEventHandler(ByVal sender As Object, ByVal e As ListUserDataCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub MarkLicenseAsPaidCompletedEventHandler(ByVal sender As Object, ByVal e As MarkLicenseAsPaidCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub RemoveUserCompletedEventHandler(ByVal sender As Object, ByVal e As RemoveUserCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub SetUserDataCompletedEventHandler(ByVal sender As Object, ByVal e As SetUserDataCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")> _
    Public Delegate Sub ValidateLicenseKeyCompletedEventHandler(ByVal sender As Object, ByVal e As ValidateLicenseKeyCompletedEventArgs)

End Namespace
