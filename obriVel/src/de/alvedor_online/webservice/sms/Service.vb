' Client-side SOAP proxy for an SMS web service: each remote operation is offered as a blocking
' function and as a pair of Async overloads that report back through a matching Completed event.
' Blocking calls go through Invoke. It returns the reply as an object array: element 0 is the
' return value, and the later elements fill the ByRef parameters in signature order. Async calls
' go through InvokeAsync with a callback that each operation creates once, which wraps the
' completion data in the operation's own event arguments and raises its event. The endpoint comes
' from application settings. The shadowed Url and UseDefaultCredentials properties share one flag,
' so default credentials that were switched on for a local endpoint are dropped when the URL moves
' elsewhere.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace de.alvedor_online.webservice.sms

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3752.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Completion delegate for SendTextSMSAsync. It stays Nothing until the first async call
        ''' creates it, and every later call reuses the same instance. The other OperationCompleted
        ''' fields below follow this pattern for their own operations.
        ''' </summary>
        Private SendTextSMSOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for SendTextSMSMassenversandAsync, created on first use and then
        ''' reused.
        ''' </summary>
        Private SendTextSMSMassenversandOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for getKontingentAsync, created on first use and then reused.
        ''' </summary>
        Private getKontingentOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for getKontingentWebPortalAsync, created on first use and then
        ''' reused.
        ''' </summary>
        Private getKontingentWebPortalOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for CheckIfWebUserExistsFromWebPortalAsync, created on first use and
        ''' then reused.
        ''' </summary>
        Private CheckIfWebUserExistsFromWebPortalOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for setKontingentAsync, created on first use and then reused.
        ''' </summary>
        Private setKontingentOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for setKontingentFromWebportalAsync, created on first use and then
        ''' reused.
        ''' </summary>
        Private setKontingentFromWebportalOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for addKontingentFromWebportalAsync, created on first use and then
        ''' reused.
        ''' </summary>
        Private addKontingentFromWebportalOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for getSettingsAsync, created on first use and then reused.
        ''' </summary>
        Private getSettingsOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for getSettingsFromWebportalAsync, created on first use and then
        ''' reused.
        ''' </summary>
        Private getSettingsFromWebportalOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for createSMSUserAsync, created on first use and then reused.
        ''' </summary>
        Private createSMSUserOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for createSMSUserFromWebportalAsync, created on first use and then
        ''' reused.
        ''' </summary>
        Private createSMSUserFromWebportalOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Completion delegate for reduceKontingentAsync, created on first use and then reused.
        ''' </summary>
        Private reduceKontingentOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' True once the credential setting counts as the caller's own choice. It is False only
        ''' while default credentials are on solely because the constructor found a local endpoint.
        ''' The Url setter reads it to decide whether it may switch those credentials back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        '''<remarks/>
        Public Sub New()
            MyBase.New()
            ' Assigning through Me.Url rather than MyBase.Url sends the configured endpoint
            ' through the shadowed setter below, so the same credential rule applies here as on
            ' any later change.
            Me.Url = My.MySettings.Default.obriVel_de_alvedor_online_webservice_sms_Service
            ' Local here means host localhost on a port of 1024 or above, as tested by
            ' IsLocalFileSystemWebService.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must come after the assignment above. The shadowed UseDefaultCredentials
                ' setter has just marked the choice as explicit, and resetting the flag records
                ' that the constructor, not the caller, enabled the credentials. Without this
                ' reset, a later switch to a remote Url would keep default credentials on.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint the current credential setting is treated as explicit,
                ' so later Url changes leave UseDefaultCredentials untouched.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' Shadows the base Url so that credential handling can react to endpoint changes. Code
        ''' that holds the proxy through a base-class reference calls the base property directly and
        ''' skips this logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Worked case: the proxy is constructed against localhost on port 8080, so the
                ' flag is False and default credentials are on. Setting Url to any other host
                ' passes all three tests, and default credentials are switched off. If the caller
                ' set UseDefaultCredentials in between, or the new URL is also local, the setting
                ' is left as it is.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true) _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false)) _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so that the flag stays False instead of
                    ' being marked explicit by the shadowed setter.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The old URL is tested before this assignment replaces it, which is why the check
                ' has to come first.
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' Shadowed so that every assignment by a caller is recorded as an explicit choice.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' From here on, changing Url no longer alters the credential setting.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        '''<remarks/>
        Public Event SendTextSMSCompleted As SendTextSMSCompletedEventHandler

        '''<remarks/>
        Public Event SendTextSMSMassenversandCompleted As SendTextSMSMassenversandCompletedEventHandler

        '''<remarks/>
        Public Event getKontingentCompleted As getKontingentCompletedEventHandler

        '''<remarks/>
        Public Event getKontingentWebPortalCompleted As getKontingentWebPortalCompletedEventHandler

        '''<remarks/>
        Public Event CheckIfWebUserExistsFromWebPortalCompleted As CheckIfWebUserExistsFromWebPortalCompletedEventHandler

        '''<remarks/>
        Public Event setKontingentCompleted As setKontingentCompletedEventHandler

        '''<remarks/>
        Public Event setKontingentFromWebportalCompleted As setKontingentFromWebportalCompletedEventHandler

        '''<remarks/>
        Public Event addKontingentFromWebportalCompleted As addKontingentFromWebportalCompletedEventHandler

        '''<remarks/>
        Public Event getSettingsCompleted As getSettingsCompletedEventHandler

        '''<remarks/>
        Public Event getSettingsFromWebportalCompleted As getSettingsFromWebportalCompletedEventHandler

        '''<remarks/>
        Public Event createSMSUserCompleted As createSMSUserCompletedEventHandler

        '''<remarks/>
        Public Event createSMSUserFromWebportalCompleted As createSMSUserFromWebportalCompletedEventHandler

        '''<remarks/>
        Public Event reduceKontingentCompleted As reduceKontingentCompletedEventHandler

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendTextSMS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendTextSMS(ByVal WebUser As String, ByVal Passwort As String, ByVal receiver As String, ByVal sender As String, ByVal msg As String, ByRef getID As String, ByRef countMsg As Integer, ByRef getLimit As Integer, ByRef status As String, ByVal Zeitpunkt As String, ByVal BnwinUser As String) As Boolean
            ' Invoke serializes this array into the request and blocks until the reply arrives. A
            ' SOAP fault or transport error surfaces as an exception here, before any ByRef
            ' parameter is written. The ByRef values are sent too, as in/out parts of the message.
            ' The name string must match this function, because Invoke uses it to find the
            ' method's SOAP metadata, and parameter names become element names in the wrapped
            ' request, so renaming either changes what the server receives.
            Dim results() As Object = Me.Invoke("SendTextSMS", New Object() {WebUser, Passwort, receiver, sender, msg, getID, countMsg, getLimit, status, Zeitpunkt, BnwinUser})
            ' results(0) holds the return value, and indexes 1 to 4 map to the ByRef parameters in
            ' signature order: getID, countMsg, getLimit, status. Adding or reordering a ByRef
            ' parameter shifts every index after it.
            getID = CType(results(1),String)
            countMsg = CType(results(2),Integer)
            getLimit = CType(results(3),Integer)
            status = CType(results(4),String)
            Return CType(results(0),Boolean)
        End Function

        '''<remarks/>
        Public Overloads Sub SendTextSMSAsync(ByVal WebUser As String, ByVal Passwort As String, ByVal receiver As String, ByVal sender As String, ByVal msg As String, ByVal getID As String, ByVal countMsg As Integer, ByVal getLimit As Integer, ByVal status As String, ByVal Zeitpunkt As String, ByVal BnwinUser As String)
            ' Passes Nothing as userState, so the completion event reports a UserState of Nothing.
            Me.SendTextSMSAsync(WebUser, Passwort, receiver, sender, msg, getID, countMsg, getLimit, status, Zeitpunkt, BnwinUser, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub SendTextSMSAsync(ByVal WebUser As String, ByVal Passwort As String, ByVal receiver As String, ByVal sender As String, ByVal msg As String, ByVal getID As String, ByVal countMsg As Integer, ByVal getLimit As Integer, ByVal status As String, ByVal Zeitpunkt As String, ByVal BnwinUser As String, ByVal userState As Object)
            ' The callback is created once and cached in its field, so repeated async calls reuse
            ' one delegate instead of allocating a new one each time.
            If (Me.SendTextSMSOperationCompleted Is Nothing) Then
                Me.SendTextSMSOperationCompleted = AddressOf Me.OnSendTextSMSOperationCompleted
            End If
            ' InvokeAsync returns at once, and the reply is delivered later to
            ' OnSendTextSMSOperationCompleted. Here getID, countMsg, getLimit and status are
            ' passed by value and only contribute their current values to the request. Their reply
            ' values come back in the results array of the completion arguments instead of being
            ' written back.
            Me.InvokeAsync("SendTextSMS", New Object() {WebUser, Passwort, receiver, sender, msg, getID, countMsg, getLimit, status, Zeitpunkt, BnwinUser}, Me.SendTextSMSOperationCompleted, userState)
        End Sub

        Private Sub OnSendTextSMSOperationCompleted(ByVal arg As Object)
            ' SendTextSMSCompletedEvent is the hidden backing delegate of the SendTextSMSCompleted
            ' event. Checking it first skips the cast and the argument construction when no
            ' handler is attached, and in that case the reply is simply dropped.
            If (Not (Me.SendTextSMSCompletedEvent) Is Nothing) Then
                ' The base class hands an InvokeCompletedEventArgs through the Object parameter of
                ' the SendOrPostCallback.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are forwarded unchanged. A handler has
                ' to look at Error and Cancelled before using any result, because a failed call
                ' carries no reply values.
                RaiseEvent SendTextSMSCompleted(Me, New SendTextSMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendTextSMSMassenversand", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendTextSMSMassenversand(ByVal WebUser As String, ByVal Passwort As String, ByVal receiver() As String, ByVal sender As String, ByVal msg As String, ByRef getID As String, ByRef countMsg As Integer, ByRef getLimit As Integer, ByRef status As String, ByVal Zeitpunkt As String, ByVal BnwinUser As String) As Boolean
            ' Same exchange as SendTextSMS, except that receiver is a string array serialized into
            ' one request, so several recipients share a single call and a single reply.
            Dim results() As Object = Me.Invoke("SendTextSMSMassenversand", New Object() {WebUser, Passwort, receiver, sender, msg, getID, countMsg, getLimit, status, Zeitpunkt, BnwinUser})
            ' The reply layout matches SendTextSMS: the Boolean at index 0, then getID, countMsg,
            ' getLimit and status at 1 to 4.
            getID = CType(results(1),String)
            countMsg = CType(results(2),Integer)
            getLimit = CType(results(3),Integer)
            status = CType(results(4),String)
            Return CType(results(0),Boolean)
        End Function

        '''<remarks/>
        Public Overloads Sub SendTextSMSMassenversandAsync(ByVal WebUser As String, ByVal Passwort As String, ByVal receiver() As String, ByVal sender As String, ByVal msg As String, ByVal getID As String, ByVal countMsg As Integer, ByVal getLimit As Integer, ByVal status As String, ByVal Zeitpunkt As String, ByVal BnwinUser As String)
            ' Forwards with Nothing as userState, so the completion event reports no caller token.
            Me.SendTextSMSMassenversandAsync(WebUser, Passwort, receiver, sender, msg, getID, countMsg, getLimit, status, Zeitpunkt, BnwinUser, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub SendTextSMSMassenversandAsync(ByVal WebUser As String, ByVal Passwort As String, ByVal receiver() As String, ByVal sender As String, ByVal msg As String, ByVal getID As String, ByVal countMsg As Integer, ByVal getLimit As Integer, ByVal status As String, ByVal Zeitpunkt As String, ByVal BnwinUser As String, ByVal userState As Object)
            ' Creates and caches the completion callback on the first async call only.
            If (Me.SendTextSMSMassenversandOperationCompleted Is Nothing) Then
                Me.SendTextSMSMassenversandOperationCompleted = AddressOf Me.OnSendTextSMSMassenversandOperationCompleted
            End If
            ' The ByRef values of the blocking version are sent here by value, and their reply
            ' values arrive only through the completion event's results.
            Me.InvokeAsync("SendTextSMSMassenversand", New Object() {WebUser, Passwort, receiver, sender, msg, getID, countMsg, getLimit, status, Zeitpunkt, BnwinUser}, Me.SendTextSMSMassenversandOperationCompleted, userState)
        End Sub

        Private Sub OnSendTextSMSMassenversandOperationCompleted(ByVal arg As Object)
            ' Raises nothing and builds no arguments when no handler is attached to
            ' SendTextSMSMassenversandCompleted.
            If (Not (Me.SendTextSMSMassenversandCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendTextSMSMassenversandCompleted(Me, New SendTextSMSMassenversandCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getKontingent", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getKontingent(ByVal WebUser As String, ByVal Passwort As String, ByRef Message As String) As Integer
            ' Message is both sent and returned: results(1) carries its reply value, and
            ' results(0) holds the Integer result.
            Dim results() As Object = Me.Invoke("getKontingent", New Object() {WebUser, Passwort, Message})
            Message = CType(results(1),String)
            ' The reply element is already deserialized as Integer, so this CType only unboxes it.
            Return CType(results(0),Integer)
        End Function

        '''<remarks/>
        Public Overloads Sub getKontingentAsync(ByVal WebUser As String, ByVal Passwort As String, ByVal Message As String)
            ' Forwards with Nothing as userState.
            Me.getKontingentAsync(WebUser, Passwort, Message, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub getKontingentAsync(ByVal WebUser As String, ByVal Passwort As String, ByVal Message As String, ByVal userState As Object)
            If (Me.getKontingentOperationCompleted Is Nothing) Then
                Me.getKontingentOperationCompleted = AddressOf Me.OngetKontingentOperationCompleted
            End If
            ' Only the current Message value is sent, and its reply value reaches the handler
            ' through the event's results.
            Me.InvokeAsync("getKontingent", New Object() {WebUser, Passwort, Message}, Me.getKontingentOperationCompleted, userState)
        End Sub

        Private Sub OngetKontingentOperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when no handler is attached to
            ' getKontingentCompleted.
            If (Not (Me.getKontingentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getKontingentCompleted(Me, New getKontingentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getKontingentWebPortal", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getKontingentWebPortal(ByVal WebUser As String, ByVal Passwort As String, ByRef Message As String) As Integer
            ' Same message shape as getKontingent, but sent to the getKontingentWebPortal
            ' operation. The two differ only in the SOAP action and element names.
            Dim results() As Object = Me.Invoke("getKontingentWebPortal", New Object() {WebUser, Passwort, Message})
            Message = CType(results(1),String)
            Return CType(results(0),Integer)
        End Function

        '''<remarks/>
        Public Overloads Sub getKontingentWebPortalAsync(ByVal WebUser As String, ByVal Passwort As String, ByVal Message As String)
            ' Forwards with Nothing as userState.
            Me.getKontingentWebPortalAsync(WebUser, Passwort, Message, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub getKontingentWebPortalAsync(ByVal WebUser As String, ByVal Passwort As String, ByVal Message As String, ByVal userState As Object)
            If (Me.getKontingentWebPortalOperationCompleted Is Nothing) Then
                Me.getKontingentWebPortalOperationCompleted = AddressOf Me.OngetKontingentWebPortalOperationCompleted
            End If
            ' Message is sent by value here, and its reply comes back through the completion
            ' event's results.
            Me.InvokeAsync("getKontingentWebPortal", New Object() {WebUser, Passwort, Message}, Me.getKontingentWebPortalOperationCompleted, userState)
        End Sub

        Private Sub OngetKontingentWebPortalOperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when no handler is attached to
            ' getKontingentWebPortalCompleted.
            If (Not (Me.getKontingentWebPortalCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getKontingentWebPortalCompleted(Me, New getKontingentWebPortalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckIfWebUserExistsFromWebPortal", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckIfWebUserExistsFromWebPortal(ByVal WebUser As String, ByVal Passwort As String, ByRef Kontingent As Integer, ByRef Message As String) As Boolean
            ' Kontingent and Message are in/out. Both current values travel with the request and
            ' are replaced from results(1) and results(2), while results(0) holds the Boolean.
            Dim results() As Object = Me.Invoke("CheckIfWebUserExistsFromWebPortal", New Object() {WebUser, Passwort, Kontingent, Message})
            Kontingent = CType(results(1),Integer)
            Message = CType(results(2),String)
            Return CType(results(0),Boolean)
        End Function

        '''<remarks/>
        Public Overloads Sub CheckIfWebUserExistsFromWebPortalAsync(ByVal WebUser As String, ByVal Passwort As String, ByVal Kontingent As Integer, ByVal Message As String)
            ' Forwards with Nothing as userState.
            Me.CheckIfWebUserExistsFromWebPortalAsync(WebUser, Passwort, Kontingent, Message, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub CheckIfWebUserExistsFromWebPortalAsync(ByVal WebUser As String, ByVal Passwort As String, ByVal Kontingent As Integer, ByVal Message As String, ByVal userState As Object)
            If (Me.CheckIfWebUserExistsFromWebPortalOperationCompleted Is Nothing) Then
                Me.CheckIfWebUserExistsFromWebPortalOperationCompleted = AddressOf Me.OnCheckIfWebUserExistsFromWebPortalOperationCompleted
            End If
            ' Kontingent and Message are only sent here, and their reply values come back through
            ' the completion event.
            Me.InvokeAsync("CheckIfWebUserExistsFromWebPortal", New Object() {WebUser, Passwort, Kontingent, Message}, Me.CheckIfWebUserExistsFromWebPortalOperationCompleted, userState)
        End Sub

        Private Sub OnCheckIfWebUserExistsFromWebPortalOperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when no handler is attached to
            ' CheckIfWebUserExistsFromWebPortalCompleted.
            If (Not (Me.CheckIfWebUserExistsFromWebPortalCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckIfWebUserExistsFromWebPortalCompleted(Me, New CheckIfWebUserExistsFromWebPortalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/setKontingent", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function setKontingent(ByVal AdminWebUser As String, ByVal AdminPasswort As String, ByRef Message As String, ByVal ClientWebUser As String, ByVal Kontingent As Integer) As Boolean
            ' Message sits in the middle of the parameter list, yet it is still results(1),
            ' because the reply array holds only the return value and the ByRef parameters.
            ' ClientWebUser and Kontingent are input only.
            Dim results() As Object = Me.Invoke("setKontingent", New Object() {AdminWebUser, AdminPasswort, Message, ClientWebUser, Kontingent})
            Message = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function

        '''<remarks/>
        Public Overloads Sub setKontingentAsync(ByVal AdminWebUser As String, ByVal AdminPasswort As String, ByVal Message As String, ByVal ClientWebUser As String, ByVal Kontingent As Integer)
            ' Forwards with Nothing as userState.
            Me.setKontingentAsync(AdminWebUser, AdminPasswort, Message, ClientWebUser, Kontingent, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub setKontingentAsync(ByVal AdminWebUser As String, ByVal AdminPasswort As String, ByVal Message As String, ByVal ClientWebUser As String, ByVal Kontingent As Integer, ByVal userState As Object)
            If (Me.setKontingentOperationCompleted Is Nothing) Then
                Me.setKontingentOperationCompleted = AddressOf Me.OnsetKontingentOperationCompleted
            End If
            ' The argument order has to match the signature, because Invoke maps the array
            ' position by position onto the parameters it serializes.
            Me.InvokeAsync("setKontingent", New Object() {AdminWebUser, AdminPasswort, Message, ClientWebUser, Kontingent}, Me.setKontingentOperationCompleted, userState)
        End Sub

        Private Sub OnsetKontingentOperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when no handler is attached to
            ' setKontingentCompleted.
            If (Not (Me.setKontingentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent setKontingentCompleted(Me, New setKontingentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/setKontingentFromWebportal", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function setKontingentFromWebportal(ByVal AdminWebUser As String, ByVal AdminRole As String, ByRef Message As String, ByVal ClientWebUser As String, ByVal Kontingent As Integer) As Boolean
            ' Takes AdminRole in the position where setKontingent takes a password. The reply
            ' layout is the same: the Boolean at index 0 and Message at index 1.
            Dim results() As Object = Me.Invoke("setKontingentFromWebportal", New Object() {AdminWebUser, AdminRole, Message, ClientWebUser, Kontingent})
            Message = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function

        '''<remarks/>
        Public Overloads Sub setKontingentFromWebportalAsync(ByVal AdminWebUser As String, ByVal AdminRole As String, ByVal Message As String, ByVal ClientWebUser As String, ByVal Kontingent As Integer)
            ' Forwards with Nothing as userState.
            Me.setKontingentFromWebportalAsync(AdminWebUser, AdminRole, Message, ClientWebUser, Kontingent, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub setKontingentFromWebportalAsync(ByVal AdminWebUser As String, ByVal AdminRole As String, ByVal Message As String, ByVal ClientWebUser As String, ByVal Kontingent As Integer, ByVal userState As Object)
            If (Me.setKontingentFromWebportalOperationCompleted Is Nothing) Then
                Me.setKontingentFromWebportalOperationCompleted = AddressOf Me.OnsetKontingentFromWebportalOperationCompleted
            End If
            ' Message is sent by value, and its reply value reaches the handler through the
            ' event's results.
            Me.InvokeAsync("setKontingentFromWebportal", New Object() {AdminWebUser, AdminRole, Message, ClientWebUser, Kontingent}, Me.setKontingentFromWebportalOperationCompleted, userState)
        End Sub

        Private Sub OnsetKontingentFromWebportalOperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when no handler is attached to
            ' setKontingentFromWebportalCompleted.
            If (Not (Me.setKontingentFromWebportalCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent setKontingentFromWebportalCompleted(Me, New setKontingentFromWebportalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/addKontingentFromWebportal", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function addKontingentFromWebportal(ByVal AdminWebUser As String, ByVal Passwort As String, ByRef Message As String, ByVal ClientWebUser As String, ByVal AddingKontingent As Integer) As Boolean
            ' The proxy does no checks on AddingKontingent, so any Integer, including zero or a
            ' negative number, reaches the server unchanged.
            Dim results() As Object = Me.Invoke("addKontingentFromWebportal", New Object() {AdminWebUser, Passwort, Message, ClientWebUser, AddingKontingent})
            Message = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function

        '''<remarks/>
        Public Overloads Sub addKontingentFromWebportalAsync(ByVal AdminWebUser As String, ByVal Passwort As String, ByVal Message As String, ByVal ClientWebUser As String, ByVal AddingKontingent As Integer)
            ' Forwards with Nothing as userState.
            Me.addKontingentFromWebportalAsync(AdminWebUser, Passwort, Message, ClientWebUser, AddingKontingent, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub addKontingentFromWebportalAsync(ByVal AdminWebUser As String, ByVal Passwort As String, ByVal Message As String, ByVal ClientWebUser As String, ByVal AddingKontingent As Integer, ByVal userState As Object)
            If (Me.addKontingentFromWebportalOperationCompleted Is Nothing) Then
                Me.addKontingentFromWebportalOperationCompleted = AddressOf Me.OnaddKontingentFromWebportalOperationCompleted
            End If
            ' Message is sent by value, and its reply value reaches the handler through the
            ' event's results.
            Me.InvokeAsync("addKontingentFromWebportal", New Object() {AdminWebUser, Passwort, Message, ClientWebUser, AddingKontingent}, Me.addKontingentFromWebportalOperationCompleted, userState)
        End Sub

        Private Sub OnaddKontingentFromWebportalOperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when no handler is attached to
            ' addKontingentFromWebportalCompleted.
            If (Not (Me.addKontingentFromWebportalCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent addKontingentFromWebportalCompleted(Me, New addKontingentFromWebportalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getSettings", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getSettings(ByVal AdminWebUser As String, ByVal AdminPasswort As String, ByRef Message As String, ByVal ClientWebUser As String, ByRef ID As Integer, ByRef Kontingent As Integer) As Boolean
            ' Three ByRef values come back: Message at index 1, ID at 2 and Kontingent at 3. They
            ' follow their order in the signature, even though ClientWebUser sits between Message
            ' and ID and takes no slot.
            Dim results() As Object = Me.Invoke("getSettings", New Object() {AdminWebUser, AdminPasswort, Message, ClientWebUser, ID, Kontingent})
            Message = CType(results(1),String)
            ID = CType(results(2),Integer)
            Kontingent = CType(results(3),Integer)
            Return CType(results(0),Boolean)
        End Function

        '''<remarks/>
        Public Overloads Sub getSettingsAsync(ByVal AdminWebUser As String, ByVal AdminPasswort As String, ByVal Message As String, ByVal ClientWebUser As String, ByVal ID As Integer, ByVal Kontingent As Integer)
            ' Forwards with Nothing as userState.
            Me.getSettingsAsync(AdminWebUser, AdminPasswort, Message, ClientWebUser, ID, Kontingent, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub getSettingsAsync(ByVal AdminWebUser As String, ByVal AdminPasswort As String, ByVal Message As String, ByVal ClientWebUser As String, ByVal ID As Integer, ByVal Kontingent As Integer, ByVal userState As Object)
            If (Me.getSettingsOperationCompleted Is Nothing) Then
                Me.getSettingsOperationCompleted = AddressOf Me.OngetSettingsOperationCompleted
            End If
            ' ID and Kontingent are sent by value here, and their returned values appear only in
            ' the completion event's results.
            Me.InvokeAsync("getSettings", New Object() {AdminWebUser, AdminPasswort, Message, ClientWebUser, ID, Kontingent}, Me.getSettingsOperationCompleted, userState)
        End Sub

        Private Sub OngetSettingsOperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when no handler is attached to getSettingsCompleted.
            If (Not (Me.getSettingsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getSettingsCompleted(Me, New getSettingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getSettingsFromWebportal", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getSettingsFromWebportal(ByVal AdminWebUser As String, ByVal AdminRole As String, ByRef Message As String, ByVal ClientWebUser As String, ByRef ID As Integer, ByRef Kontingent As Integer) As Boolean
            ' Same reply layout as getSettings (Message, ID and Kontingent at 1 to 3), with
            ' AdminRole sent in place of a password.
            Dim results() As Object = Me.Invoke("getSettingsFromWebportal", New Object() {AdminWebUser, AdminRole, Message, ClientWebUser, ID, Kontingent})
            Message = CType(results(1),String)
            ID = CType(results(2),Integer)
            Kontingent = CType(results(3),Integer)
            Return CType(results(0),Boolean)
        End Function

        '''<remarks/>
        Public Overloads Sub getSettingsFromWebportalAsync(ByVal AdminWebUser As String, ByVal AdminRole As String, ByVal Message As String, ByVal ClientWebUser As String, ByVal ID As Integer, ByVal Kontingent As Integer)
            ' Forwards with Nothing as userState.
            Me.getSettingsFromWebportalAsync(AdminWebUser, AdminRole, Message, ClientWebUser, ID, Kontingent, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub getSettingsFromWebportalAsync(ByVal AdminWebUser As String, ByVal AdminRole As String, ByVal Message As String, ByVal ClientWebUser As String, ByVal ID As Integer, ByVal Kontingent As Integer, ByVal userState As Object)
            If (Me.getSettingsFromWebportalOperationCompleted Is Nothing) Then
                Me.getSettingsFromWebportalOperationCompleted = AddressOf Me.OngetSettingsFromWebportalOperationCompleted
            End If
            ' The ByRef values of the blocking version are only sent here, and their results
            ' arrive through the completion event.
            Me.InvokeAsync("getSettingsFromWebportal", New Object() {AdminWebUser, AdminRole, Message, ClientWebUser, ID, Kontingent}, Me.getSettingsFromWebportalOperationCompleted, userState)
        End Sub

        Private Sub OngetSettingsFromWebportalOperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when no handler is attached to
            ' getSettingsFromWebportalCompleted.
            If (Not (Me.getSettingsFromWebportalCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getSettingsFromWebportalCompleted(Me, New getSettingsFromWebportalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/createSMSUser", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function createSMSUser(ByVal AdminWebUser As String, ByVal AdminPasswort As String, ByRef Message As String, ByVal WebUser As String, ByVal Kontingent As Integer) As Boolean
            ' WebUser and Kontingent are input only. The reply carries the Boolean at index 0 and
            ' Message at index 1.
            Dim results() As Object = Me.Invoke("createSMSUser", New Object() {AdminWebUser, AdminPasswort, Message, WebUser, Kontingent})
            Message = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function

        '''<remarks/>
        Public Overloads Sub createSMSUserAsync(ByVal AdminWebUser As String, ByVal AdminPasswort As String, ByVal Message As String, ByVal WebUser As String, ByVal Kontingent As Integer)
            ' Forwards with Nothing as userState.
            Me.createSMSUserAsync(AdminWebUser, AdminPasswort, Message, WebUser, Kontingent, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub createSMSUserAsync(ByVal AdminWebUser As String, ByVal AdminPasswort As String, ByVal Message As String, ByVal WebUser As String, ByVal Kontingent As Integer, ByVal userState As Object)
            If (Me.createSMSUserOperationCompleted Is Nothing) Then
                Me.createSMSUserOperationCompleted = AddressOf Me.OncreateSMSUserOperationCompleted
            End If
            ' Message is sent by value, and its reply value reaches the handler through the
            ' event's results.
            Me.InvokeAsync("createSMSUser", New Object() {AdminWebUser, AdminPasswort, Message, WebUser, Kontingent}, Me.createSMSUserOperationCompleted, userState)
        End Sub

        Private Sub OncreateSMSUserOperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when no handler is attached to
            ' createSMSUserCompleted.
            If (Not (Me.createSMSUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent createSMSUserCompleted(Me, New createSMSUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/createSMSUserFromWebportal", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function createSMSUserFromWebportal(ByVal AdminWebUser As String, ByVal AdminRole As String, ByRef Message As String, ByVal WebUser As String, ByVal Kontingent As Integer) As Boolean
            ' Mirrors createSMSUser with AdminRole in the second position, and the reply layout is
            ' the same.
            Dim results() As Object = Me.Invoke("createSMSUserFromWebportal", New Object() {AdminWebUser, AdminRole, Message, WebUser, Kontingent})
            Message = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function

        '''<remarks/>
        Public Overloads Sub createSMSUserFromWebportalAsync(ByVal AdminWebUser As String, ByVal AdminRole As String, ByVal Message As String, ByVal WebUser As String, ByVal Kontingent As Integer)
            ' Forwards with Nothing as userState.
            Me.createSMSUserFromWebportalAsync(AdminWebUser, AdminRole, Message, WebUser, Kontingent, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub createSMSUserFromWebportalAsync(ByVal AdminWebUser As String, ByVal AdminRole As String, ByVal Message As String, ByVal WebUser As String, ByVal Kontingent As Integer, ByVal userState As Object)
            If (Me.createSMSUserFromWebportalOperationCompleted Is Nothing) Then
                Me.createSMSUserFromWebportalOperationCompleted = AddressOf Me.OncreateSMSUserFromWebportalOperationCompleted
            End If
            ' Message is sent by value, and its reply value reaches the handler through the
            ' event's results.
            Me.InvokeAsync("createSMSUserFromWebportal", New Object() {AdminWebUser, AdminRole, Message, WebUser, Kontingent}, Me.createSMSUserFromWebportalOperationCompleted, userState)
        End Sub

        Private Sub OncreateSMSUserFromWebportalOperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when no handler is attached to
            ' createSMSUserFromWebportalCompleted.
            If (Not (Me.createSMSUserFromWebportalCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent createSMSUserFromWebportalCompleted(Me, New createSMSUserFromWebportalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/reduceKontingent", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function reduceKontingent(ByVal WebUser As String, ByVal Passwort As String, ByVal BnwinUser As String, ByVal iAnzahlZuVermindern As Integer, ByVal LogTextKurzFunktion As String, ByVal LogTextLangBeschreibung As String, ByRef statusMessageIntern As String) As Boolean
            ' Only statusMessageIntern is ByRef, so the reply array has two elements: the Boolean
            ' at 0 and the status text at 1. iAnzahlZuVermindern and both log texts are input only
            ' and are sent without any range check.
            Dim results() As Object = Me.Invoke("reduceKontingent", New Object() {WebUser, Passwort, BnwinUser, iAnzahlZuVermindern, LogTextKurzFunktion, LogTextLangBeschreibung, statusMessageIntern})
            statusMessageIntern = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function

        '''<remarks/>
        Public Overloads Sub reduceKontingentAsync(ByVal WebUser As String, ByVal Passwort As String, ByVal BnwinUser As String, ByVal iAnzahlZuVermindern As Integer, ByVal LogTextKurzFunktion As String, ByVal LogTextLangBeschreibung As String, ByVal statusMessageIntern As String)
            ' Forwards with Nothing as userState.
            Me.reduceKontingentAsync(WebUser, Passwort, BnwinUser, iAnzahlZuVermindern, LogTextKurzFunktion, LogTextLangBeschreibung, statusMessageIntern, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub reduceKontingentAsync(ByVal WebUser As String, ByVal Passwort As String, ByVal BnwinUser As String, ByVal iAnzahlZuVermindern As Integer, ByVal LogTextKurzFunktion As String, ByVal LogTextLangBeschreibung As String, ByVal statusMessageIntern As String, ByVal userState As Object)
            If (Me.reduceKontingentOperationCompleted Is Nothing) Then
                Me.reduceKontingentOperationCompleted = AddressOf Me.OnreduceKontingentOperationCompleted
            End If
            ' statusMessageIntern is only sent here, and the returned text arrives through the
            ' completion event's results.
            Me.InvokeAsync("reduceKontingent", New Object() {WebUser, Passwort, BnwinUser, iAnzahlZuVermindern, LogTextKurzFunktion, LogTextLangBeschreibung, statusMessageIntern}, Me.reduceKontingentOperationCompleted, userState)
        End Sub

        Private Sub OnreduceKontingentOperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when no handler is attached to
            ' reduceKontingentCompleted.
            If (Not (Me.reduceKontingentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent reduceKontingentCompleted(Me, New reduceKontingentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base class, which looks up the pending async call started with this
            ' same userState object and cancels it.
            MyBase.CancelAsync(userState)
        End Sub

        ''' <summary>
        ''' Decides whether an endpoint counts as local: the host must equal localhost, compared
        ''' without regard to case, and the port must be 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing URL is treated as not local instead of being parsed.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri needs an absolute URI. A relative or malformed string throws
            ' UriFormatException, which propagates out of the constructor or out of the Url
            ' setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' When no port is written, Port takes the scheme default, so an http URL for localhost
            ' without a port yields 80 and is not local. The same host with port 8080 passes,
            ' while any other host fails whatever the port.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

End Namespace
