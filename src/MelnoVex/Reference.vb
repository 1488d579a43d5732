' Acts as a client for a remote SOAP service with 17 operations: vehicle lists, locations,
' connection checks, AVL group edits, symbols, colors, call and CAD lookups, and vehicle status.
' Each operation has a blocking method that calls Invoke and casts the first result, plus two
' Async overloads that call InvokeAsync. Each asynchronous reply comes back through that
' operation's own cached SendOrPostCallback, which wraps the framework's InvokeCompletedEventArgs
' in a typed args object and raises the matching Completed event. The constructor reads the
' endpoint from application settings. The shadowed Url and UseDefaultCredentials properties share
' one flag, which decides whether default credentials are switched off automatically when the
' endpoint moves away from a localhost address.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MelnoVex
    
    ''' <summary>
    ''' The binding attribute names the SOAP binding whose operations the methods below carry out.
    ''' DebuggerStepThrough makes the debugger step over these members rather than into them.
    ''' DesignerCategory("code") opens the class in the code editor instead of a design surface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="192.168.1.20")>  _
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for GetVehiclesAsync. It is created on the first asynchronous call
        ''' and then reused, so every later call hands the same delegate instance to InvokeAsync.
        ''' Each of the callback fields below plays the same role for its own operation.
        ''' </summary>
        Private GetVehiclesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Stays Nothing until LoadLocationsAsync is first called, because the delegate is created
        ''' only on demand.
        ''' </summary>
        Private LoadLocationsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckConnectionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private IsASTRAConnectedOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached like the others. ClearConnectionAsync is the only caller that assigns it.
        ''' </summary>
        Private ClearConnectionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AddAVLGroupOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteAVLGroupOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AddVehToGroupOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteVehFromGroupOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached callback for AVLGroupUpdateAsync. A second instance of this class builds and
        ''' caches its own delegate.
        ''' </summary>
        Private AVLGroupUpdateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FillGroupListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FillGroupVehListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LoadAVLSymbolsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LoadAVLColorsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCallLocateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCADEventOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Last of the 17 per-operation callback fields. Each one is paired with one private
        ''' OnXxxOperationCompleted method and one public Completed event.
        ''' </summary>
        Private GetVehicleStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller has set UseDefaultCredentials through the shadowed property, or
        ''' when the configured endpoint was not local at construction. While it is False, the Url
        ''' setter may switch default credentials off on its own.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Builds the client against the endpoint stored in the application's settings, so moving
        ''' to another server means editing that setting, not this class.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Assigning through Me.Url runs the shadowed setter below rather than writing the base
            ' property directly.
            Me.Url = My.MySettings.Default.NorbeVan_WebReference_Service1
            ' For a localhost URL on port 8080 the check returns True, so this branch runs. The
            ' same URL on port 80, or any other host name, returns False and takes the Else
            ' branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowed property, whose setter marks the
                ' choice as explicit. The next line must follow it to clear that mark. Without it,
                ' a later move to a non-local Url would never switch the default credentials back
                ' off.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local endpoint leaves UseDefaultCredentials at the base class's value and
                ' marks it as settled. From then on, changing Url never alters credentials by
                ' itself.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows rather than overrides the base Url, so the credential logic here runs only when
        ''' the client is used through this class's type. A call made through a
        ''' SoapHttpClientProtocol reference sets the base Url directly and skips the check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are dropped only when all three conditions hold: the current
                ' endpoint is local, the local default came from the constructor rather than the
                ' caller, and the new endpoint is not local. Example: built against localhost on
                ' port 8080, then pointed at another host on port 80, UseDefaultCredentials
                ' becomes False. Moving from localhost:8080 to localhost:9090 leaves it True.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the shadowed setter does not run. The
                    ' flag therefore stays False and the change remains automatic rather than
                    ' caller-chosen.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new address is stored only after the check, because the check has to read
                ' the old address from MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed like Url so that every assignment made through this type is recorded as the
        ''' caller's choice. The getter only reports the base value.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The base value changes first; the flag then records that the choice was the
                ' caller's.
                MyBase.UseDefaultCredentials = value
                ' Only the constructor's local branch ever resets this flag to False, so an
                ' explicit choice made here survives every later Url change.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised after a GetVehiclesAsync call ends, whether it succeeded, failed or was
        ''' cancelled, but only if a handler is attached at that moment. Each Completed event below
        ''' is raised the same way by its own OnXxxOperationCompleted method.
        ''' </summary>
        Public Event GetVehiclesCompleted As GetVehiclesCompletedEventHandler
        
        Public Event LoadLocationsCompleted As LoadLocationsCompletedEventHandler
        
        Public Event CheckConnectionCompleted As CheckConnectionCompletedEventHandler
        
        ''' <summary>
        ''' Raised for IsASTRAConnectedAsync. Its handler receives the Boolean reply inside the
        ''' typed args, alongside any error.
        ''' </summary>
        Public Event IsASTRAConnectedCompleted As IsASTRAConnectedCompletedEventHandler
        
        Public Event ClearConnectionCompleted As ClearConnectionCompletedEventHandler
        
        ''' <summary>
        ''' Raised for AddAVLGroupAsync. The reply it carries is the String the blocking AddAVLGroup
        ''' would have returned.
        ''' </summary>
        Public Event AddAVLGroupCompleted As AddAVLGroupCompletedEventHandler
        
        Public Event DeleteAVLGroupCompleted As DeleteAVLGroupCompletedEventHandler
        
        Public Event AddVehToGroupCompleted As AddVehToGroupCompletedEventHandler
        
        Public Event DeleteVehFromGroupCompleted As DeleteVehFromGroupCompletedEventHandler
        
        ''' <summary>
        ''' Raised for AVLGroupUpdateAsync once the three-argument update call has ended.
        ''' </summary>
        Public Event AVLGroupUpdateCompleted As AVLGroupUpdateCompletedEventHandler
        
        Public Event FillGroupListCompleted As FillGroupListCompletedEventHandler
        
        Public Event FillGroupVehListCompleted As FillGroupVehListCompletedEventHandler
        
        Public Event LoadAVLSymbolsCompleted As LoadAVLSymbolsCompletedEventHandler
        
        Public Event LoadAVLColorsCompleted As LoadAVLColorsCompletedEventHandler
        
        Public Event GetCallLocateCompleted As GetCallLocateCompletedEventHandler
        
        Public Event GetCADEventCompleted As GetCADEventCompletedEventHandler
        
        ''' <summary>
        ''' Raised for GetVehicleStatusAsync, the last of the 17 operation events.
        ''' </summary>
        Public Event GetVehicleStatusCompleted As GetVehicleStatusCompletedEventHandler
        
        ''' <summary>
        ''' The attribute supplies the SOAPAction value and the request and response namespaces.
        ''' Literal use with the Wrapped style sends the parameters as child elements of a single
        ''' element named after the operation. Parameter names and order here must therefore match
        ''' the service's schema.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("192.168.1.20/GetVehicles", RequestNamespace:="192.168.1.20", ResponseNamespace:="192.168.1.20", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVehicles(ByVal custid As String) As System.Data.DataSet
            ' Invoke finds this class's method by the name string passed, builds the request from
            ' that method's attributes, sends it and blocks until the reply arrives. A SOAP fault
            ' from the server surfaces as a SoapException, and transport failures as a
            ' WebException. Renaming the method without changing the string breaks the lookup.
            Dim results() As Object = Me.Invoke("GetVehicles", New Object() {custid})
            ' Index 0 holds the operation's return value. Later entries would be out parameters,
            ' and this operation has none. A missing result casts to Nothing rather than an empty
            ' DataSet.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so handlers see Nothing in UserState and cannot tell
        ''' overlapping calls apart.
        ''' </summary>
        Public Overloads Sub GetVehiclesAsync(ByVal custid As String)
            Me.GetVehiclesAsync(custid, Nothing)
        End Sub
        
        Public Overloads Sub GetVehiclesAsync(ByVal custid As String, ByVal userState As Object)
            ' The delegate is created once and cached, so repeated GetVehiclesAsync calls do not
            ' allocate a new callback each time.
            If (Me.GetVehiclesOperationCompleted Is Nothing) Then
                Me.GetVehiclesOperationCompleted = AddressOf Me.OnGetVehiclesOperationCompleted
            End If
            ' InvokeAsync returns at once. The framework later calls the cached callback through
            ' the synchronization context that was current when this call was made, so a call
            ' started on a UI thread completes on that thread.
            Me.InvokeAsync("GetVehicles", New Object() {custid}, Me.GetVehiclesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetVehiclesOperationCompleted(ByVal arg As Object)
            ' GetVehiclesCompletedEvent is the hidden backing field Visual Basic creates for the
            ' event. When no handler is attached, the reply, including any error, is discarded
            ' without a trace.
            If (Not (Me.GetVehiclesCompletedEvent) Is Nothing) Then
                ' The argument is the InvokeCompletedEventArgs built by InvokeAsync. Its Results
                ' array holds the reply values in the same order as the blocking method's results.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args receive the raw results array along with the error, the cancelled
                ' flag and the caller's state. Handlers should therefore look at the error and
                ' cancellation before using the data.
                RaiseEvent GetVehiclesCompleted(Me, New GetVehiclesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same binding settings as the other operations. The request element for this operation
        ''' carries no children.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("192.168.1.20/LoadLocations", RequestNamespace:="192.168.1.20", ResponseNamespace:="192.168.1.20", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadLocations() As System.Data.DataSet
            ' New Object(-1) {} builds an array of length zero, because this operation takes no
            ' inputs.
            Dim results() As Object = Me.Invoke("LoadLocations", New Object(-1) {})
            ' The reply is deserialized into a DataSet. CType throws InvalidCastException if the
            ' first result holds some other type.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub LoadLocationsAsync()
            ' Delegates to the overload below with Nothing as the caller's state.
            Me.LoadLocationsAsync(Nothing)
        End Sub
        
        Public Overloads Sub LoadLocationsAsync(ByVal userState As Object)
            ' Lazy creation as in the other Async methods. Once set, the field is never cleared.
            If (Me.LoadLocationsOperationCompleted Is Nothing) Then
                Me.LoadLocationsOperationCompleted = AddressOf Me.OnLoadLocationsOperationCompleted
            End If
            ' Sends the same empty argument array as the blocking LoadLocations, so both forms
            ' issue an identical request.
            Me.InvokeAsync("LoadLocations", New Object(-1) {}, Me.LoadLocationsOperationCompleted, userState)
        End Sub
        
        Private Sub OnLoadLocationsOperationCompleted(ByVal arg As Object)
            ' Without a handler attached, the completed location query is dropped silently.
            If (Not (Me.LoadLocationsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoadLocationsCompleted(Me, New LoadLocationsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Wrapped style puts computerName inside the operation's request element under that exact
        ''' name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("192.168.1.20/CheckConnection", RequestNamespace:="192.168.1.20", ResponseNamespace:="192.168.1.20", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckConnection(ByVal computerName As String) As Boolean
            ' The computerName string is the only value sent.
            Dim results() As Object = Me.Invoke("CheckConnection", New Object() {computerName})
            ' CType unboxes the first result to Boolean. In Visual Basic CType(Nothing, Boolean)
            ' gives False, so an empty first result reads the same as a False reply.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub CheckConnectionAsync(ByVal computerName As String)
            Me.CheckConnectionAsync(computerName, Nothing)
        End Sub
        
        Public Overloads Sub CheckConnectionAsync(ByVal computerName As String, ByVal userState As Object)
            If (Me.CheckConnectionOperationCompleted Is Nothing) Then
                Me.CheckConnectionOperationCompleted = AddressOf Me.OnCheckConnectionOperationCompleted
            End If
            ' The argument array must match the blocking CheckConnection so that both forms build
            ' the same request.
            Me.InvokeAsync("CheckConnection", New Object() {computerName}, Me.CheckConnectionOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckConnectionOperationCompleted(ByVal arg As Object)
            ' The Boolean reply stays inside Results until the typed args expose it to a handler.
            If (Not (Me.CheckConnectionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckConnectionCompleted(Me, New CheckConnectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("192.168.1.20/IsASTRAConnected", RequestNamespace:="192.168.1.20", ResponseNamespace:="192.168.1.20", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IsASTRAConnected() As Boolean
            ' Takes no parameters and returns the service's Boolean answer.
            Dim results() As Object = Me.Invoke("IsASTRAConnected", New Object(-1) {})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub IsASTRAConnectedAsync()
            Me.IsASTRAConnectedAsync(Nothing)
        End Sub
        
        Public Overloads Sub IsASTRAConnectedAsync(ByVal userState As Object)
            If (Me.IsASTRAConnectedOperationCompleted Is Nothing) Then
                Me.IsASTRAConnectedOperationCompleted = AddressOf Me.OnIsASTRAConnectedOperationCompleted
            End If
            ' Uses the cached IsASTRAConnected callback; the empty array again signals that the
            ' operation has no inputs.
            Me.InvokeAsync("IsASTRAConnected", New Object(-1) {}, Me.IsASTRAConnectedOperationCompleted, userState)
        End Sub
        
        Private Sub OnIsASTRAConnectedOperationCompleted(ByVal arg As Object)
            If (Not (Me.IsASTRAConnectedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent IsASTRAConnectedCompleted(Me, New IsASTRAConnectedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("192.168.1.20/ClearConnection", RequestNamespace:="192.168.1.20", ResponseNamespace:="192.168.1.20", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ClearConnection(ByVal computerName As String) As Boolean
            ' Sends computerName and returns the Boolean reply as the service gives it. This class
            ' attaches no meaning to True or False.
            Dim results() As Object = Me.Invoke("ClearConnection", New Object() {computerName})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ClearConnectionAsync(ByVal computerName As String)
            Me.ClearConnectionAsync(computerName, Nothing)
        End Sub
        
        Public Overloads Sub ClearConnectionAsync(ByVal computerName As String, ByVal userState As Object)
            If (Me.ClearConnectionOperationCompleted Is Nothing) Then
                Me.ClearConnectionOperationCompleted = AddressOf Me.OnClearConnectionOperationCompleted
            End If
            ' Asynchronous form of ClearConnection; the reply arrives through
            ' ClearConnectionCompleted.
            Me.InvokeAsync("ClearConnection", New Object() {computerName}, Me.ClearConnectionOperationCompleted, userState)
        End Sub
        
        Private Sub OnClearConnectionOperationCompleted(ByVal arg As Object)
            If (Not (Me.ClearConnectionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ClearConnectionCompleted(Me, New ClearConnectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("192.168.1.20/AddAVLGroup", RequestNamespace:="192.168.1.20", ResponseNamespace:="192.168.1.20", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddAVLGroup(ByVal custid As String, ByVal groupname As String) As String
            ' Invoke matches the argument array to the method's parameters by position, so custid
            ' must come before groupname here and in the async overload.
            Dim results() As Object = Me.Invoke("AddAVLGroup", New Object() {custid, groupname})
            ' Returns the service's String reply unchanged. This class neither parses it nor
            ' checks it for Nothing.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub AddAVLGroupAsync(ByVal custid As String, ByVal groupname As String)
            Me.AddAVLGroupAsync(custid, groupname, Nothing)
        End Sub
        
        Public Overloads Sub AddAVLGroupAsync(ByVal custid As String, ByVal groupname As String, ByVal userState As Object)
            If (Me.AddAVLGroupOperationCompleted Is Nothing) Then
                Me.AddAVLGroupOperationCompleted = AddressOf Me.OnAddAVLGroupOperationCompleted
            End If
            ' Reuses the same positional array as the blocking AddAVLGroup, so the two paths
            ' cannot drift apart unless one array is edited alone.
            Me.InvokeAsync("AddAVLGroup", New Object() {custid, groupname}, Me.AddAVLGroupOperationCompleted, userState)
        End Sub
        
        Private Sub OnAddAVLGroupOperationCompleted(ByVal arg As Object)
            If (Not (Me.AddAVLGroupCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AddAVLGroupCompleted(Me, New AddAVLGroupCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("192.168.1.20/DeleteAVLGroup", RequestNamespace:="192.168.1.20", ResponseNamespace:="192.168.1.20", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteAVLGroup(ByVal groupid As Integer) As Boolean
            ' groupid is boxed into the object array as an Integer and written as the schema's
            ' integer element.
            Dim results() As Object = Me.Invoke("DeleteAVLGroup", New Object() {groupid})
            ' The Boolean reply is returned without interpretation.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub DeleteAVLGroupAsync(ByVal groupid As Integer)
            Me.DeleteAVLGroupAsync(groupid, Nothing)
        End Sub
        
        Public Overloads Sub DeleteAVLGroupAsync(ByVal groupid As Integer, ByVal userState As Object)
            If (Me.DeleteAVLGroupOperationCompleted Is Nothing) Then
                Me.DeleteAVLGroupOperationCompleted = AddressOf Me.OnDeleteAVLGroupOperationCompleted
            End If
            ' The Integer is boxed here too, before InvokeAsync queues the request.
            Me.InvokeAsync("DeleteAVLGroup", New Object() {groupid}, Me.DeleteAVLGroupOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeleteAVLGroupOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteAVLGroupCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeleteAVLGroupCompleted(Me, New DeleteAVLGroupCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("192.168.1.20/AddVehToGroup", RequestNamespace:="192.168.1.20", ResponseNamespace:="192.168.1.20", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddVehToGroup(ByVal groupid As Integer, ByVal vehid As String) As Boolean
            ' Order groupid then vehid must match the method's parameter list, because Invoke
            ' pairs the array with parameters by position.
            Dim results() As Object = Me.Invoke("AddVehToGroup", New Object() {groupid, vehid})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub AddVehToGroupAsync(ByVal groupid As Integer, ByVal vehid As String)
            Me.AddVehToGroupAsync(groupid, vehid, Nothing)
        End Sub
        
        Public Overloads Sub AddVehToGroupAsync(ByVal groupid As Integer, ByVal vehid As String, ByVal userState As Object)
            If (Me.AddVehToGroupOperationCompleted Is Nothing) Then
                Me.AddVehToGroupOperationCompleted = AddressOf Me.OnAddVehToGroupOperationCompleted
            End If
            ' Same positional array as the blocking call. Swapping the two values would send an
            ' Integer where the schema expects the string, and the reverse.
            Me.InvokeAsync("AddVehToGroup", New Object() {groupid, vehid}, Me.AddVehToGroupOperationCompleted, userState)
        End Sub
        
        Private Sub OnAddVehToGroupOperationCompleted(ByVal arg As Object)
            If (Not (Me.AddVehToGroupCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AddVehToGroupCompleted(Me, New AddVehToGroupCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("192.168.1.20/DeleteVehFromGroup", RequestNamespace:="192.168.1.20", ResponseNamespace:="192.168.1.20", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteVehFromGroup(ByVal groupid As Integer, ByVal vehid As String) As Boolean
            ' Same shape as AddVehToGroup: an Integer group id first, then the vehicle id string.
            Dim results() As Object = Me.Invoke("DeleteVehFromGroup", New Object() {groupid, vehid})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub DeleteVehFromGroupAsync(ByVal groupid As Integer, ByVal vehid As String)
            Me.DeleteVehFromGroupAsync(groupid, vehid, Nothing)
        End Sub
        
        Public Overloads Sub DeleteVehFromGroupAsync(ByVal groupid As Integer, ByVal vehid As String, ByVal userState As Object)
            If (Me.DeleteVehFromGroupOperationCompleted Is Nothing) Then
                Me.DeleteVehFromGroupOperationCompleted = AddressOf Me.OnDeleteVehFromGroupOperationCompleted
            End If
            ' Starts the removal without blocking; the Boolean reply comes back through
            ' DeleteVehFromGroupCompleted.
            Me.InvokeAsync("DeleteVehFromGroup", New Object() {groupid, vehid}, Me.DeleteVehFromGroupOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeleteVehFromGroupOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteVehFromGroupCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeleteVehFromGroupCompleted(Me, New DeleteVehFromGroupCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("192.168.1.20/AVLGroupUpdate", RequestNamespace:="192.168.1.20", ResponseNamespace:="192.168.1.20", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AVLGroupUpdate(ByVal groupid As Integer, ByVal groupname As String, ByVal groupdesc As String) As Boolean
            ' Three values in schema order: groupid, groupname, groupdesc. Invoke serializes
            ' Nothing strings by its own rules, and no check happens here.
            Dim results() As Object = Me.Invoke("AVLGroupUpdate", New Object() {groupid, groupname, groupdesc})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub AVLGroupUpdateAsync(ByVal groupid As Integer, ByVal groupname As String, ByVal groupdesc As String)
            ' The shorter overload forwards all three values plus a Nothing state, keeping one
            ' code path for the request.
            Me.AVLGroupUpdateAsync(groupid, groupname, groupdesc, Nothing)
        End Sub
        
        Public Overloads Sub AVLGroupUpdateAsync(ByVal groupid As Integer, ByVal groupname As String, ByVal groupdesc As String, ByVal userState As Object)
            If (Me.AVLGroupUpdateOperationCompleted Is Nothing) Then
                Me.AVLGroupUpdateOperationCompleted = AddressOf Me.OnAVLGroupUpdateOperationCompleted
            End If
            ' The array mirrors the blocking AVLGroupUpdate exactly.
            Me.InvokeAsync("AVLGroupUpdate", New Object() {groupid, groupname, groupdesc}, Me.AVLGroupUpdateOperationCompleted, userState)
        End Sub
        
        Private Sub OnAVLGroupUpdateOperationCompleted(ByVal arg As Object)
            If (Not (Me.AVLGroupUpdateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AVLGroupUpdateCompleted(Me, New AVLGroupUpdateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("192.168.1.20/FillGroupList", RequestNamespace:="192.168.1.20", ResponseNamespace:="192.168.1.20", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FillGroupList(ByVal custid As String) As System.Data.DataSet
            ' Sends custid and returns the reply cast to DataSet. A missing result comes back as
            ' Nothing.
            Dim results() As Object = Me.Invoke("FillGroupList", New Object() {custid})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub FillGroupListAsync(ByVal custid As String)
            Me.FillGroupListAsync(custid, Nothing)
        End Sub
        
        Public Overloads Sub FillGroupListAsync(ByVal custid As String, ByVal userState As Object)
            If (Me.FillGroupListOperationCompleted Is Nothing) Then
                Me.FillGroupListOperationCompleted = AddressOf Me.OnFillGroupListOperationCompleted
            End If
            ' Asynchronous form of FillGroupList; the DataSet reaches handlers through
            ' FillGroupListCompleted.
            Me.InvokeAsync("FillGroupList", New Object() {custid}, Me.FillGroupListOperationCompleted, userState)
        End Sub
        
        Private Sub OnFillGroupListOperationCompleted(ByVal arg As Object)
            If (Not (Me.FillGroupListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FillGroupListCompleted(Me, New FillGroupListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("192.168.1.20/FillGroupVehList", RequestNamespace:="192.168.1.20", ResponseNamespace:="192.168.1.20", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FillGroupVehList(ByVal groupid As Integer) As System.Data.DataSet
            ' Sends one Integer group id and returns the reply cast to DataSet.
            Dim results() As Object = Me.Invoke("FillGroupVehList", New Object() {groupid})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub FillGroupVehListAsync(ByVal groupid As Integer)
            Me.FillGroupVehListAsync(groupid, Nothing)
        End Sub
        
        Public Overloads Sub FillGroupVehListAsync(ByVal groupid As Integer, ByVal userState As Object)
            If (Me.FillGroupVehListOperationCompleted Is Nothing) Then
                Me.FillGroupVehListOperationCompleted = AddressOf Me.OnFillGroupVehListOperationCompleted
            End If
            ' The boxed groupid is the only request value.
            Me.InvokeAsync("FillGroupVehList", New Object() {groupid}, Me.FillGroupVehListOperationCompleted, userState)
        End Sub
        
        Private Sub OnFillGroupVehListOperationCompleted(ByVal arg As Object)
            If (Not (Me.FillGroupVehListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FillGroupVehListCompleted(Me, New FillGroupVehListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("192.168.1.20/LoadAVLSymbols", RequestNamespace:="192.168.1.20", ResponseNamespace:="192.168.1.20", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadAVLSymbols() As System.Data.DataSet
            ' A no-argument query returning a DataSet; the empty array marks the absent inputs.
            Dim results() As Object = Me.Invoke("LoadAVLSymbols", New Object(-1) {})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub LoadAVLSymbolsAsync()
            Me.LoadAVLSymbolsAsync(Nothing)
        End Sub
        
        Public Overloads Sub LoadAVLSymbolsAsync(ByVal userState As Object)
            If (Me.LoadAVLSymbolsOperationCompleted Is Nothing) Then
                Me.LoadAVLSymbolsOperationCompleted = AddressOf Me.OnLoadAVLSymbolsOperationCompleted
            End If
            ' Asynchronous form of LoadAVLSymbols, with the result delivered through its Completed
            ' event.
            Me.InvokeAsync("LoadAVLSymbols", New Object(-1) {}, Me.LoadAVLSymbolsOperationCompleted, userState)
        End Sub
        
        Private Sub OnLoadAVLSymbolsOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoadAVLSymbolsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoadAVLSymbolsCompleted(Me, New LoadAVLSymbolsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("192.168.1.20/LoadAVLColors", RequestNamespace:="192.168.1.20", ResponseNamespace:="192.168.1.20", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadAVLColors() As System.Data.DataSet
            ' Another no-argument DataSet query, built the same way as LoadAVLSymbols.
            Dim results() As Object = Me.Invoke("LoadAVLColors", New Object(-1) {})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub LoadAVLColorsAsync()
            Me.LoadAVLColorsAsync(Nothing)
        End Sub
        
        Public Overloads Sub LoadAVLColorsAsync(ByVal userState As Object)
            If (Me.LoadAVLColorsOperationCompleted Is Nothing) Then
                Me.LoadAVLColorsOperationCompleted = AddressOf Me.OnLoadAVLColorsOperationCompleted
            End If
            ' The callback field for colors is separate from the one for symbols, so the two calls
            ' complete independently.
            Me.InvokeAsync("LoadAVLColors", New Object(-1) {}, Me.LoadAVLColorsOperationCompleted, userState)
        End Sub
        
        Private Sub OnLoadAVLColorsOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoadAVLColorsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoadAVLColorsCompleted(Me, New LoadAVLColorsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("192.168.1.20/GetCallLocate", RequestNamespace:="192.168.1.20", ResponseNamespace:="192.168.1.20", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCallLocate(ByVal userid As String) As System.Data.DataSet
            ' Sends userid as the single string parameter and returns the DataSet reply.
            Dim results() As Object = Me.Invoke("GetCallLocate", New Object() {userid})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetCallLocateAsync(ByVal userid As String)
            Me.GetCallLocateAsync(userid, Nothing)
        End Sub
        
        Public Overloads Sub GetCallLocateAsync(ByVal userid As String, ByVal userState As Object)
            If (Me.GetCallLocateOperationCompleted Is Nothing) Then
                Me.GetCallLocateOperationCompleted = AddressOf Me.OnGetCallLocateOperationCompleted
            End If
            ' The array carries userid only; the caller's state stays on the client and is not
            ' sent.
            Me.InvokeAsync("GetCallLocate", New Object() {userid}, Me.GetCallLocateOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCallLocateOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCallLocateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCallLocateCompleted(Me, New GetCallLocateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("192.168.1.20/GetCADEvent", RequestNamespace:="192.168.1.20", ResponseNamespace:="192.168.1.20", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCADEvent() As System.Data.DataSet
            ' A no-argument DataSet query.
            Dim results() As Object = Me.Invoke("GetCADEvent", New Object(-1) {})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetCADEventAsync()
            Me.GetCADEventAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetCADEventAsync(ByVal userState As Object)
            If (Me.GetCADEventOperationCompleted Is Nothing) Then
                Me.GetCADEventOperationCompleted = AddressOf Me.OnGetCADEventOperationCompleted
            End If
            ' Asynchronous form of GetCADEvent; overlapping calls are told apart only by the
            ' userState each caller supplies.
            Me.InvokeAsync("GetCADEvent", New Object(-1) {}, Me.GetCADEventOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCADEventOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCADEventCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCADEventCompleted(Me, New GetCADEventCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("192.168.1.20/GetVehicleStatus", RequestNamespace:="192.168.1.20", ResponseNamespace:="192.168.1.20", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVehicleStatus() As System.Data.DataSet
            ' A no-argument DataSet query, the last operation on this client.
            Dim results() As Object = Me.Invoke("GetVehicleStatus", New Object(-1) {})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetVehicleStatusAsync()
            Me.GetVehicleStatusAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetVehicleStatusAsync(ByVal userState As Object)
            If (Me.GetVehicleStatusOperationCompleted Is Nothing) Then
                Me.GetVehicleStatusOperationCompleted = AddressOf Me.OnGetVehicleStatusOperationCompleted
            End If
            ' Completion runs through OnGetVehicleStatusOperationCompleted below.
            Me.InvokeAsync("GetVehicleStatus", New Object(-1) {}, Me.GetVehicleStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetVehicleStatusOperationCompleted(ByVal arg As Object)
            ' As with every other operation, the reply is raised only if a handler is attached
            ' when the call finishes.
            If (Not (Me.GetVehicleStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetVehicleStatusCompleted(Me, New GetVehicleStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base method only to expose it on this type. It cancels the pending
        ''' asynchronous call that was started with the same userState object, and that call's
        ''' Completed event then reports Cancelled as True.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether a URL counts as a local endpoint: the host must equal localhost in any
        ''' letter case and the port must be 1024 or above. The constructor and the Url setter both
        ''' depend on this test for their credential choices.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing URL is reported as not local before any parsing is attempted.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri throws UriFormatException for a relative or malformed string, so the
            ' constructor and the Url setter pass that exception on to their callers.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Uri.Port fills in the scheme's default when no port is written, so a plain http
            ' localhost URL gets 80 and returns False, while port 1024 returns True. Only the
            ' literal host name matches; a numeric loopback address or the machine's own name
            ' returns False.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
