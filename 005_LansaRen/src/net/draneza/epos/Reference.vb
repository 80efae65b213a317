' Wraps a SOAP web service as a client proxy. Each remote operation gets a blocking method that
' calls Invoke and casts the first result, plus Async overloads that start InvokeAsync and later
' raise a matching Completed event. Operations come in pairs: the MS form takes a POSLocator as
' its first argument and the plain form omits it. The two constructors choose the endpoint and
' timeout. The shadowed Url and UseDefaultCredentials properties share a flag that decides whether
' changing the endpoint should switch default credentials off, and the per-operation callback
' fields are filled lazily on the first asynchronous call.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace net.draneza.epos
    
    ''' <summary>
    ''' SoapHttpClientProtocol does the serialization and HTTP transport. The binding attribute
    ''' names the SOAP binding, and each method below repeats the same namespace in its request and
    ''' response settings, so the element names it sends match that binding.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="VendorEPOSWSSoap", [Namespace]:="http://epos.pos-vendor.example/ws10")>  _
    Public Class VendorEPOSWS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for GetServersMS, created on the first asynchronous call and reused
        ''' by later ones. Every other SendOrPostCallback field below follows the same pattern for
        ''' its own operation.
        ''' </summary>
        Private GetServersMSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTablesMSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private OpenBillMSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetBillDetailsMSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTransactionsMSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetBillStatusMSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetServersOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTablesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAreasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAreasMSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCashBackHandlingSchemeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCashBackHandlingSchemeMSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private OpenBillOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetBillDetailsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTransactionsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetBillStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials was chosen deliberately. When False, the Url
        ''' setter may switch default credentials off as the endpoint moves away from a local host.
        ''' When True, Url changes leave credentials alone. The default constructor sets it, and the
        ''' UseDefaultCredentials setter always sets it to True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Builds a client for an explicit endpoint and timeout without consulting settings. It
        ''' never touches useDefaultCredentialsSetExplicitly, so the flag keeps its Boolean default
        ''' of False.
        ''' </summary>
        Public Sub New(ByVal strURL As String, ByVal DefaultTimeOutSecs As Integer)
            MyBase.New
            ' The Url assignment goes through the shadowed setter below, which inspects the
            ' previous base URL before storing the new one.
            Me.Url = strURL
            ' Timeout on the base protocol is in milliseconds while the argument is in seconds, so
            ' 30 becomes 30000. Arguments above 2147483 exceed the Integer range in this
            ' multiplication.
            Me.Timeout = DefaultTimeOutSecs * 1000
        End Sub
        
        ''' <summary>
        ''' Builds a client pointed at the endpoint stored in application settings, and decides from
        ''' that URL whether default credentials are turned on automatically. Timeout is left at
        ''' whatever the base class holds.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' The settings value passes through the shadowed Url setter like any other assignment.
            Me.Url = Global.LansaRen.My.MySettings.Default.LansaRen_net_draneza_epos_VendorEPOSWS
            ' A URL on localhost with a port of 1024 or higher counts as local;
            ' IsLocalFileSystemWebService holds the exact test.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Assigning through the shadowed property also sets
                ' useDefaultCredentialsSetExplicitly to True, which is why the next line has to
                ' run afterwards.
                Me.UseDefaultCredentials = true
                ' Resetting the flag marks the credentials as automatic, so a later move to a
                ' non-local Url switches them off again. Swapping these two lines would leave the
                ' flag True and keep default credentials for remote endpoints.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local starting URL the flag is set to True, so later Url changes never
                ' turn default credentials off, whatever their host.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing the endpoint can also undo credentials that were
        ''' enabled only because the old endpoint was local.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current base URL is local, credentials were
                ' set automatically, and the new value is not local. Example: moving from
                ' localhost on port 8080 to a remote host on port 80 clears the credentials, while
                ' moving from one localhost port to another leaves them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Only the base property is written here, so the flag stays False. A later
                    ' return to a local Url does not turn credentials back on by itself.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new value is stored only after the test, because the test reads the old
                ' value from MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any assignment by a caller is remembered as
        ''' deliberate.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Apart from the default constructor, nothing sets the flag back to False. After
                ' any assignment here, later Url changes leave this choice intact.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only when a GetServersMSAsync call finishes, by way of
        ''' OnGetServersMSOperationCompleted. Each event below pairs with its own operation in the
        ''' same way. A call whose event has no handlers finishes silently, and its result or error
        ''' is dropped.
        ''' </summary>
        Public Event GetServersMSCompleted As GetServersMSCompletedEventHandler
        
        Public Event GetTablesMSCompleted As GetTablesMSCompletedEventHandler
        
        Public Event OpenBillMSCompleted As OpenBillMSCompletedEventHandler
        
        Public Event GetBillDetailsMSCompleted As GetBillDetailsMSCompletedEventHandler
        
        Public Event GetTransactionsMSCompleted As GetTransactionsMSCompletedEventHandler
        
        Public Event GetBillStatusMSCompleted As GetBillStatusMSCompletedEventHandler
        
        Public Event GetServersCompleted As GetServersCompletedEventHandler
        
        Public Event GetTablesCompleted As GetTablesCompletedEventHandler
        
        Public Event GetAreasCompleted As GetAreasCompletedEventHandler
        
        Public Event GetAreasMSCompleted As GetAreasMSCompletedEventHandler
        
        Public Event GetCashBackHandlingSchemeCompleted As GetCashBackHandlingSchemeCompletedEventHandler
        
        Public Event GetCashBackHandlingSchemeMSCompleted As GetCashBackHandlingSchemeMSCompletedEventHandler
        
        Public Event OpenBillCompleted As OpenBillCompletedEventHandler
        
        Public Event GetBillDetailsCompleted As GetBillDetailsCompletedEventHandler
        
        Public Event GetTransactionsCompleted As GetTransactionsCompletedEventHandler
        
        Public Event GetBillStatusCompleted As GetBillStatusCompletedEventHandler
        
        ''' <summary>
        ''' Blocking call. The base Invoke finds the operation by the name passed to it and this
        ''' method's SOAP attributes, serializes the arguments in array order, and throws on a SOAP
        ''' fault or transport failure instead of returning.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://epos.pos-vendor.example/ws10/GetServersMS", RequestNamespace:="http://epos.pos-vendor.example/ws10", ResponseNamespace:="http://epos.pos-vendor.example/ws10", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetServersMS(ByVal POSLocator As POSLocator) As Server()
            ' The argument array must list values in the same order as the method's parameters;
            ' here there is only the POSLocator.
            Dim results() As Object = Me.Invoke("GetServersMS", New Object() {POSLocator})
            ' results(0) holds the deserialized return value, and the CType cast to Server()
            ' relies on the response being mapped to that array type.
            Return CType(results(0),Server())
        End Function
        
        ''' <summary>
        ''' Shorthand that starts the call with no user state.
        ''' </summary>
        Public Overloads Sub GetServersMSAsync(ByVal POSLocator As POSLocator)
            Me.GetServersMSAsync(POSLocator, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState identifies this call to CancelAsync and comes back in the completed event's
        ''' arguments.
        ''' </summary>
        Public Overloads Sub GetServersMSAsync(ByVal POSLocator As POSLocator, ByVal userState As Object)
            ' The delegate is created once and cached in its field, so repeated asynchronous calls
            ' reuse the same callback instance.
            If (Me.GetServersMSOperationCompleted Is Nothing) Then
                Me.GetServersMSOperationCompleted = AddressOf Me.OnGetServersMSOperationCompleted
            End If
            ' Returns immediately. The base class performs the request and later invokes the
            ' cached callback with an InvokeCompletedEventArgs.
            Me.InvokeAsync("GetServersMS", New Object() {POSLocator}, Me.GetServersMSOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the base completion object, converts it, and forwards results, error,
        ''' cancellation flag and user state to subscribers.
        ''' </summary>
        Private Sub OnGetServersMSOperationCompleted(ByVal arg As Object)
            ' GetServersMSCompletedEvent is the backing delegate that Visual Basic creates for the
            ' event. Testing it avoids building event arguments when nobody listens.
            If (Not (Me.GetServersMSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed straight through, so an error
                ' or cancellation arrives inside the arguments rather than as an exception here.
                RaiseEvent GetServersMSCompleted(Me, New GetServersMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as GetServersMS, but the response is a single TableResults object rather than
        ''' an array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://epos.pos-vendor.example/ws10/GetTablesMS", RequestNamespace:="http://epos.pos-vendor.example/ws10", ResponseNamespace:="http://epos.pos-vendor.example/ws10", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTablesMS(ByVal POSLocator As POSLocator) As TableResults
            Dim results() As Object = Me.Invoke("GetTablesMS", New Object() {POSLocator})
            Return CType(results(0),TableResults)
        End Function
        
        Public Overloads Sub GetTablesMSAsync(ByVal POSLocator As POSLocator)
            Me.GetTablesMSAsync(POSLocator, Nothing)
        End Sub
        
        ''' <summary>
        ''' The TableResults value reaches callers only through the GetTablesMSCompleted arguments,
        ''' never as a return value.
        ''' </summary>
        Public Overloads Sub GetTablesMSAsync(ByVal POSLocator As POSLocator, ByVal userState As Object)
            If (Me.GetTablesMSOperationCompleted Is Nothing) Then
                Me.GetTablesMSOperationCompleted = AddressOf Me.OnGetTablesMSOperationCompleted
            End If
            Me.InvokeAsync("GetTablesMS", New Object() {POSLocator}, Me.GetTablesMSOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetTablesMSOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetTablesMSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetTablesMSCompleted(Me, New GetTablesMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends two arguments, POSLocator then OpenBillRequest, and returns an OpenBillResponse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://epos.pos-vendor.example/ws10/OpenBillMS", RequestNamespace:="http://epos.pos-vendor.example/ws10", ResponseNamespace:="http://epos.pos-vendor.example/ws10", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OpenBillMS(ByVal POSLocator As POSLocator, ByVal OpenBillRequest As OpenBillRequest) As OpenBillResponse
            ' Array order must follow the parameter order; swapping the two elements would no
            ' longer match the parameters the serializer expects in each position.
            Dim results() As Object = Me.Invoke("OpenBillMS", New Object() {POSLocator, OpenBillRequest})
            Return CType(results(0),OpenBillResponse)
        End Function
        
        Public Overloads Sub OpenBillMSAsync(ByVal POSLocator As POSLocator, ByVal OpenBillRequest As OpenBillRequest)
            Me.OpenBillMSAsync(POSLocator, OpenBillRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Sends the same two arguments in the same order as the blocking OpenBillMS.
        ''' </summary>
        Public Overloads Sub OpenBillMSAsync(ByVal POSLocator As POSLocator, ByVal OpenBillRequest As OpenBillRequest, ByVal userState As Object)
            If (Me.OpenBillMSOperationCompleted Is Nothing) Then
                Me.OpenBillMSOperationCompleted = AddressOf Me.OnOpenBillMSOperationCompleted
            End If
            Me.InvokeAsync("OpenBillMS", New Object() {POSLocator, OpenBillRequest}, Me.OpenBillMSOperationCompleted, userState)
        End Sub
        
        Private Sub OnOpenBillMSOperationCompleted(ByVal arg As Object)
            If (Not (Me.OpenBillMSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent OpenBillMSCompleted(Me, New OpenBillMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Looks up one bill by its BillingID string together with a POSLocator.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://epos.pos-vendor.example/ws10/GetBillDetailsMS", RequestNamespace:="http://epos.pos-vendor.example/ws10", ResponseNamespace:="http://epos.pos-vendor.example/ws10", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBillDetailsMS(ByVal POSLocator As POSLocator, ByVal BillingID As String) As BillDetails
            Dim results() As Object = Me.Invoke("GetBillDetailsMS", New Object() {POSLocator, BillingID})
            Return CType(results(0),BillDetails)
        End Function
        
        Public Overloads Sub GetBillDetailsMSAsync(ByVal POSLocator As POSLocator, ByVal BillingID As String)
            Me.GetBillDetailsMSAsync(POSLocator, BillingID, Nothing)
        End Sub
        
        Public Overloads Sub GetBillDetailsMSAsync(ByVal POSLocator As POSLocator, ByVal BillingID As String, ByVal userState As Object)
            If (Me.GetBillDetailsMSOperationCompleted Is Nothing) Then
                Me.GetBillDetailsMSOperationCompleted = AddressOf Me.OnGetBillDetailsMSOperationCompleted
            End If
            Me.InvokeAsync("GetBillDetailsMS", New Object() {POSLocator, BillingID}, Me.GetBillDetailsMSOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetBillDetailsMSOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetBillDetailsMSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetBillDetailsMSCompleted(Me, New GetBillDetailsMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Accepts several BillingIDs at once and returns one Transactions object.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://epos.pos-vendor.example/ws10/GetTransactionsMS", RequestNamespace:="http://epos.pos-vendor.example/ws10", ResponseNamespace:="http://epos.pos-vendor.example/ws10", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTransactionsMS(ByVal POSLocator As POSLocator, ByVal BillingIDs() As String) As Transactions
            ' The BillingIDs array is placed as a single element of the argument array, so it
            ' travels as one parameter rather than being spread into separate arguments.
            Dim results() As Object = Me.Invoke("GetTransactionsMS", New Object() {POSLocator, BillingIDs})
            Return CType(results(0),Transactions)
        End Function
        
        Public Overloads Sub GetTransactionsMSAsync(ByVal POSLocator As POSLocator, ByVal BillingIDs() As String)
            Me.GetTransactionsMSAsync(POSLocator, BillingIDs, Nothing)
        End Sub
        
        Public Overloads Sub GetTransactionsMSAsync(ByVal POSLocator As POSLocator, ByVal BillingIDs() As String, ByVal userState As Object)
            If (Me.GetTransactionsMSOperationCompleted Is Nothing) Then
                Me.GetTransactionsMSOperationCompleted = AddressOf Me.OnGetTransactionsMSOperationCompleted
            End If
            Me.InvokeAsync("GetTransactionsMS", New Object() {POSLocator, BillingIDs}, Me.GetTransactionsMSOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetTransactionsMSOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetTransactionsMSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetTransactionsMSCompleted(Me, New GetTransactionsMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns an array of BillingStatusItem for the given BillingIDs, sending a POSLocator
        ''' first.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://epos.pos-vendor.example/ws10/GetBillStatusMS", RequestNamespace:="http://epos.pos-vendor.example/ws10", ResponseNamespace:="http://epos.pos-vendor.example/ws10", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBillStatusMS(ByVal POSLocator As POSLocator, ByVal BillingIDs() As String) As BillingStatusItem()
            Dim results() As Object = Me.Invoke("GetBillStatusMS", New Object() {POSLocator, BillingIDs})
            Return CType(results(0),BillingStatusItem())
        End Function
        
        Public Overloads Sub GetBillStatusMSAsync(ByVal POSLocator As POSLocator, ByVal BillingIDs() As String)
            Me.GetBillStatusMSAsync(POSLocator, BillingIDs, Nothing)
        End Sub
        
        ''' <summary>
        ''' As with the blocking form, the BillingIDs array is wrapped as one element so that the
        ''' call keeps two parameters.
        ''' </summary>
        Public Overloads Sub GetBillStatusMSAsync(ByVal POSLocator As POSLocator, ByVal BillingIDs() As String, ByVal userState As Object)
            If (Me.GetBillStatusMSOperationCompleted Is Nothing) Then
                Me.GetBillStatusMSOperationCompleted = AddressOf Me.OnGetBillStatusMSOperationCompleted
            End If
            Me.InvokeAsync("GetBillStatusMS", New Object() {POSLocator, BillingIDs}, Me.GetBillStatusMSOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetBillStatusMSOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetBillStatusMSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetBillStatusMSCompleted(Me, New GetBillStatusMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Form without a POSLocator; the operation takes no arguments.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://epos.pos-vendor.example/ws10/GetServers", RequestNamespace:="http://epos.pos-vendor.example/ws10", ResponseNamespace:="http://epos.pos-vendor.example/ws10", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetServers() As Server()
            ' New Object(-1) {} is an empty array, which is how a parameterless operation is
            ' passed to Invoke.
            Dim results() As Object = Me.Invoke("GetServers", New Object(-1) {})
            Return CType(results(0),Server())
        End Function
        
        Public Overloads Sub GetServersAsync()
            Me.GetServersAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetServersAsync(ByVal userState As Object)
            If (Me.GetServersOperationCompleted Is Nothing) Then
                Me.GetServersOperationCompleted = AddressOf Me.OnGetServersOperationCompleted
            End If
            ' The asynchronous form also sends an empty argument array.
            Me.InvokeAsync("GetServers", New Object(-1) {}, Me.GetServersOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetServersOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetServersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetServersCompleted(Me, New GetServersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless counterpart of GetTablesMS, with the same TableResults result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://epos.pos-vendor.example/ws10/GetTables", RequestNamespace:="http://epos.pos-vendor.example/ws10", ResponseNamespace:="http://epos.pos-vendor.example/ws10", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTables() As TableResults
            Dim results() As Object = Me.Invoke("GetTables", New Object(-1) {})
            Return CType(results(0),TableResults)
        End Function
        
        Public Overloads Sub GetTablesAsync()
            Me.GetTablesAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetTablesAsync(ByVal userState As Object)
            If (Me.GetTablesOperationCompleted Is Nothing) Then
                Me.GetTablesOperationCompleted = AddressOf Me.OnGetTablesOperationCompleted
            End If
            Me.InvokeAsync("GetTables", New Object(-1) {}, Me.GetTablesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetTablesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetTablesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetTablesCompleted(Me, New GetTablesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns the areas as an Area array with no arguments; GetAreasMS below is the POSLocator
        ''' form.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://epos.pos-vendor.example/ws10/GetAreas", RequestNamespace:="http://epos.pos-vendor.example/ws10", ResponseNamespace:="http://epos.pos-vendor.example/ws10", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAreas() As Area()
            Dim results() As Object = Me.Invoke("GetAreas", New Object(-1) {})
            Return CType(results(0),Area())
        End Function
        
        Public Overloads Sub GetAreasAsync()
            Me.GetAreasAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetAreasAsync(ByVal userState As Object)
            If (Me.GetAreasOperationCompleted Is Nothing) Then
                Me.GetAreasOperationCompleted = AddressOf Me.OnGetAreasOperationCompleted
            End If
            Me.InvokeAsync("GetAreas", New Object(-1) {}, Me.GetAreasOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAreasOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAreasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAreasCompleted(Me, New GetAreasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes a POSLocator and returns Area(); when called asynchronously, the array flows to
        ''' GetAreasMSCompleted instead.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://epos.pos-vendor.example/ws10/GetAreasMS", RequestNamespace:="http://epos.pos-vendor.example/ws10", ResponseNamespace:="http://epos.pos-vendor.example/ws10", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAreasMS(ByVal POSLocator As POSLocator) As Area()
            Dim results() As Object = Me.Invoke("GetAreasMS", New Object() {POSLocator})
            Return CType(results(0),Area())
        End Function
        
        Public Overloads Sub GetAreasMSAsync(ByVal POSLocator As POSLocator)
            Me.GetAreasMSAsync(POSLocator, Nothing)
        End Sub
        
        Public Overloads Sub GetAreasMSAsync(ByVal POSLocator As POSLocator, ByVal userState As Object)
            If (Me.GetAreasMSOperationCompleted Is Nothing) Then
                Me.GetAreasMSOperationCompleted = AddressOf Me.OnGetAreasMSOperationCompleted
            End If
            Me.InvokeAsync("GetAreasMS", New Object() {POSLocator}, Me.GetAreasMSOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAreasMSOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAreasMSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAreasMSCompleted(Me, New GetAreasMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns an enumeration value rather than an object.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://epos.pos-vendor.example/ws10/GetCashBackHandlingScheme", RequestNamespace:="http://epos.pos-vendor.example/ws10", ResponseNamespace:="http://epos.pos-vendor.example/ws10", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCashBackHandlingScheme() As CashBackHandlingSchemeEnum
            Dim results() As Object = Me.Invoke("GetCashBackHandlingScheme", New Object(-1) {})
            ' CType unboxes the boxed value held in results(0) to CashBackHandlingSchemeEnum.
            Return CType(results(0),CashBackHandlingSchemeEnum)
        End Function
        
        Public Overloads Sub GetCashBackHandlingSchemeAsync()
            Me.GetCashBackHandlingSchemeAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetCashBackHandlingSchemeAsync(ByVal userState As Object)
            If (Me.GetCashBackHandlingSchemeOperationCompleted Is Nothing) Then
                Me.GetCashBackHandlingSchemeOperationCompleted = AddressOf Me.OnGetCashBackHandlingSchemeOperationCompleted
            End If
            Me.InvokeAsync("GetCashBackHandlingScheme", New Object(-1) {}, Me.GetCashBackHandlingSchemeOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCashBackHandlingSchemeOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCashBackHandlingSchemeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCashBackHandlingSchemeCompleted(Me, New GetCashBackHandlingSchemeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' POSLocator form of GetCashBackHandlingScheme, with the same enumeration result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://epos.pos-vendor.example/ws10/GetCashBackHandlingSchemeMS", RequestNamespace:="http://epos.pos-vendor.example/ws10", ResponseNamespace:="http://epos.pos-vendor.example/ws10", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCashBackHandlingSchemeMS(ByVal POSLocator As POSLocator) As CashBackHandlingSchemeEnum
            Dim results() As Object = Me.Invoke("GetCashBackHandlingSchemeMS", New Object() {POSLocator})
            Return CType(results(0),CashBackHandlingSchemeEnum)
        End Function
        
        Public Overloads Sub GetCashBackHandlingSchemeMSAsync(ByVal POSLocator As POSLocator)
            Me.GetCashBackHandlingSchemeMSAsync(POSLocator, Nothing)
        End Sub
        
        Public Overloads Sub GetCashBackHandlingSchemeMSAsync(ByVal POSLocator As POSLocator, ByVal userState As Object)
            If (Me.GetCashBackHandlingSchemeMSOperationCompleted Is Nothing) Then
                Me.GetCashBackHandlingSchemeMSOperationCompleted = AddressOf Me.OnGetCashBackHandlingSchemeMSOperationCompleted
            End If
            Me.InvokeAsync("GetCashBackHandlingSchemeMS", New Object() {POSLocator}, Me.GetCashBackHandlingSchemeMSOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCashBackHandlingSchemeMSOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCashBackHandlingSchemeMSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCashBackHandlingSchemeMSCompleted(Me, New GetCashBackHandlingSchemeMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Opens a bill from an OpenBillRequest alone, without the POSLocator that OpenBillMS
        ''' sends.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://epos.pos-vendor.example/ws10/OpenBill", RequestNamespace:="http://epos.pos-vendor.example/ws10", ResponseNamespace:="http://epos.pos-vendor.example/ws10", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function OpenBill(ByVal OpenBillRequest As OpenBillRequest) As OpenBillResponse
            Dim results() As Object = Me.Invoke("OpenBill", New Object() {OpenBillRequest})
            Return CType(results(0),OpenBillResponse)
        End Function
        
        Public Overloads Sub OpenBillAsync(ByVal OpenBillRequest As OpenBillRequest)
            Me.OpenBillAsync(OpenBillRequest, Nothing)
        End Sub
        
        Public Overloads Sub OpenBillAsync(ByVal OpenBillRequest As OpenBillRequest, ByVal userState As Object)
            If (Me.OpenBillOperationCompleted Is Nothing) Then
                Me.OpenBillOperationCompleted = AddressOf Me.OnOpenBillOperationCompleted
            End If
            Me.InvokeAsync("OpenBill", New Object() {OpenBillRequest}, Me.OpenBillOperationCompleted, userState)
        End Sub
        
        Private Sub OnOpenBillOperationCompleted(ByVal arg As Object)
            If (Not (Me.OpenBillCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent OpenBillCompleted(Me, New OpenBillCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes only the BillingID string; GetBillDetailsMS is the form that adds a POSLocator.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://epos.pos-vendor.example/ws10/GetBillDetails", RequestNamespace:="http://epos.pos-vendor.example/ws10", ResponseNamespace:="http://epos.pos-vendor.example/ws10", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBillDetails(ByVal BillingID As String) As BillDetails
            Dim results() As Object = Me.Invoke("GetBillDetails", New Object() {BillingID})
            Return CType(results(0),BillDetails)
        End Function
        
        Public Overloads Sub GetBillDetailsAsync(ByVal BillingID As String)
            Me.GetBillDetailsAsync(BillingID, Nothing)
        End Sub
        
        Public Overloads Sub GetBillDetailsAsync(ByVal BillingID As String, ByVal userState As Object)
            If (Me.GetBillDetailsOperationCompleted Is Nothing) Then
                Me.GetBillDetailsOperationCompleted = AddressOf Me.OnGetBillDetailsOperationCompleted
            End If
            Me.InvokeAsync("GetBillDetails", New Object() {BillingID}, Me.GetBillDetailsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetBillDetailsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetBillDetailsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetBillDetailsCompleted(Me, New GetBillDetailsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Counterpart of GetTransactionsMS that takes only the BillingIDs array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://epos.pos-vendor.example/ws10/GetTransactions", RequestNamespace:="http://epos.pos-vendor.example/ws10", ResponseNamespace:="http://epos.pos-vendor.example/ws10", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTransactions(ByVal BillingIDs() As String) As Transactions
            ' Wrapping the array in New Object() {...} keeps it as one argument. Passing
            ' BillingIDs directly as the argument array would send each ID as a separate
            ' parameter.
            Dim results() As Object = Me.Invoke("GetTransactions", New Object() {BillingIDs})
            Return CType(results(0),Transactions)
        End Function
        
        Public Overloads Sub GetTransactionsAsync(ByVal BillingIDs() As String)
            Me.GetTransactionsAsync(BillingIDs, Nothing)
        End Sub
        
        Public Overloads Sub GetTransactionsAsync(ByVal BillingIDs() As String, ByVal userState As Object)
            If (Me.GetTransactionsOperationCompleted Is Nothing) Then
                Me.GetTransactionsOperationCompleted = AddressOf Me.OnGetTransactionsOperationCompleted
            End If
            Me.InvokeAsync("GetTransactions", New Object() {BillingIDs}, Me.GetTransactionsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetTransactionsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetTransactionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetTransactionsCompleted(Me, New GetTransactionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns a BillingStatusItem array for the supplied BillingIDs without a POSLocator.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://epos.pos-vendor.example/ws10/GetBillStatus", RequestNamespace:="http://epos.pos-vendor.example/ws10", ResponseNamespace:="http://epos.pos-vendor.example/ws10", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBillStatus(ByVal BillingIDs() As String) As BillingStatusItem()
            Dim results() As Object = Me.Invoke("GetBillStatus", New Object() {BillingIDs})
            Return CType(results(0),BillingStatusItem())
        End Function
        
        Public Overloads Sub GetBillStatusAsync(ByVal BillingIDs() As String)
            Me.GetBillStatusAsync(BillingIDs, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starting the call does not wait; the status array surfaces only through
        ''' GetBillStatusCompleted.
        ''' </summary>
        Public Overloads Sub GetBillStatusAsync(ByVal BillingIDs() As String, ByVal userState As Object)
            If (Me.GetBillStatusOperationCompleted Is Nothing) Then
                Me.GetBillStatusOperationCompleted = AddressOf Me.OnGetBillStatusOperationCompleted
            End If
            Me.InvokeAsync("GetBillStatus", New Object() {BillingIDs}, Me.GetBillStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetBillStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetBillStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetBillStatusCompleted(Me, New GetBillStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base CancelAsync, so callers can cancel a pending asynchronous call by
        ''' the userState they passed when starting it.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether a URL points at a service on this machine. Null or the empty string
        ''' gives False; otherwise the URL must parse as an absolute Uri whose host is localhost in
        ''' any letter case and whose port is 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Null and String.Empty return False before any parsing is attempted.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri throws UriFormatException for a relative or malformed string, so a bad URL
            ' can surface as an exception from the Url setter or the default constructor.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            ' Any other host, or a port below 1024, ends here.
            Return false
        End Function
    End Class
    
End Namespace
