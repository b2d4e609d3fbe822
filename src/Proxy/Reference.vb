' A client for a SOAP web service, whose address comes from an application setting, that exposes
' ten named operations, plus the event-argument type for the TestConnection result. Each operation
' has a blocking method that calls Invoke and casts the first element of the returned array. It
' also has a pair of Async overloads that call InvokeAsync with a lazily created
' SendOrPostCallback. That callback unpacks the InvokeCompletedEventArgs and raises the matching
' Completed event only when a handler is attached. The constructor, the shadowed Url and
' UseDefaultCredentials properties and IsLocalFileSystemWebService share the
' useDefaultCredentialsSetExplicitly flag, which decides whether default credentials switched on
' for a localhost address are switched off again when the address moves elsewhere.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Proxy
    
    ''' <summary>
    ''' The binding name and namespace here, together with the SOAP action and namespaces on each
    ''' method, must match what the service expects, or the request will not be recognised.
    ''' XmlInclude of Object() lets an object array be written or read where only Object is
    ''' declared, such as an array nested inside the parameters argument or returned as a result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8745"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://tempuri.org/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Object()))>  _
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for TestConnectionAsync. It is created on the first asynchronous
        ''' call and reused by every later one, and each OperationCompleted field below follows the
        ''' same pattern for its own operation.
        ''' </summary>
        Private TestConnectionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ExecuteScalarOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ExecuteQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ExecuteNonQuerySQLOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ExecuteNonQueryDSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ExecuteDSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ExecuteQueryDSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DownloadFileOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The upload and delete callbacks differ from the others only in raising plain
        ''' AsyncCompletedEventArgs, because those operations return no value.
        ''' </summary>
        Private UploadFileOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteFileOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller has set UseDefaultCredentials, or when the constructor found a start
        ''' address that is not localhost. While it stays False, the Url setter may turn default
        ''' credentials back off. Only the constructor ever sets it to False.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' This assignment runs the shadowed Url setter below rather than the base property, so
            ' that setter's credential check applies here too.
            Me.Url = My.MySettings.Default.BRIRENEX_GUI_BelneRex_Proxy_Service
            ' Default credentials are switched on automatically for a localhost address on port
            ' 1024 or above. Any other address leaves them as the base class set them.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Assigning through the shadowed property also sets the explicit flag to True,
                ' which is why the next line has to come after this one.
                Me.UseDefaultCredentials = true
                ' Clearing the flag marks the credentials as chosen automatically rather than by a
                ' caller, so a later move to a non-localhost address can undo them. Swapping this
                ' line with the one above would leave the flag True and the credentials stuck on.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' With a non-localhost start address the flag is True from the outset, so later
                ' Url changes never alter credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are dropped only when all three conditions hold: the current
                ' address is localhost, no caller has set them, and the new address is not
                ' localhost. For example, after construction with localhost on port 8080,
                ' credentials are on and the flag is False. Setting Url to another host turns them
                ' off, while localhost on port 9000 keeps them. The check reads the old address,
                ' so it must run before the assignment below.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays False. Going through the
                    ' shadowed setter would mark the change as caller-chosen.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        '''<remarks/>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Any caller assignment, even one repeating the current value, is recorded by the
                ' next line as an explicit choice.
                MyBase.UseDefaultCredentials = value
                ' Once True, this flag stops the Url setter from ever changing credentials for the
                ' rest of this instance's life.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event TestConnectionCompleted As TestConnectionCompletedEventHandler
        
        '''<remarks/>
        Public Event ExecuteScalarCompleted As ExecuteScalarCompletedEventHandler
        
        '''<remarks/>
        Public Event ExecuteQueryCompleted As ExecuteQueryCompletedEventHandler
        
        '''<remarks/>
        Public Event ExecuteNonQuerySQLCompleted As ExecuteNonQuerySQLCompletedEventHandler
        
        '''<remarks/>
        Public Event ExecuteNonQueryDSCompleted As ExecuteNonQueryDSCompletedEventHandler
        
        '''<remarks/>
        Public Event ExecuteDSCompleted As ExecuteDSCompletedEventHandler
        
        '''<remarks/>
        Public Event ExecuteQueryDSCompleted As ExecuteQueryDSCompletedEventHandler
        
        '''<remarks/>
        Public Event DownloadFileCompleted As DownloadFileCompletedEventHandler
        
        '''<remarks/>
        Public Event UploadFileCompleted As UploadFileCompletedEventHandler
        
        '''<remarks/>
        Public Event DeleteFileCompleted As DeleteFileCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TestConnection", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TestConnection() As String
            ' Invoke serialises the named operation with an empty argument array and blocks until
            ' the reply arrives. A SOAP fault or transport failure surfaces as an exception, not
            ' as a result.
            Dim results() As Object = Me.Invoke("TestConnection", New Object(-1) {})
            ' Element 0 of the returned array is the operation's return value.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub TestConnectionAsync()
            ' Starts the call with no user state, so the completion event reports Nothing in
            ' UserState.
            Me.TestConnectionAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub TestConnectionAsync(ByVal userState As Object)
            ' The delegate is built once and cached in the field, so repeated calls reuse the same
            ' callback instead of creating a new one.
            If (Me.TestConnectionOperationCompleted Is Nothing) Then
                Me.TestConnectionOperationCompleted = AddressOf Me.OnTestConnectionOperationCompleted
            End If
            ' InvokeAsync returns at once. When the reply or an error arrives, the cached callback
            ' runs on the synchronization context that was current when this method was called,
            ' such as a UI thread.
            Me.InvokeAsync("TestConnection", New Object(-1) {}, Me.TestConnectionOperationCompleted, userState)
        End Sub
        
        Private Sub OnTestConnectionOperationCompleted(ByVal arg As Object)
            ' TestConnectionCompletedEvent is the hidden delegate field behind the event. When
            ' nothing is subscribed, the outcome is dropped without building event arguments.
            If (Not (Me.TestConnectionCompletedEvent) Is Nothing) Then
                ' The callback receives Object, so the argument is cast back to the
                ' InvokeCompletedEventArgs that InvokeAsync supplies.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied into the typed arguments,
                ' whose Result property rethrows any Error when read.
                RaiseEvent TestConnectionCompleted(Me, New TestConnectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExecuteScalar", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteScalar(ByVal dllName As String, ByVal className As String, ByVal functionName As String, ByVal parameters() As Object) As Object
            ' The four arguments are sent in declaration order inside one wrapped request element.
            ' Because parameters travels as an object array, each element must be a type the XML
            ' serializer can write.
            Dim results() As Object = Me.Invoke("ExecuteScalar", New Object() {dllName, className, functionName, parameters})
            ' The return value is handed back as Object without a cast, so callers convert it
            ' themselves.
            Return results(0)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ExecuteScalarAsync(ByVal dllName As String, ByVal className As String, ByVal functionName As String, ByVal parameters() As Object)
            ' Forwards with Nothing as user state, as the other short Async overloads do.
            Me.ExecuteScalarAsync(dllName, className, functionName, parameters, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ExecuteScalarAsync(ByVal dllName As String, ByVal className As String, ByVal functionName As String, ByVal parameters() As Object, ByVal userState As Object)
            If (Me.ExecuteScalarOperationCompleted Is Nothing) Then
                Me.ExecuteScalarOperationCompleted = AddressOf Me.OnExecuteScalarOperationCompleted
            End If
            ' A new argument array is built on each call, while the callback comes from the cached
            ' field set just above.
            Me.InvokeAsync("ExecuteScalar", New Object() {dllName, className, functionName, parameters}, Me.ExecuteScalarOperationCompleted, userState)
        End Sub
        
        Private Sub OnExecuteScalarOperationCompleted(ByVal arg As Object)
            ' Skipped entirely when no handler is attached to ExecuteScalarCompleted.
            If (Not (Me.ExecuteScalarCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ExecuteScalarCompleted(Me, New ExecuteScalarCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExecuteQuery", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteQuery(ByVal dllName As String, ByVal className As String, ByVal functionName As String, ByVal parameters() As Object) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' Same request shape as ExecuteScalar, but the response element is declared
            ' base64Binary, so the serializer decodes it straight into a byte array.
            Dim results() As Object = Me.Invoke("ExecuteQuery", New Object() {dllName, className, functionName, parameters})
            ' A missing return value casts to Nothing rather than an empty array.
            Return CType(results(0),Byte())
        End Function
        
        '''<remarks/>
        Public Overloads Sub ExecuteQueryAsync(ByVal dllName As String, ByVal className As String, ByVal functionName As String, ByVal parameters() As Object)
            Me.ExecuteQueryAsync(dllName, className, functionName, parameters, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ExecuteQueryAsync(ByVal dllName As String, ByVal className As String, ByVal functionName As String, ByVal parameters() As Object, ByVal userState As Object)
            If (Me.ExecuteQueryOperationCompleted Is Nothing) Then
                Me.ExecuteQueryOperationCompleted = AddressOf Me.OnExecuteQueryOperationCompleted
            End If
            ' The raw bytes reach ExecuteQueryCompleted through its typed event arguments.
            Me.InvokeAsync("ExecuteQuery", New Object() {dllName, className, functionName, parameters}, Me.ExecuteQueryOperationCompleted, userState)
        End Sub
        
        Private Sub OnExecuteQueryOperationCompleted(ByVal arg As Object)
            If (Not (Me.ExecuteQueryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ExecuteQueryCompleted(Me, New ExecuteQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExecuteNonQuerySQL", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteNonQuerySQL(ByVal dllName As String, ByVal className As String, ByVal functionName As String, ByVal parameters() As Object) As Object
            ' Same four-argument request as ExecuteScalar. Only the operation name and SOAP action
            ' differ, and the result stays an uncast Object.
            Dim results() As Object = Me.Invoke("ExecuteNonQuerySQL", New Object() {dllName, className, functionName, parameters})
            Return results(0)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ExecuteNonQuerySQLAsync(ByVal dllName As String, ByVal className As String, ByVal functionName As String, ByVal parameters() As Object)
            Me.ExecuteNonQuerySQLAsync(dllName, className, functionName, parameters, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ExecuteNonQuerySQLAsync(ByVal dllName As String, ByVal className As String, ByVal functionName As String, ByVal parameters() As Object, ByVal userState As Object)
            If (Me.ExecuteNonQuerySQLOperationCompleted Is Nothing) Then
                Me.ExecuteNonQuerySQLOperationCompleted = AddressOf Me.OnExecuteNonQuerySQLOperationCompleted
            End If
            ' Completion is reported through ExecuteNonQuerySQLCompleted, and only if a handler is
            ' attached.
            Me.InvokeAsync("ExecuteNonQuerySQL", New Object() {dllName, className, functionName, parameters}, Me.ExecuteNonQuerySQLOperationCompleted, userState)
        End Sub
        
        Private Sub OnExecuteNonQuerySQLOperationCompleted(ByVal arg As Object)
            If (Not (Me.ExecuteNonQuerySQLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ExecuteNonQuerySQLCompleted(Me, New ExecuteNonQuerySQLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExecuteNonQueryDS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteNonQueryDS(ByVal dllName As String, ByVal className As String, ByVal functionName As String, ByVal parameters() As Object) As Object
            ' Identical in shape to ExecuteNonQuerySQL apart from the operation name.
            Dim results() As Object = Me.Invoke("ExecuteNonQueryDS", New Object() {dllName, className, functionName, parameters})
            Return results(0)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ExecuteNonQueryDSAsync(ByVal dllName As String, ByVal className As String, ByVal functionName As String, ByVal parameters() As Object)
            Me.ExecuteNonQueryDSAsync(dllName, className, functionName, parameters, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ExecuteNonQueryDSAsync(ByVal dllName As String, ByVal className As String, ByVal functionName As String, ByVal parameters() As Object, ByVal userState As Object)
            If (Me.ExecuteNonQueryDSOperationCompleted Is Nothing) Then
                Me.ExecuteNonQueryDSOperationCompleted = AddressOf Me.OnExecuteNonQueryDSOperationCompleted
            End If
            ' Starts the call without blocking. Errors arrive in the event arguments, not as an
            ' exception from this method.
            Me.InvokeAsync("ExecuteNonQueryDS", New Object() {dllName, className, functionName, parameters}, Me.ExecuteNonQueryDSOperationCompleted, userState)
        End Sub
        
        Private Sub OnExecuteNonQueryDSOperationCompleted(ByVal arg As Object)
            If (Not (Me.ExecuteNonQueryDSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ExecuteNonQueryDSCompleted(Me, New ExecuteNonQueryDSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExecuteDS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteDS(ByVal dllName As String, ByVal className As String, ByVal functionName As String, ByVal parameters() As Object) As Object
            ' Same request shape as the other Execute operations, returning element 0 uncast.
            Dim results() As Object = Me.Invoke("ExecuteDS", New Object() {dllName, className, functionName, parameters})
            Return results(0)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ExecuteDSAsync(ByVal dllName As String, ByVal className As String, ByVal functionName As String, ByVal parameters() As Object)
            Me.ExecuteDSAsync(dllName, className, functionName, parameters, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ExecuteDSAsync(ByVal dllName As String, ByVal className As String, ByVal functionName As String, ByVal parameters() As Object, ByVal userState As Object)
            If (Me.ExecuteDSOperationCompleted Is Nothing) Then
                Me.ExecuteDSOperationCompleted = AddressOf Me.OnExecuteDSOperationCompleted
            End If
            ' The userState passed here is the key later given to CancelAsync to cancel this
            ' particular call.
            Me.InvokeAsync("ExecuteDS", New Object() {dllName, className, functionName, parameters}, Me.ExecuteDSOperationCompleted, userState)
        End Sub
        
        Private Sub OnExecuteDSOperationCompleted(ByVal arg As Object)
            If (Not (Me.ExecuteDSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ExecuteDSCompleted(Me, New ExecuteDSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExecuteQueryDS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteQueryDS(ByVal dllName As String, ByVal className As String, ByVal functionName As String, ByVal parameters() As Object) As Object
            ' Same request shape again; the caller decides what type to expect in the Object
            ' result.
            Dim results() As Object = Me.Invoke("ExecuteQueryDS", New Object() {dllName, className, functionName, parameters})
            Return results(0)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ExecuteQueryDSAsync(ByVal dllName As String, ByVal className As String, ByVal functionName As String, ByVal parameters() As Object)
            Me.ExecuteQueryDSAsync(dllName, className, functionName, parameters, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ExecuteQueryDSAsync(ByVal dllName As String, ByVal className As String, ByVal functionName As String, ByVal parameters() As Object, ByVal userState As Object)
            If (Me.ExecuteQueryDSOperationCompleted Is Nothing) Then
                Me.ExecuteQueryDSOperationCompleted = AddressOf Me.OnExecuteQueryDSOperationCompleted
            End If
            Me.InvokeAsync("ExecuteQueryDS", New Object() {dllName, className, functionName, parameters}, Me.ExecuteQueryDSOperationCompleted, userState)
        End Sub
        
        Private Sub OnExecuteQueryDSOperationCompleted(ByVal arg As Object)
            If (Not (Me.ExecuteQueryDSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ExecuteQueryDSCompleted(Me, New ExecuteQueryDSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DownloadFile", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DownloadFile(ByVal fileName As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' Only the file name is sent. The reply is decoded from base64 into one byte array, so
            ' the whole file is held in memory at once.
            Dim results() As Object = Me.Invoke("DownloadFile", New Object() {fileName})
            Return CType(results(0),Byte())
        End Function
        
        '''<remarks/>
        Public Overloads Sub DownloadFileAsync(ByVal fileName As String)
            Me.DownloadFileAsync(fileName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DownloadFileAsync(ByVal fileName As String, ByVal userState As Object)
            If (Me.DownloadFileOperationCompleted Is Nothing) Then
                Me.DownloadFileOperationCompleted = AddressOf Me.OnDownloadFileOperationCompleted
            End If
            ' The downloaded bytes reach DownloadFileCompleted through its typed event arguments.
            Me.InvokeAsync("DownloadFile", New Object() {fileName}, Me.DownloadFileOperationCompleted, userState)
        End Sub
        
        Private Sub OnDownloadFileOperationCompleted(ByVal arg As Object)
            If (Not (Me.DownloadFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DownloadFileCompleted(Me, New DownloadFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UploadFile", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub UploadFile(ByVal fileName As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal bytes() As Byte)
            ' The bytes are base64-encoded into the request, which is about a third larger than
            ' the raw data: 3 MB of data becomes about 4 MB of text. The returned array is
            ' discarded because the operation has no return value.
            Me.Invoke("UploadFile", New Object() {fileName, bytes})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UploadFileAsync(ByVal fileName As String, ByVal bytes() As Byte)
            Me.UploadFileAsync(fileName, bytes, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UploadFileAsync(ByVal fileName As String, ByVal bytes() As Byte, ByVal userState As Object)
            If (Me.UploadFileOperationCompleted Is Nothing) Then
                Me.UploadFileOperationCompleted = AddressOf Me.OnUploadFileOperationCompleted
            End If
            ' Both the name and the whole byte array are captured in the argument array before the
            ' call starts.
            Me.InvokeAsync("UploadFile", New Object() {fileName, bytes}, Me.UploadFileOperationCompleted, userState)
        End Sub
        
        Private Sub OnUploadFileOperationCompleted(ByVal arg As Object)
            If (Not (Me.UploadFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' With no result to carry, plain AsyncCompletedEventArgs are raised holding only
                ' the error, the cancellation flag and the user state.
                RaiseEvent UploadFileCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DeleteFile", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub DeleteFile(ByVal fileName As String)
            ' Nothing is returned; failure shows only as an exception from Invoke.
            Me.Invoke("DeleteFile", New Object() {fileName})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DeleteFileAsync(ByVal fileName As String)
            Me.DeleteFileAsync(fileName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DeleteFileAsync(ByVal fileName As String, ByVal userState As Object)
            If (Me.DeleteFileOperationCompleted Is Nothing) Then
                Me.DeleteFileOperationCompleted = AddressOf Me.OnDeleteFileOperationCompleted
            End If
            ' Completion is reported through DeleteFileCompleted without any result value.
            Me.InvokeAsync("DeleteFile", New Object() {fileName}, Me.DeleteFileOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeleteFileOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Same result-less event arguments as the upload callback.
                RaiseEvent DeleteFileCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards straight to the base class. The pending call started with this userState is
            ' cancelled, and its Completed event then reports Cancelled as True.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and empty input return False before any parsing is attempted.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes the Uri constructor throw UriFormatException,
            ' which then propagates out of the Url setter or the constructor.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both tests must pass: the host equals localhost, ignoring case, and the port is 1024
            ' or above. Localhost on port 8080 gives True. Localhost with no port uses the scheme
            ' default, 80 for http, and gives False. A numeric loopback address also gives False.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8745"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TestConnectionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw result array taken from InvokeCompletedEventArgs; element 0 is the operation's
        ''' return value.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Declared Friend, so only code in this assembly, such as the completion callback above,
        ''' can construct it.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' RaiseExceptionIfNecessary throws InvalidOperationException when the call was
                ' cancelled, or a TargetInvocationException wrapping Error when it failed. The
                ' result is therefore readable only after a successful call.
                Me.RaiseExceptionIfNecessary
                ' The cast matches the String return type of TestConnection.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
End Namespace
