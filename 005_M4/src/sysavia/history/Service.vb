' Wraps a remote SOAP service reached over HTTP that creates, activates, checks and removes
' license keys, and stores per-key user data and alerts. Each remote operation is offered two
' ways: a blocking method and an event-based asynchronous pair. A blocking method packs its
' arguments into an object array in the order the operation expects, calls the base Invoke by
' operation name, and casts the first returned element to its declared type. An Async method
' caches a completion delegate in a private field and hands it to InvokeAsync with the same
' argument array; that delegate then raises the matching Completed event. The constructor reads
' the endpoint from application settings, and the shadowed Url and UseDefaultCredentials
' properties share one flag that decides whether default credentials stay on when the endpoint
' moves away from the local machine.
Imports System.Web.Services

Namespace sysavia.history
''' <summary>
''' The binding attribute names the SOAP binding these operations belong to. XmlInclude of Object()
''' lets the XML serializer handle the untyped object arrays that ListAllUserKeys and ListUserData
''' return.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://tempuri.org/"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Object()))>  _
Public Class Service
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

    ''' <summary>
    ''' Each OperationCompleted field holds the delegate handed to InvokeAsync for one operation. It
    ''' stays Nothing until that operation is first called asynchronously, and the same delegate is
    ''' reused for every later call of that operation.
    ''' </summary>
    Private CreateLicenseKeyOperationCompleted As System.Threading.SendOrPostCallback

    Private ActivateLicenseKeyOperationCompleted As System.Threading.SendOrPostCallback

    Private DeincrementLicenseKeyOperationCompleted As System.Threading.SendOrPostCallback

    Private GetActivationsRemainingOperationCompleted As System.Threading.SendOrPostCallback

    Private IsTrialModeOperationCompleted As System.Threading.SendOrPostCallback

    Private MarkLicenseAsPaidOperationCompleted As System.Threading.SendOrPostCallback

    Private ValidateLicenseKeyOperationCompleted As System.Threading.SendOrPostCallback

    Private RemoveUserOperationCompleted As System.Threading.SendOrPostCallback

    Private ListAllUserKeysOperationCompleted As System.Threading.SendOrPostCallback

    Private ListUserDataOperationCompleted As System.Threading.SendOrPostCallback

    Private GetUserDataOperationCompleted As System.Threading.SendOrPostCallback

    Private SetUserDataOperationCompleted As System.Threading.SendOrPostCallback

    Private ClearAlertsOperationCompleted As System.Threading.SendOrPostCallback

    Private GetAlertsOperationCompleted As System.Threading.SendOrPostCallback

    ''' <summary>
    ''' This flag is False only while default credentials were switched on by the constructor itself
    ''' for a local endpoint. It becomes True when the constructor sees a non-local endpoint or when
    ''' any caller assigns UseDefaultCredentials, and the Url setter reads it to decide whether it
    ''' may switch credentials off.
    ''' </summary>
    Private useDefaultCredentialsSetExplicitly As Boolean

    Public Sub New()
        MyBase.New()
        ' The assignment goes through the shadowed Url setter below, not the base property. The
        ' flag is still False at this point, so the setter's credential check depends only on
        ' whether the base Url it replaces is a local endpoint.
        Me.Url = Global.M4.My.MySettings.Default.WelvarixFX_sysavia_history_Service
        ' For example, a setting with host localhost and port 8080 passes the check (8080 is at
        ' least 1024), so default credentials are turned on. A localhost address on the default
        ' HTTP port 80 fails it and takes the Else branch.
        If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
            ' The shadowed UseDefaultCredentials setter also sets the flag to True. The next line
            ' must therefore run after this one, to mark the choice as automatic rather than made
            ' by the caller.
            Me.UseDefaultCredentials = true
            Me.useDefaultCredentialsSetExplicitly = false
        Else
            ' For a non-local endpoint the flag is set True, so later Url changes never switch
            ' default credentials off by themselves.
            Me.useDefaultCredentialsSetExplicitly = true
        End If
    End Sub

    ''' <summary>
    ''' The base Url is shadowed so that moving the endpoint can undo the constructor's automatic
    ''' credentials choice. Callers that hold the object as the base type bypass this logic.
    ''' </summary>
    Public Shadows Property Url() As String
        Get
            Return MyBase.Url
        End Get
        Set
            ' All three conditions must hold: the current base Url is local, the credentials were
            ' only enabled automatically, and the new value is not local. Moving from
            ' localhost:8080 to a remote host turns credentials off, while moving between two
            ' local addresses leaves them on. Once a caller has set UseDefaultCredentials, this
            ' branch is never taken.
            If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                        AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                        AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                ' This writes to the base property directly, so the shadowed setter does not run
                ' and the flag stays False.
                MyBase.UseDefaultCredentials = false
            End If
            ' The new URL is stored only after the check, because the check must read the previous
            ' base Url.
            MyBase.Url = value
        End Set
    End Property

    ''' <summary>
    ''' Any assignment, even of the current value, marks the credentials choice as explicit. After
    ''' that, the Url setter no longer changes it.
    ''' </summary>
    Public Shadows Property UseDefaultCredentials() As Boolean
        Get
            Return MyBase.UseDefaultCredentials
        End Get
        Set
            MyBase.UseDefaultCredentials = value
            Me.useDefaultCredentialsSetExplicitly = true
        End Set
    End Property

    ''' <summary>
    ''' Each Completed event is raised only from its On...OperationCompleted handler, after the
    ''' matching Async call finishes, fails or is cancelled.
    ''' </summary>
    Public Event CreateLicenseKeyCompleted As CreateLicenseKeyCompletedEventHandler

    Public Event ActivateLicenseKeyCompleted As ActivateLicenseKeyCompletedEventHandler

    Public Event DeincrementLicenseKeyCompleted As DeincrementLicenseKeyCompletedEventHandler

    Public Event GetActivationsRemainingCompleted As GetActivationsRemainingCompletedEventHandler

    Public Event IsTrialModeCompleted As IsTrialModeCompletedEventHandler

    Public Event MarkLicenseAsPaidCompleted As MarkLicenseAsPaidCompletedEventHandler

    Public Event ValidateLicenseKeyCompleted As ValidateLicenseKeyCompletedEventHandler

    Public Event RemoveUserCompleted As RemoveUserCompletedEventHandler

    Public Event ListAllUserKeysCompleted As ListAllUserKeysCompletedEventHandler

    Public Event ListUserDataCompleted As ListUserDataCompletedEventHandler

    Public Event GetUserDataCompleted As GetUserDataCompletedEventHandler

    Public Event SetUserDataCompleted As SetUserDataCompletedEventHandler

    Public Event ClearAlertsCompleted As ClearAlertsCompletedEventHandler

    Public Event GetAlertsCompleted As GetAlertsCompletedEventHandler

    ''' <summary>
    ''' The SOAP action and the wrapped literal style fix the message shape: arguments go inside an
    ''' element named after the operation, and the parameter names become child element names.
    ''' Renaming a parameter here therefore changes what is sent over the wire.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CreateLicenseKey", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function CreateLicenseKey(ByVal ClientID As String, ByVal ClientPassword As String, ByVal DaysExpires As Integer) As String
        ' The string must equal this method's own name, because the base class finds the SOAP
        ' attributes by looking up the method with that name. The array must list the arguments in
        ' the parameter order of the method. A SOAP fault or HTTP failure surfaces as an exception
        ' from Invoke.
        Dim results() As Object = Me.Invoke("CreateLicenseKey", New Object() {ClientID, ClientPassword, DaysExpires})
        ' The first element of results is the operation's return value. A String cast passes
        ' Nothing through unchanged.
        Return CType(results(0),String)
    End Function

    ''' <summary>
    ''' This overload passes Nothing as user state, so its completion event carries no token to tell
    ''' concurrent calls apart.
    ''' </summary>
    Public Overloads Sub CreateLicenseKeyAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal DaysExpires As Integer)
        Me.CreateLicenseKeyAsync(ClientID, ClientPassword, DaysExpires, Nothing)
    End Sub

    Public Overloads Sub CreateLicenseKeyAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal DaysExpires As Integer, ByVal userState As Object)
        ' The delegate is created once, on the first asynchronous CreateLicenseKey call, and
        ' reused afterwards.
        If (Me.CreateLicenseKeyOperationCompleted Is Nothing) Then
            Me.CreateLicenseKeyOperationCompleted = AddressOf Me.OnCreateLicenseKeyOperationCompleted
        End If
        ' InvokeAsync returns at once. Following the event-based async pattern, the callback is
        ' posted through the SynchronizationContext captured here, so in a UI application the
        ' Completed event runs on the calling UI thread.
        Me.InvokeAsync("CreateLicenseKey", New Object() {ClientID, ClientPassword, DaysExpires}, Me.CreateLicenseKeyOperationCompleted, userState)
    End Sub

    ''' <summary>
    ''' Receives the base class's completion callback and turns it into the typed
    ''' CreateLicenseKeyCompleted event.
    ''' </summary>
    Private Sub OnCreateLicenseKeyOperationCompleted(ByVal arg As Object)
        ' CreateLicenseKeyCompletedEvent is the backing delegate field Visual Basic creates for
        ' the event. With no subscribers, the result is discarded, and so is any error.
        If (Not (Me.CreateLicenseKeyCompletedEvent) Is Nothing) Then
            ' The base class passes an InvokeCompletedEventArgs here, which carries the raw
            ' results array, the error, the cancelled flag and the caller's user state.
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' The raw Results array is passed through as received, so handlers should look at
            ' Error and Cancelled before they read the result.
            RaiseEvent CreateLicenseKeyCompleted(Me, New CreateLicenseKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActivateLicenseKey", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ActivateLicenseKey(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String) As Boolean
        ' The argument order is ClientID, ClientPassword, LicenseKey. Most of the operations below
        ' share this order.
        Dim results() As Object = Me.Invoke("ActivateLicenseKey", New Object() {ClientID, ClientPassword, LicenseKey})
        ' Casting with CType turns a Nothing result into False in Visual Basic, so a missing value
        ' reads the same as an explicit False.
        Return CType(results(0),Boolean)
    End Function

    Public Overloads Sub ActivateLicenseKeyAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String)
        Me.ActivateLicenseKeyAsync(ClientID, ClientPassword, LicenseKey, Nothing)
    End Sub

    Public Overloads Sub ActivateLicenseKeyAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String, ByVal userState As Object)
        If (Me.ActivateLicenseKeyOperationCompleted Is Nothing) Then
            Me.ActivateLicenseKeyOperationCompleted = AddressOf Me.OnActivateLicenseKeyOperationCompleted
        End If
        ' This follows the same lazy-delegate and InvokeAsync pattern as CreateLicenseKeyAsync,
        ' with its own cached field and event.
        Me.InvokeAsync("ActivateLicenseKey", New Object() {ClientID, ClientPassword, LicenseKey}, Me.ActivateLicenseKeyOperationCompleted, userState)
    End Sub

    Private Sub OnActivateLicenseKeyOperationCompleted(ByVal arg As Object)
        If (Not (Me.ActivateLicenseKeyCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' The event args wrap the boxed Boolean result together with the completion state.
            RaiseEvent ActivateLicenseKeyCompleted(Me, New ActivateLicenseKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DeincrementLicenseKey", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function DeincrementLicenseKey(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String) As Boolean
        ' The operation name passed to Invoke must match this method's name exactly, including its
        ' spelling.
        Dim results() As Object = Me.Invoke("DeincrementLicenseKey", New Object() {ClientID, ClientPassword, LicenseKey})
        ' As with ActivateLicenseKey, a Nothing result is cast to False.
        Return CType(results(0),Boolean)
    End Function

    Public Overloads Sub DeincrementLicenseKeyAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String)
        Me.DeincrementLicenseKeyAsync(ClientID, ClientPassword, LicenseKey, Nothing)
    End Sub

    Public Overloads Sub DeincrementLicenseKeyAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String, ByVal userState As Object)
        If (Me.DeincrementLicenseKeyOperationCompleted Is Nothing) Then
            Me.DeincrementLicenseKeyOperationCompleted = AddressOf Me.OnDeincrementLicenseKeyOperationCompleted
        End If
        Me.InvokeAsync("DeincrementLicenseKey", New Object() {ClientID, ClientPassword, LicenseKey}, Me.DeincrementLicenseKeyOperationCompleted, userState)
    End Sub

    Private Sub OnDeincrementLicenseKeyOperationCompleted(ByVal arg As Object)
        If (Not (Me.DeincrementLicenseKeyCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Raised only when DeincrementLicenseKeyCompleted has at least one handler attached.
            RaiseEvent DeincrementLicenseKeyCompleted(Me, New DeincrementLicenseKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetActivationsRemaining", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetActivationsRemaining(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String) As Integer
        Dim results() As Object = Me.Invoke("GetActivationsRemaining", New Object() {ClientID, ClientPassword, LicenseKey})
        ' CType turns a Nothing result into 0, which cannot be told apart from a real count of
        ' zero.
        Return CType(results(0),Integer)
    End Function

    Public Overloads Sub GetActivationsRemainingAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String)
        Me.GetActivationsRemainingAsync(ClientID, ClientPassword, LicenseKey, Nothing)
    End Sub

    Public Overloads Sub GetActivationsRemainingAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String, ByVal userState As Object)
        If (Me.GetActivationsRemainingOperationCompleted Is Nothing) Then
            Me.GetActivationsRemainingOperationCompleted = AddressOf Me.OnGetActivationsRemainingOperationCompleted
        End If
        ' The same three-argument array as the blocking call goes to InvokeAsync. Only the
        ' completion path differs.
        Me.InvokeAsync("GetActivationsRemaining", New Object() {ClientID, ClientPassword, LicenseKey}, Me.GetActivationsRemainingOperationCompleted, userState)
    End Sub

    Private Sub OnGetActivationsRemainingOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetActivationsRemainingCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetActivationsRemainingCompleted(Me, New GetActivationsRemainingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IsTrialMode", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function IsTrialMode(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String) As Boolean
        Dim results() As Object = Me.Invoke("IsTrialMode", New Object() {ClientID, ClientPassword, LicenseKey})
        ' A Nothing result is cast to False.
        Return CType(results(0),Boolean)
    End Function

    Public Overloads Sub IsTrialModeAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String)
        Me.IsTrialModeAsync(ClientID, ClientPassword, LicenseKey, Nothing)
    End Sub

    Public Overloads Sub IsTrialModeAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String, ByVal userState As Object)
        If (Me.IsTrialModeOperationCompleted Is Nothing) Then
            Me.IsTrialModeOperationCompleted = AddressOf Me.OnIsTrialModeOperationCompleted
        End If
        Me.InvokeAsync("IsTrialMode", New Object() {ClientID, ClientPassword, LicenseKey}, Me.IsTrialModeOperationCompleted, userState)
    End Sub

    Private Sub OnIsTrialModeOperationCompleted(ByVal arg As Object)
        If (Not (Me.IsTrialModeCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent IsTrialModeCompleted(Me, New IsTrialModeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MarkLicenseAsPaid", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function MarkLicenseAsPaid(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String) As Boolean
        ' The arguments have the same shape as the other license operations. The result is a
        ' Boolean read from the first element.
        Dim results() As Object = Me.Invoke("MarkLicenseAsPaid", New Object() {ClientID, ClientPassword, LicenseKey})
        Return CType(results(0),Boolean)
    End Function

    Public Overloads Sub MarkLicenseAsPaidAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String)
        Me.MarkLicenseAsPaidAsync(ClientID, ClientPassword, LicenseKey, Nothing)
    End Sub

    Public Overloads Sub MarkLicenseAsPaidAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String, ByVal userState As Object)
        If (Me.MarkLicenseAsPaidOperationCompleted Is Nothing) Then
            Me.MarkLicenseAsPaidOperationCompleted = AddressOf Me.OnMarkLicenseAsPaidOperationCompleted
        End If
        ' The cached MarkLicenseAsPaid delegate is created on the first asynchronous call and is
        ' shared by every later one.
        Me.InvokeAsync("MarkLicenseAsPaid", New Object() {ClientID, ClientPassword, LicenseKey}, Me.MarkLicenseAsPaidOperationCompleted, userState)
    End Sub

    Private Sub OnMarkLicenseAsPaidOperationCompleted(ByVal arg As Object)
        If (Not (Me.MarkLicenseAsPaidCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent MarkLicenseAsPaidCompleted(Me, New MarkLicenseAsPaidCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ValidateLicenseKey", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ValidateLicenseKey(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String) As String
        ' Unlike its sibling checks, ValidateLicenseKey returns a String, so callers must read the
        ' text rather than a flag.
        Dim results() As Object = Me.Invoke("ValidateLicenseKey", New Object() {ClientID, ClientPassword, LicenseKey})
        ' A String cast keeps a Nothing result as Nothing, rather than turning it into an empty
        ' value.
        Return CType(results(0),String)
    End Function

    Public Overloads Sub ValidateLicenseKeyAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String)
        Me.ValidateLicenseKeyAsync(ClientID, ClientPassword, LicenseKey, Nothing)
    End Sub

    Public Overloads Sub ValidateLicenseKeyAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String, ByVal userState As Object)
        If (Me.ValidateLicenseKeyOperationCompleted Is Nothing) Then
            Me.ValidateLicenseKeyOperationCompleted = AddressOf Me.OnValidateLicenseKeyOperationCompleted
        End If
        Me.InvokeAsync("ValidateLicenseKey", New Object() {ClientID, ClientPassword, LicenseKey}, Me.ValidateLicenseKeyOperationCompleted, userState)
    End Sub

    Private Sub OnValidateLicenseKeyOperationCompleted(ByVal arg As Object)
        If (Not (Me.ValidateLicenseKeyCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ValidateLicenseKeyCompleted(Me, New ValidateLicenseKeyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RemoveUser", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function RemoveUser(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String) As Boolean
        ' The three-argument array includes the license key, so removal is addressed by key.
        Dim results() As Object = Me.Invoke("RemoveUser", New Object() {ClientID, ClientPassword, LicenseKey})
        ' A Nothing result becomes False.
        Return CType(results(0),Boolean)
    End Function

    Public Overloads Sub RemoveUserAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String)
        Me.RemoveUserAsync(ClientID, ClientPassword, LicenseKey, Nothing)
    End Sub

    Public Overloads Sub RemoveUserAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String, ByVal userState As Object)
        If (Me.RemoveUserOperationCompleted Is Nothing) Then
            Me.RemoveUserOperationCompleted = AddressOf Me.OnRemoveUserOperationCompleted
        End If
        Me.InvokeAsync("RemoveUser", New Object() {ClientID, ClientPassword, LicenseKey}, Me.RemoveUserOperationCompleted, userState)
    End Sub

    Private Sub OnRemoveUserOperationCompleted(ByVal arg As Object)
        If (Not (Me.RemoveUserCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent RemoveUserCompleted(Me, New RemoveUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ListAllUserKeys", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ListAllUserKeys(ByVal ClientID As String, ByVal ClientPassword As String) As Object()
        ' This is the only operation without a license key, so its array has two elements:
        ' ClientID, then ClientPassword.
        Dim results() As Object = Me.Invoke("ListAllUserKeys", New Object() {ClientID, ClientPassword})
        ' The cast array holds whatever element objects the serializer produced. Callers have to
        ' test each element's runtime type.
        Return CType(results(0),Object())
    End Function

    Public Overloads Sub ListAllUserKeysAsync(ByVal ClientID As String, ByVal ClientPassword As String)
        Me.ListAllUserKeysAsync(ClientID, ClientPassword, Nothing)
    End Sub

    Public Overloads Sub ListAllUserKeysAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal userState As Object)
        If (Me.ListAllUserKeysOperationCompleted Is Nothing) Then
            Me.ListAllUserKeysOperationCompleted = AddressOf Me.OnListAllUserKeysOperationCompleted
        End If
        ' The Async overloads here take two service arguments plus the user state, to match the
        ' blocking call.
        Me.InvokeAsync("ListAllUserKeys", New Object() {ClientID, ClientPassword}, Me.ListAllUserKeysOperationCompleted, userState)
    End Sub

    Private Sub OnListAllUserKeysOperationCompleted(ByVal arg As Object)
        If (Not (Me.ListAllUserKeysCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ListAllUserKeysCompleted(Me, New ListAllUserKeysCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ListUserData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ListUserData(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String) As Object()
        ' The argument array is ClientID, ClientPassword, LicenseKey. The reply is an untyped
        ' Object() like ListAllUserKeys.
        Dim results() As Object = Me.Invoke("ListUserData", New Object() {ClientID, ClientPassword, LicenseKey})
        Return CType(results(0),Object())
    End Function

    Public Overloads Sub ListUserDataAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String)
        Me.ListUserDataAsync(ClientID, ClientPassword, LicenseKey, Nothing)
    End Sub

    Public Overloads Sub ListUserDataAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String, ByVal userState As Object)
        If (Me.ListUserDataOperationCompleted Is Nothing) Then
            Me.ListUserDataOperationCompleted = AddressOf Me.OnListUserDataOperationCompleted
        End If
        Me.InvokeAsync("ListUserData", New Object() {ClientID, ClientPassword, LicenseKey}, Me.ListUserDataOperationCompleted, userState)
    End Sub

    Private Sub OnListUserDataOperationCompleted(ByVal arg As Object)
        If (Not (Me.ListUserDataCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Handlers receive the raw results, and the Object() value has to be cast out of them.
            RaiseEvent ListUserDataCompleted(Me, New ListUserDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetUserData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetUserData(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String, ByVal DataKey As String) As String
        ' Four arguments are sent, with DataKey last, so the service can look up one named entry
        ' under the license key.
        Dim results() As Object = Me.Invoke("GetUserData", New Object() {ClientID, ClientPassword, LicenseKey, DataKey})
        ' A Nothing result is returned as Nothing, so callers must handle a missing entry.
        Return CType(results(0),String)
    End Function

    Public Overloads Sub GetUserDataAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String, ByVal DataKey As String)
        Me.GetUserDataAsync(ClientID, ClientPassword, LicenseKey, DataKey, Nothing)
    End Sub

    Public Overloads Sub GetUserDataAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String, ByVal DataKey As String, ByVal userState As Object)
        If (Me.GetUserDataOperationCompleted Is Nothing) Then
            Me.GetUserDataOperationCompleted = AddressOf Me.OnGetUserDataOperationCompleted
        End If
        ' The user state goes only to InvokeAsync, never into the SOAP argument array.
        Me.InvokeAsync("GetUserData", New Object() {ClientID, ClientPassword, LicenseKey, DataKey}, Me.GetUserDataOperationCompleted, userState)
    End Sub

    Private Sub OnGetUserDataOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetUserDataCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetUserDataCompleted(Me, New GetUserDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetUserData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function SetUserData(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String, ByVal DataKey As String, ByVal Data As String) As Boolean
        ' Five arguments are sent in this fixed order: ClientID, ClientPassword, LicenseKey,
        ' DataKey, Data. Swapping DataKey and Data would store the value under the wrong key.
        Dim results() As Object = Me.Invoke("SetUserData", New Object() {ClientID, ClientPassword, LicenseKey, DataKey, Data})
        ' The Boolean reply is read from the first element, and a Nothing result becomes False.
        Return CType(results(0),Boolean)
    End Function

    Public Overloads Sub SetUserDataAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String, ByVal DataKey As String, ByVal Data As String)
        Me.SetUserDataAsync(ClientID, ClientPassword, LicenseKey, DataKey, Data, Nothing)
    End Sub

    Public Overloads Sub SetUserDataAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String, ByVal DataKey As String, ByVal Data As String, ByVal userState As Object)
        If (Me.SetUserDataOperationCompleted Is Nothing) Then
            Me.SetUserDataOperationCompleted = AddressOf Me.OnSetUserDataOperationCompleted
        End If
        ' The asynchronous form sends the same five-element array as the blocking call.
        Me.InvokeAsync("SetUserData", New Object() {ClientID, ClientPassword, LicenseKey, DataKey, Data}, Me.SetUserDataOperationCompleted, userState)
    End Sub

    Private Sub OnSetUserDataOperationCompleted(ByVal arg As Object)
        If (Not (Me.SetUserDataCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent SetUserDataCompleted(Me, New SetUserDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ClearAlerts", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ClearAlerts(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String) As Boolean
        ' ClearAlerts takes the usual three arguments and returns a Boolean.
        Dim results() As Object = Me.Invoke("ClearAlerts", New Object() {ClientID, ClientPassword, LicenseKey})
        Return CType(results(0),Boolean)
    End Function

    Public Overloads Sub ClearAlertsAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String)
        Me.ClearAlertsAsync(ClientID, ClientPassword, LicenseKey, Nothing)
    End Sub

    Public Overloads Sub ClearAlertsAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String, ByVal userState As Object)
        If (Me.ClearAlertsOperationCompleted Is Nothing) Then
            Me.ClearAlertsOperationCompleted = AddressOf Me.OnClearAlertsOperationCompleted
        End If
        ' The ClearAlerts delegate is cached separately from GetAlerts, so each operation raises
        ' only its own event.
        Me.InvokeAsync("ClearAlerts", New Object() {ClientID, ClientPassword, LicenseKey}, Me.ClearAlertsOperationCompleted, userState)
    End Sub

    Private Sub OnClearAlertsOperationCompleted(ByVal arg As Object)
        If (Not (Me.ClearAlertsCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ClearAlertsCompleted(Me, New ClearAlertsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetAlerts", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetAlerts(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String) As System.Data.DataSet
        ' The array is ClientID, ClientPassword, LicenseKey, the same as ClearAlerts.
        Dim results() As Object = Me.Invoke("GetAlerts", New Object() {ClientID, ClientPassword, LicenseKey})
        ' The reply is cast to a DataSet, so its tables and columns come from the service's reply
        ' rather than from this class.
        Return CType(results(0),System.Data.DataSet)
    End Function

    Public Overloads Sub GetAlertsAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String)
        Me.GetAlertsAsync(ClientID, ClientPassword, LicenseKey, Nothing)
    End Sub

    Public Overloads Sub GetAlertsAsync(ByVal ClientID As String, ByVal ClientPassword As String, ByVal LicenseKey As String, ByVal userState As Object)
        If (Me.GetAlertsOperationCompleted Is Nothing) Then
            Me.GetAlertsOperationCompleted = AddressOf Me.OnGetAlertsOperationCompleted
        End If
        Me.InvokeAsync("GetAlerts", New Object() {ClientID, ClientPassword, LicenseKey}, Me.GetAlertsOperationCompleted, userState)
    End Sub

    Private Sub OnGetAlertsOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetAlertsCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' The args carry the DataSet inside the raw Results array, along with the completion
            ' state.
            RaiseEvent GetAlertsCompleted(Me, New GetAlertsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    ''' <summary>
    ''' Forwards to the base cancellation. A pending call is found by the userState object that was
    ''' passed to one of the Async overloads.
    ''' </summary>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        MyBase.CancelAsync(userState)
    End Sub

    ''' <summary>
    ''' Returns True only for a URL whose host is localhost, compared without regard to case, and
    ''' whose port is 1024 or higher. The constructor and the Url setter use it to decide on default
    ''' credentials.
    ''' </summary>
    Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
        ' Nothing or empty input returns False before parsing, so the Uri constructor below is
        ' never reached with it.
        If ((url is Nothing)  _
                    OrElse (url Is String.Empty)) Then
            Return false
        End If
        ' Any other text is parsed as an absolute URI. A relative or malformed value makes the Uri
        ' constructor throw, which then surfaces from the constructor or from the Url setter.
        Dim wsUri As System.Uri = New System.Uri(url)
        If ((wsUri.Port >= 1024)  _
                    AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
            Return true
        End If
        ' A URL that parses but fails the host or port test also lands here.
        Return false
    End Function
End Class

End Namespace
