' Client proxy for a remote SOAP web service. Each public operation packs its arguments into an
' object array in the order the service expects, sends it through the base class's Invoke or
' InvokeAsync, and casts the first element of the returned array to the declared result type.
' Every operation has three forms: a blocking call, a pair of asynchronous overloads that lazily
' cache a completion delegate in a per-operation field, and a private handler that turns the base
' class's InvokeCompletedEventArgs into a typed event. The constructor takes the endpoint address
' from application settings. The shadowed Url and UseDefaultCredentials properties share one flag,
' so default credentials switched on automatically for a local development server are switched off
' again when the address moves elsewhere, but a choice the caller made is never overridden. With
' Option Strict Off, the CType casts on results are checked only at run time.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace BRIVOBEX_WS
    
    ''' <summary>
    ''' The binding attribute ties every SoapDocumentMethod below to the named binding. XmlInclude
    ''' registers the SQLParams array type with the XML serializer, so the Params arguments of the
    ''' stored-procedure calls can be written into the request. DebuggerStepThrough makes the
    ''' debugger step over these members instead of into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="dVWSSoap", [Namespace]:="http://services.example/webservices/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SQLParams()))>  _
    Public Class dVWS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each of these delegates is created on the first asynchronous call of its operation and
        ''' reused after that. Keeping it in a field avoids allocating a new delegate for every
        ''' call.
        ''' </summary>
        Private HelloWorldOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GenericQuery_SPOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GenericInsertUpdate_SPOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GenericQuery_InLineOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GenericSQLInsertUpdate_InLineOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LoadAreasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LoadConsultantsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LoadCoordinatorsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LoadProductsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CalcCommSplitOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetListSQLOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether credentials were chosen by the caller (or by the constructor for a
        ''' remote address). While it is False, the Url setter may clear UseDefaultCredentials
        ''' automatically. Only the constructor's local branch leaves it False. Every assignment
        ''' through the shadowed UseDefaultCredentials sets it to True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The construction order matters. The Url assignment runs the shadowed setter while the
        ''' flag still holds its default False, and only then is the flag decided from the
        ''' configured address.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowed Url property below, not the base property
            ' directly. If the configured value is a relative or malformed address,
            ' IsLocalFileSystemWebService throws when it builds a System.Uri, so construction
            ' fails.
            Me.Url = My.MySettings.Default.DraveVel_BRIVOBEX_WS_dVWS
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other address the flag is True from the start. The Url setter will then
                ' never change UseDefaultCredentials, and credentials stay as the base class left
                ' them until the caller sets them.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows only hides the base property. Code that holds this object through a
        ''' SoapHttpClientProtocol or WebClientProtocol reference sets the base Url directly and
        ''' skips the credential logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold. The current address is a local development
                ' server, the credentials were switched on automatically, and the new address is
                ' not local. Example: localhost:8080 followed by a remote host on port 80 clears
                ' the credentials. Moving from localhost:8080 to localhost:9090 keeps them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes to MyBase so the flag stays False. Going through the shadowed
                    ' property would mark the choice as explicit and block later automatic
                    ' changes.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like Url, this hides the base property. Assignments made through a base-class reference
        ''' do not set the flag.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment counts as a deliberate choice, even one that repeats the current
                ' value. From then on the Url setter leaves the credentials alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' These completion events are raised only from the private On...OperationCompleted
        ''' handlers below. The base class delivers those callbacks through the AsyncOperation
        ''' captured when InvokeAsync was called, so handlers in a UI application normally run on
        ''' the calling thread's synchronization context.
        ''' </summary>
        Public Event HelloWorldCompleted As HelloWorldCompletedEventHandler
        
        Public Event GenericQuery_SPCompleted As GenericQuery_SPCompletedEventHandler
        
        Public Event GenericInsertUpdate_SPCompleted As GenericInsertUpdate_SPCompletedEventHandler
        
        Public Event GenericQuery_InLineCompleted As GenericQuery_InLineCompletedEventHandler
        
        Public Event GenericSQLInsertUpdate_InLineCompleted As GenericSQLInsertUpdate_InLineCompletedEventHandler
        
        Public Event LoadAreasCompleted As LoadAreasCompletedEventHandler
        
        Public Event LoadConsultantsCompleted As LoadConsultantsCompletedEventHandler
        
        Public Event LoadCoordinatorsCompleted As LoadCoordinatorsCompletedEventHandler
        
        Public Event LoadProductsCompleted As LoadProductsCompletedEventHandler
        
        Public Event CalcCommSplitCompleted As CalcCommSplitCompletedEventHandler
        
        Public Event GetListCompleted As GetListCompletedEventHandler
        
        Public Event GetListSQLCompleted As GetListSQLCompletedEventHandler
        
        ''' <summary>
        ''' Invoke uses the method name to find this attribute, which supplies the SOAP action and
        ''' namespaces. Wrapped style encloses the parameters in an element named after the
        ''' operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.example/webservices/HelloWorld", RequestNamespace:="http://services.example/webservices/", ResponseNamespace:="http://services.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HelloWorld() As String
            ' New Object(-1) {} is a zero-length array, because the operation takes no parameters.
            ' Element 0 of the results holds the return value.
            Dim results() As Object = Me.Invoke("HelloWorld", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Passing Nothing as userState means the completion event cannot tell this call apart from
        ''' other calls of the same operation, and the call cannot be cancelled selectively.
        ''' </summary>
        Public Overloads Sub HelloWorldAsync()
            Me.HelloWorldAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' userState comes back unchanged in the completed event's arguments, and it is the key
        ''' that CancelAsync uses to find this call.
        ''' </summary>
        Public Overloads Sub HelloWorldAsync(ByVal userState As Object)
            ' The delegate is created lazily and kept. It points at the handler that converts the
            ' untyped callback argument into the typed event.
            If (Me.HelloWorldOperationCompleted Is Nothing) Then
                Me.HelloWorldOperationCompleted = AddressOf Me.OnHelloWorldOperationCompleted
            End If
            Me.InvokeAsync("HelloWorld", New Object(-1) {}, Me.HelloWorldOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Nothing is raised when no handler is subscribed; HelloWorldCompletedEvent is the backing
        ''' field VB creates for the event. The callback argument is always an
        ''' InvokeCompletedEventArgs, and its results, error, cancellation flag and user state are
        ''' copied unchanged into the typed arguments.
        ''' </summary>
        Private Sub OnHelloWorldOperationCompleted(ByVal arg As Object)
            If (Not (Me.HelloWorldCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent HelloWorldCompleted(Me, New HelloWorldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The four values are sent in this exact order. Reordering the array would break the call,
        ''' because the request elements are matched to the method's parameter names and types. The
        ''' Params array is serialized using the XmlInclude registration on the class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.example/webservices/GenericQuery_SP", RequestNamespace:="http://services.example/webservices/", ResponseNamespace:="http://services.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GenericQuery_SP(ByVal inQueryType As SCLdbQueryType, ByVal SPName As String, ByVal Params() As SQLParams, ByVal DBName As String) As System.Data.DataSet
            ' A DataSet received over SOAP carries its schema, so the caller gets typed tables. If
            ' the service returns nothing, CType yields Nothing rather than an empty DataSet.
            Dim results() As Object = Me.Invoke("GenericQuery_SP", New Object() {inQueryType, SPName, Params, DBName})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GenericQuery_SPAsync(ByVal inQueryType As SCLdbQueryType, ByVal SPName As String, ByVal Params() As SQLParams, ByVal DBName As String)
            Me.GenericQuery_SPAsync(inQueryType, SPName, Params, DBName, Nothing)
        End Sub
        
        Public Overloads Sub GenericQuery_SPAsync(ByVal inQueryType As SCLdbQueryType, ByVal SPName As String, ByVal Params() As SQLParams, ByVal DBName As String, ByVal userState As Object)
            If (Me.GenericQuery_SPOperationCompleted Is Nothing) Then
                Me.GenericQuery_SPOperationCompleted = AddressOf Me.OnGenericQuery_SPOperationCompleted
            End If
            Me.InvokeAsync("GenericQuery_SP", New Object() {inQueryType, SPName, Params, DBName}, Me.GenericQuery_SPOperationCompleted, userState)
        End Sub
        
        Private Sub OnGenericQuery_SPOperationCompleted(ByVal arg As Object)
            If (Not (Me.GenericQuery_SPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GenericQuery_SPCompleted(Me, New GenericQuery_SPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The result stays an untyped Object with no cast. Callers must check its runtime type
        ''' themselves, since Option Strict Off lets a wrong assumption compile.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.example/webservices/GenericInsertUpdate_SP", RequestNamespace:="http://services.example/webservices/", ResponseNamespace:="http://services.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GenericInsertUpdate_SP(ByVal inQueryType As SCLdbQueryType, ByVal SPName As String, ByVal Params() As SQLParams, ByVal DBName As String) As Object
            Dim results() As Object = Me.Invoke("GenericInsertUpdate_SP", New Object() {inQueryType, SPName, Params, DBName})
            Return results(0)
        End Function
        
        Public Overloads Sub GenericInsertUpdate_SPAsync(ByVal inQueryType As SCLdbQueryType, ByVal SPName As String, ByVal Params() As SQLParams, ByVal DBName As String)
            Me.GenericInsertUpdate_SPAsync(inQueryType, SPName, Params, DBName, Nothing)
        End Sub
        
        Public Overloads Sub GenericInsertUpdate_SPAsync(ByVal inQueryType As SCLdbQueryType, ByVal SPName As String, ByVal Params() As SQLParams, ByVal DBName As String, ByVal userState As Object)
            If (Me.GenericInsertUpdate_SPOperationCompleted Is Nothing) Then
                Me.GenericInsertUpdate_SPOperationCompleted = AddressOf Me.OnGenericInsertUpdate_SPOperationCompleted
            End If
            ' Same pattern as the query call: the argument array matches the synchronous version,
            ' so both paths send identical requests.
            Me.InvokeAsync("GenericInsertUpdate_SP", New Object() {inQueryType, SPName, Params, DBName}, Me.GenericInsertUpdate_SPOperationCompleted, userState)
        End Sub
        
        Private Sub OnGenericInsertUpdate_SPOperationCompleted(ByVal arg As Object)
            If (Not (Me.GenericInsertUpdate_SPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GenericInsertUpdate_SPCompleted(Me, New GenericInsertUpdate_SPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike the stored-procedure form, this sends the query text as a single string with no
        ''' separate parameter array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.example/webservices/GenericQuery_InLine", RequestNamespace:="http://services.example/webservices/", ResponseNamespace:="http://services.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GenericQuery_InLine(ByVal inQueryType As SCLdbQueryType, ByVal inQuery As String, ByVal DBName As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GenericQuery_InLine", New Object() {inQueryType, inQuery, DBName})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GenericQuery_InLineAsync(ByVal inQueryType As SCLdbQueryType, ByVal inQuery As String, ByVal DBName As String)
            Me.GenericQuery_InLineAsync(inQueryType, inQuery, DBName, Nothing)
        End Sub
        
        Public Overloads Sub GenericQuery_InLineAsync(ByVal inQueryType As SCLdbQueryType, ByVal inQuery As String, ByVal DBName As String, ByVal userState As Object)
            If (Me.GenericQuery_InLineOperationCompleted Is Nothing) Then
                Me.GenericQuery_InLineOperationCompleted = AddressOf Me.OnGenericQuery_InLineOperationCompleted
            End If
            Me.InvokeAsync("GenericQuery_InLine", New Object() {inQueryType, inQuery, DBName}, Me.GenericQuery_InLineOperationCompleted, userState)
        End Sub
        
        Private Sub OnGenericQuery_InLineOperationCompleted(ByVal arg As Object)
            If (Not (Me.GenericQuery_InLineCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GenericQuery_InLineCompleted(Me, New GenericQuery_InLineCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The service answer is converted to an Integer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.example/webservices/GenericSQLInsertUpdate_InLine", RequestNamespace:="http://services.example/webservices/", ResponseNamespace:="http://services.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GenericSQLInsertUpdate_InLine(ByVal inQueryType As SCLdbQueryType, ByVal inQuery As String, ByVal DBName As String) As Integer
            Dim results() As Object = Me.Invoke("GenericSQLInsertUpdate_InLine", New Object() {inQueryType, inQuery, DBName})
            ' Under VB conversion rules, a missing result converts to 0. For example,
            ' CType(Nothing, Integer) returns 0, so a call that returns nothing cannot be told
            ' apart from one that reports zero.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub GenericSQLInsertUpdate_InLineAsync(ByVal inQueryType As SCLdbQueryType, ByVal inQuery As String, ByVal DBName As String)
            Me.GenericSQLInsertUpdate_InLineAsync(inQueryType, inQuery, DBName, Nothing)
        End Sub
        
        Public Overloads Sub GenericSQLInsertUpdate_InLineAsync(ByVal inQueryType As SCLdbQueryType, ByVal inQuery As String, ByVal DBName As String, ByVal userState As Object)
            If (Me.GenericSQLInsertUpdate_InLineOperationCompleted Is Nothing) Then
                Me.GenericSQLInsertUpdate_InLineOperationCompleted = AddressOf Me.OnGenericSQLInsertUpdate_InLineOperationCompleted
            End If
            Me.InvokeAsync("GenericSQLInsertUpdate_InLine", New Object() {inQueryType, inQuery, DBName}, Me.GenericSQLInsertUpdate_InLineOperationCompleted, userState)
        End Sub
        
        Private Sub OnGenericSQLInsertUpdate_InLineOperationCompleted(ByVal arg As Object)
            If (Not (Me.GenericSQLInsertUpdate_InLineCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GenericSQLInsertUpdate_InLineCompleted(Me, New GenericSQLInsertUpdate_InLineCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This returns a single DataTable rather than a DataSet. The table's schema travels with
        ''' it in the response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.example/webservices/LoadAreas", RequestNamespace:="http://services.example/webservices/", ResponseNamespace:="http://services.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadAreas() As System.Data.DataTable
            Dim results() As Object = Me.Invoke("LoadAreas", New Object(-1) {})
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Overloads Sub LoadAreasAsync()
            Me.LoadAreasAsync(Nothing)
        End Sub
        
        Public Overloads Sub LoadAreasAsync(ByVal userState As Object)
            If (Me.LoadAreasOperationCompleted Is Nothing) Then
                Me.LoadAreasOperationCompleted = AddressOf Me.OnLoadAreasOperationCompleted
            End If
            Me.InvokeAsync("LoadAreas", New Object(-1) {}, Me.LoadAreasOperationCompleted, userState)
        End Sub
        
        Private Sub OnLoadAreasOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoadAreasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoadAreasCompleted(Me, New LoadAreasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.example/webservices/LoadConsultants", RequestNamespace:="http://services.example/webservices/", ResponseNamespace:="http://services.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadConsultants(ByVal inAreas_SysRef As Integer) As System.Data.DataTable
            ' The integer argument is the only element of the array and is sent as the operation's
            ' single parameter.
            Dim results() As Object = Me.Invoke("LoadConsultants", New Object() {inAreas_SysRef})
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Overloads Sub LoadConsultantsAsync(ByVal inAreas_SysRef As Integer)
            Me.LoadConsultantsAsync(inAreas_SysRef, Nothing)
        End Sub
        
        Public Overloads Sub LoadConsultantsAsync(ByVal inAreas_SysRef As Integer, ByVal userState As Object)
            If (Me.LoadConsultantsOperationCompleted Is Nothing) Then
                Me.LoadConsultantsOperationCompleted = AddressOf Me.OnLoadConsultantsOperationCompleted
            End If
            Me.InvokeAsync("LoadConsultants", New Object() {inAreas_SysRef}, Me.LoadConsultantsOperationCompleted, userState)
        End Sub
        
        Private Sub OnLoadConsultantsOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoadConsultantsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoadConsultantsCompleted(Me, New LoadConsultantsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.example/webservices/LoadCoordinators", RequestNamespace:="http://services.example/webservices/", ResponseNamespace:="http://services.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadCoordinators(ByVal inAreas_SysRef As Integer) As System.Data.DataTable
            ' Same shape as LoadConsultants: one integer argument and a DataTable result, cast at
            ' run time.
            Dim results() As Object = Me.Invoke("LoadCoordinators", New Object() {inAreas_SysRef})
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Overloads Sub LoadCoordinatorsAsync(ByVal inAreas_SysRef As Integer)
            Me.LoadCoordinatorsAsync(inAreas_SysRef, Nothing)
        End Sub
        
        Public Overloads Sub LoadCoordinatorsAsync(ByVal inAreas_SysRef As Integer, ByVal userState As Object)
            If (Me.LoadCoordinatorsOperationCompleted Is Nothing) Then
                Me.LoadCoordinatorsOperationCompleted = AddressOf Me.OnLoadCoordinatorsOperationCompleted
            End If
            Me.InvokeAsync("LoadCoordinators", New Object() {inAreas_SysRef}, Me.LoadCoordinatorsOperationCompleted, userState)
        End Sub
        
        Private Sub OnLoadCoordinatorsOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoadCoordinatorsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoadCoordinatorsCompleted(Me, New LoadCoordinatorsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This takes no parameters, so it sends an empty argument array like LoadAreas.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.example/webservices/LoadProducts", RequestNamespace:="http://services.example/webservices/", ResponseNamespace:="http://services.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadProducts() As System.Data.DataTable
            Dim results() As Object = Me.Invoke("LoadProducts", New Object(-1) {})
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Overloads Sub LoadProductsAsync()
            Me.LoadProductsAsync(Nothing)
        End Sub
        
        Public Overloads Sub LoadProductsAsync(ByVal userState As Object)
            If (Me.LoadProductsOperationCompleted Is Nothing) Then
                Me.LoadProductsOperationCompleted = AddressOf Me.OnLoadProductsOperationCompleted
            End If
            Me.InvokeAsync("LoadProducts", New Object(-1) {}, Me.LoadProductsOperationCompleted, userState)
        End Sub
        
        Private Sub OnLoadProductsOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoadProductsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoadProductsCompleted(Me, New LoadProductsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The six arguments must keep this order. The Decimal values are written as XML decimals,
        ''' so their precision is kept on the way out, and the result comes back as a DataTable.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.example/webservices/CalcCommSplit", RequestNamespace:="http://services.example/webservices/", ResponseNamespace:="http://services.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CalcCommSplit(ByVal inArea_SysRef As Integer, ByVal inConsultant_SysRef As Integer, ByVal inCoordinator_SysRef As Integer, ByVal inLumpSum As Boolean, ByVal inPremium As Decimal, ByVal inCommPercCredit As Decimal) As System.Data.DataTable
            Dim results() As Object = Me.Invoke("CalcCommSplit", New Object() {inArea_SysRef, inConsultant_SysRef, inCoordinator_SysRef, inLumpSum, inPremium, inCommPercCredit})
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Overloads Sub CalcCommSplitAsync(ByVal inArea_SysRef As Integer, ByVal inConsultant_SysRef As Integer, ByVal inCoordinator_SysRef As Integer, ByVal inLumpSum As Boolean, ByVal inPremium As Decimal, ByVal inCommPercCredit As Decimal)
            Me.CalcCommSplitAsync(inArea_SysRef, inConsultant_SysRef, inCoordinator_SysRef, inLumpSum, inPremium, inCommPercCredit, Nothing)
        End Sub
        
        Public Overloads Sub CalcCommSplitAsync(ByVal inArea_SysRef As Integer, ByVal inConsultant_SysRef As Integer, ByVal inCoordinator_SysRef As Integer, ByVal inLumpSum As Boolean, ByVal inPremium As Decimal, ByVal inCommPercCredit As Decimal, ByVal userState As Object)
            If (Me.CalcCommSplitOperationCompleted Is Nothing) Then
                Me.CalcCommSplitOperationCompleted = AddressOf Me.OnCalcCommSplitOperationCompleted
            End If
            ' The asynchronous form sends the same six values in the same order as the blocking
            ' call. userState only travels with the local callback and is never sent to the
            ' service.
            Me.InvokeAsync("CalcCommSplit", New Object() {inArea_SysRef, inConsultant_SysRef, inCoordinator_SysRef, inLumpSum, inPremium, inCommPercCredit}, Me.CalcCommSplitOperationCompleted, userState)
        End Sub
        
        Private Sub OnCalcCommSplitOperationCompleted(ByVal arg As Object)
            If (Not (Me.CalcCommSplitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CalcCommSplitCompleted(Me, New CalcCommSplitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Both values are plain strings. The first names what the service should run and the
        ''' second names a connection known to the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.example/webservices/GetList", RequestNamespace:="http://services.example/webservices/", ResponseNamespace:="http://services.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetList(ByVal strProcName As String, ByVal inDBConnectionName As String) As System.Data.DataTable
            Dim results() As Object = Me.Invoke("GetList", New Object() {strProcName, inDBConnectionName})
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Overloads Sub GetListAsync(ByVal strProcName As String, ByVal inDBConnectionName As String)
            Me.GetListAsync(strProcName, inDBConnectionName, Nothing)
        End Sub
        
        Public Overloads Sub GetListAsync(ByVal strProcName As String, ByVal inDBConnectionName As String, ByVal userState As Object)
            If (Me.GetListOperationCompleted Is Nothing) Then
                Me.GetListOperationCompleted = AddressOf Me.OnGetListOperationCompleted
            End If
            ' userState lets one subscriber to GetListCompleted tell apart several overlapping
            ' GetList calls.
            Me.InvokeAsync("GetList", New Object() {strProcName, inDBConnectionName}, Me.GetListOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetListOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetListCompleted(Me, New GetListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same parameters and result as GetList, except that the first string is query text rather
        ''' than a name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://services.example/webservices/GetListSQL", RequestNamespace:="http://services.example/webservices/", ResponseNamespace:="http://services.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetListSQL(ByVal strQuery As String, ByVal inDBConnectionName As String) As System.Data.DataTable
            Dim results() As Object = Me.Invoke("GetListSQL", New Object() {strQuery, inDBConnectionName})
            Return CType(results(0),System.Data.DataTable)
        End Function
        
        Public Overloads Sub GetListSQLAsync(ByVal strQuery As String, ByVal inDBConnectionName As String)
            Me.GetListSQLAsync(strQuery, inDBConnectionName, Nothing)
        End Sub
        
        Public Overloads Sub GetListSQLAsync(ByVal strQuery As String, ByVal inDBConnectionName As String, ByVal userState As Object)
            If (Me.GetListSQLOperationCompleted Is Nothing) Then
                Me.GetListSQLOperationCompleted = AddressOf Me.OnGetListSQLOperationCompleted
            End If
            ' Each of these operations has its own callback field and event, so completions of
            ' GetList and GetListSQL never reach each other's handlers.
            Me.InvokeAsync("GetListSQL", New Object() {strQuery, inDBConnectionName}, Me.GetListSQLOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetListSQLOperationCompleted(ByVal arg As Object)
            ' The result is passed on exactly as received. Any error from the call travels in the
            ' Error member of the event arguments instead of being thrown here.
            If (Not (Me.GetListSQLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetListSQLCompleted(Me, New GetListSQLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This only forwards to the base class. A cancelled call still completes through its
        ''' handler, with Cancelled set to True in the event arguments.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The System.Uri constructor throws UriFormatException for relative or malformed text,
            ' so callers of the Url setter and the constructor can see that exception.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
