' Sends a document-creation request to a SOAP service and reads back its reply. DocumentRequest
' carries a system id, username, password and data string. DocumentResponse returns a status plus
' id, coins and contract date strings. On the way out, a request is wrapped in
' CreateDocumentRequestBody and then in the message contract CreateDocumentRequest; replies unwrap
' the same way through CreateDocumentResponse and its body. DocumentSoapClient implements the
' DocumentSoap contract by forwarding each call to the channel its base class builds, and callers
' can block on CreateDocument, pair BeginCreateDocument with EndCreateDocument, or call
' CreateDocumentAsync and handle CreateDocumentCompleted.
Imports System.Runtime.Serialization

Namespace TellatoService
    
    ''' <summary>
    ''' Outgoing data contract. Only password and data set an Order, so the serializer writes the
    ''' unordered members first in alphabetical order (systemid, then username), then password
    ''' (Order 2), then data (Order 3). Every setter raises PropertyChanged, so instances can be
    ''' data-bound.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DocumentRequest", [Namespace]:="https://tellato.example/"),  _
     System.SerializableAttribute()>  _
    Public Class DocumentRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps the unknown-element store out of binary serialization under the
        ''' Serializable attribute; it travels only through the data contract serializer.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization of a stream that lacks this field succeed,
        ''' leaving it Nothing; the other three string fields carry the same attribute.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private systemidField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private usernameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private passwordField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private dataField As String
        
        ''' <summary>
        ''' The data contract serializer fills this with incoming XML elements the contract does not
        ''' declare and writes them back when the object is serialized again, so they survive a
        ''' round trip. Browsable(False) hides it from property grids.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With EmitDefaultValue False, a systemid left as Nothing is omitted from the XML instead
        ''' of being sent as a nil element. username, password and data behave the same way.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property systemid() As String
            Get
                Return Me.systemidField
            End Get
            Set
                ' ReferenceEquals compares instances, not text. Assigning "abc" over a different
                ' String instance that also holds "abc" still stores it and raises
                ' PropertyChanged, while assigning Nothing over Nothing, or the same instance
                ' again, does nothing.
                If (Object.ReferenceEquals(Me.systemidField, value) <> true) Then
                    Me.systemidField = value
                    Me.RaisePropertyChanged("systemid")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property username() As String
            Get
                Return Me.usernameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.usernameField, value) <> true) Then
                    Me.usernameField = value
                    Me.RaisePropertyChanged("username")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Because systemid and username have no Order, they precede this member, which makes
        ''' password the third element written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                If (Object.ReferenceEquals(Me.passwordField, value) <> true) Then
                    Me.passwordField = value
                    Me.RaisePropertyChanged("password")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property data() As String
            Get
                Return Me.dataField
            End Get
            Set
                If (Object.ReferenceEquals(Me.dataField, value) <> true) Then
                    Me.dataField = value
                    Me.RaisePropertyChanged("data")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Copies PropertyChangedEvent, the hidden field behind the PropertyChanged event, into a
        ''' local before the null check. A handler removed on another thread between the check and
        ''' the call therefore cannot cause a NullReferenceException. With no subscribers, the
        ''' change raises nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply data contract. status has no Order, so it is read first; id, coins and contractdate
    ''' follow by Order 1 to 3. Numbers and dates arrive as strings and are not parsed here.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DocumentResponse", [Namespace]:="https://tellato.example/"),  _
     System.SerializableAttribute()>  _
    Public Class DocumentResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Unlike the string fields, this one has no OptionalField attribute, so binary
        ''' deserialization expects it to be present.
        ''' </summary>
        Private statusField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private idField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private coinsField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private contractdateField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired True makes deserializing a reply that has no status element fail, rather than
        ''' leaving it at 0. EmitDefaultValue keeps its default, so a status of 0 is still written
        ''' on serialization.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property status() As Integer
            Get
                Return Me.statusField
            End Get
            Set
                ' Integer.Equals compares values, so assigning the same number again raises no
                ' notification. The string setters compare references instead.
                If (Me.statusField.Equals(value) <> true) Then
                    Me.statusField = value
                    Me.RaisePropertyChanged("status")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' EmitDefaultValue False marks this element as one that may be absent; a reply without it
        ''' leaves id as Nothing, and coins and contractdate behave the same.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set
                If (Object.ReferenceEquals(Me.idField, value) <> true) Then
                    Me.idField = value
                    Me.RaisePropertyChanged("id")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property coins() As String
            Get
                Return Me.coinsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.coinsField, value) <> true) Then
                    Me.coinsField = value
                    Me.RaisePropertyChanged("coins")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property contractdate() As String
            Get
                Return Me.contractdateField
            End Get
            Set
                If (Object.ReferenceEquals(Me.contractdateField, value) <> true) Then
                    Me.contractdateField = value
                    Me.RaisePropertyChanged("contractdate")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' IsWrapped False adds no wrapper element around the body members. Body itself becomes the
    ''' SOAP body element named CreateDocument, and its child documentRequest carries the
    ''' DocumentRequest fields.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class CreateDocumentRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CreateDocument", [Namespace]:="https://tellato.example/", Order:=0)>  _
        Public Body As CreateDocumentRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As CreateDocumentRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Gives the CreateDocument element its single child. The field name documentRequest becomes
    ''' the child element's name, and EmitDefaultValue False drops that element entirely when the
    ''' field is Nothing.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="https://tellato.example/")>  _
    Public Class CreateDocumentRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public documentRequest As DocumentRequest
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal documentRequest As DocumentRequest)
            MyBase.New
            Me.documentRequest = documentRequest
        End Sub
    End Class
    
    ''' <summary>
    ''' Mirrors the request side. The reply body element must be named CreateDocumentResponse, and
    ''' its CreateDocumentResult child is read into a DocumentResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class CreateDocumentResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="CreateDocumentResponse", [Namespace]:="https://tellato.example/", Order:=0)>  _
        Public Body As CreateDocumentResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As CreateDocumentResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="https://tellato.example/")>  _
    Public Class CreateDocumentResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public CreateDocumentResult As DocumentResponse
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal CreateDocumentResult As DocumentResponse)
            MyBase.New
            Me.CreateDocumentResult = CreateDocumentResult
        End Sub
    End Class
    
    ''' <summary>
    ''' ConfigurationName is the contract name that endpoint entries in configuration must use for
    ''' the client constructors to find them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="https://tellato.example/", ConfigurationName:="TellatoService.DocumentSoap")>  _
    Public Interface DocumentSoap
        
        ''' <summary>
        ''' ReplyAction "*" accepts a reply carrying any action header, so replies are not matched
        ''' against a specific action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="https://tellato.example/CreateDocument", ReplyAction:="*")>  _
        Function CreateDocument(ByVal request As CreateDocumentRequest) As CreateDocumentResponse
        
        ''' <summary>
        ''' AsyncPattern True binds this Begin method and EndCreateDocument to the same operation
        ''' and Action as CreateDocument, so the same message goes out. That is why
        ''' EndCreateDocument needs no attribute of its own.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="https://tellato.example/CreateDocument", ReplyAction:="*")>  _
        Function BeginCreateDocument(ByVal request As CreateDocumentRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndCreateDocument(ByVal result As System.IAsyncResult) As CreateDocumentResponse
    End Interface
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")>  _
    Public Class CreateDocumentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the array built by OnEndCreateDocument, with the response at index 0.
        ''' </summary>
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' RaiseExceptionIfNecessary throws before the cast is reached when the call failed (a
        ''' TargetInvocationException wrapping Error) or was cancelled (an
        ''' InvalidOperationException). Handlers should check Error and Cancelled before reading
        ''' Result.
        ''' </summary>
        Public ReadOnly Property Result() As CreateDocumentResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CreateDocumentResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Each instance owns one channel through ClientBase. The three delegate fields are created on
    ''' the first CreateDocumentAsync call and reused after that, so repeated async calls allocate
    ''' no new delegates.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")>  _
    Public Class DocumentSoapClient
        Inherits System.ServiceModel.ClientBase(Of TellatoService.DocumentSoap)
        Implements TellatoService.DocumentSoap
        
        Private onBeginCreateDocumentDelegate As BeginOperationDelegate
        
        Private onEndCreateDocumentDelegate As EndOperationDelegate
        
        Private onCreateDocumentCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Loads the endpoint for this contract from configuration, matched by the contract's
        ''' ConfigurationName.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the named endpoint's configuration but replaces its address with remoteAddress.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration: the binding and address are supplied directly.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Blocks the calling thread until the reply arrives or the call fails; faults and timeouts
        ''' surface as exceptions from this call.
        ''' </summary>
        Public Function CreateDocument(ByVal request As CreateDocumentRequest) As CreateDocumentResponse Implements TellatoService.DocumentSoap.CreateDocument
            Return MyBase.Channel.CreateDocument(request)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginCreateDocument(ByVal request As CreateDocumentRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements TellatoService.DocumentSoap.BeginCreateDocument
            ' Returns at once. The IAsyncResult must later be passed to EndCreateDocument, which
            ' waits for completion and throws any failure there.
            Return MyBase.Channel.BeginCreateDocument(request, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndCreateDocument(ByVal result As System.IAsyncResult) As CreateDocumentResponse Implements TellatoService.DocumentSoap.EndCreateDocument
            Return MyBase.Channel.EndCreateDocument(result)
        End Function
        
        ''' <summary>
        ''' InvokeAsync passes the one-element array built in CreateDocumentAsync, so index 0 is the
        ''' request.
        ''' </summary>
        Private Function OnBeginCreateDocument(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim request As CreateDocumentRequest = CType(inValues(0),CreateDocumentRequest)
            Return Me.BeginCreateDocument(request, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the single response in an array. ClientBase hands that array back as e.Results,
        ''' and CreateDocumentCompletedEventArgs reads it at index 0.
        ''' </summary>
        Private Function OnEndCreateDocument(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As CreateDocumentResponse = Me.EndCreateDocument(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Invoked as the SendOrPostCallback that ClientBase posts through the async operation it
        ''' created in InvokeAsync, so it runs on the synchronization context captured when
        ''' CreateDocumentAsync was called, such as a UI thread.
        ''' </summary>
        Private Sub OnCreateDocumentCompleted(ByVal state As Object)
            ' CreateDocumentCompletedEvent is the hidden field behind the event. With no
            ' subscribers, the result, including any error, is discarded.
            If (Not (Me.CreateDocumentCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of TellatoService.DocumentSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of TellatoService.DocumentSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent CreateDocumentCompleted(Me, New CreateDocumentCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Event CreateDocumentCompleted As System.EventHandler(Of CreateDocumentCompletedEventArgs)
        
        Public Overloads Sub CreateDocumentAsync(ByVal request As CreateDocumentRequest)
            ' Passes Nothing as userState, so handlers cannot tell concurrent calls apart by
            ' UserState.
            Me.CreateDocumentAsync(request, Nothing)
        End Sub
        
        Public Overloads Sub CreateDocumentAsync(ByVal request As CreateDocumentRequest, ByVal userState As Object)
            ' The delegates are created lazily and kept for the life of the client.
            If (Me.onBeginCreateDocumentDelegate Is Nothing) Then
                Me.onBeginCreateDocumentDelegate = AddressOf Me.OnBeginCreateDocument
            End If
            If (Me.onEndCreateDocumentDelegate Is Nothing) Then
                Me.onEndCreateDocumentDelegate = AddressOf Me.OnEndCreateDocument
            End If
            If (Me.onCreateDocumentCompletedDelegate Is Nothing) Then
                Me.onCreateDocumentCompletedDelegate = AddressOf Me.OnCreateDocumentCompleted
            End If
            ' Starts the chain: ClientBase calls OnBeginCreateDocument with the request array,
            ' calls OnEndCreateDocument when the channel completes, and then posts
            ' OnCreateDocumentCompleted with the results, error, cancellation flag and userState.
            MyBase.InvokeAsync(Me.onBeginCreateDocumentDelegate, New Object() {request}, Me.onEndCreateDocumentDelegate, Me.onCreateDocumentCompletedDelegate, userState)
        End Sub
    End Class
End Namespace
