' Calls a remote SOAP service for five operations (profiles, student data read and write, file
' upload and file download), and offers each of them three ways: a blocking call, a Begin/End
' pair, and an XxxAsync method that raises an XxxCompleted event. Every flat-parameter overload
' packs its arguments into a Request with a Body and casts Me to the MuservSoap interface to reach
' the Implements method, which forwards the request to the channel from ClientBase; the reply is
' then unwrapped from Response.Body. The event path goes through ClientBase.InvokeAsync using
' three delegates per operation, cached in fields: OnBeginXxx unpacks an Object array by position,
' OnEndXxx wraps the result in an Object array, and OnXxxCompleted turns the base completion args
' into the typed event args. The order of values in each Async method's array must match the
' indexes its OnBeginXxx reads.
Namespace TordeBexService
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over the members of this class, so stepping into
    ''' a call here skips these wrappers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class MuservSoapClient
        Inherits System.ServiceModel.ClientBase(Of MyMusicLessons.TordeBexService.MuservSoap)
        Implements MyMusicLessons.TordeBexService.MuservSoap
        
        ''' <summary>
        ''' The three delegate fields per operation start as Nothing. They are filled on the first
        ''' call of that operation's Async method and then reused for every later call on this
        ''' client instance. Only the Async method and InvokeAsync use them.
        ''' </summary>
        Private onBeginGetAllMyProfilesDelegate As BeginOperationDelegate
        
        Private onEndGetAllMyProfilesDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' A SendOrPostCallback is what InvokeAsync posts back through the AsyncOperation it
        ''' creates. So OnGetAllMyProfilesCompleted, and through it the event handlers, run on the
        ''' synchronization context that was current when GetAllMyProfilesAsync was called, such as
        ''' a UI thread.
        ''' </summary>
        Private onGetAllMyProfilesCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetSchuelerDatenDelegate As BeginOperationDelegate
        
        Private onEndGetSchuelerDatenDelegate As EndOperationDelegate
        
        Private onGetSchuelerDatenCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginSetSchuelerDatenDelegate As BeginOperationDelegate
        
        Private onEndSetSchuelerDatenDelegate As EndOperationDelegate
        
        Private onSetSchuelerDatenCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginUploadFileDelegate As BeginOperationDelegate
        
        Private onEndUploadFileDelegate As EndOperationDelegate
        
        Private onUploadFileCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginDownloadFileDelegate As BeginOperationDelegate
        
        Private onEndDownloadFileDelegate As EndOperationDelegate
        
        Private onDownloadFileCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The parameterless form takes the endpoint for the MuservSoap contract from the
        ''' application configuration. ClientBase throws if it finds no endpoint, or more than one,
        ''' for that contract.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks the configured endpoint whose name matches endpointConfigurationName, which is
        ''' needed when the configuration defines several endpoints for the contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the named endpoint's binding and behaviors from configuration but sends to
        ''' remoteAddress instead of the configured address. ClientBase turns the string into an
        ''' EndpointAddress.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string form, but takes a ready EndpointAddress, which can also carry an
        ''' identity and headers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client entirely from the given binding and address, so no configuration entry
        ''' for the contract is needed.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Each Completed event is raised only from its matching OnXxxCompleted method. Its args
        ''' are built from the Results, Error, Cancelled and UserState that InvokeAsync reports;
        ''' Error carries any exception from the call.
        ''' </summary>
        Public Event GetAllMyProfilesCompleted As System.EventHandler(Of GetAllMyProfilesCompletedEventArgs)
        
        Public Event GetSchuelerDatenCompleted As System.EventHandler(Of GetSchuelerDatenCompletedEventArgs)
        
        Public Event SetSchuelerDatenCompleted As System.EventHandler(Of SetSchuelerDatenCompletedEventArgs)
        
        Public Event UploadFileCompleted As System.EventHandler(Of UploadFileCompletedEventArgs)
        
        Public Event DownloadFileCompleted As System.EventHandler(Of DownloadFileCompletedEventArgs)
        
        ''' <summary>
        ''' Message-contract form. It hands the whole request to Channel, which ClientBase creates
        ''' on first access and reuses for later calls on this instance.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetAllMyProfiles(ByVal request As GetAllMyProfilesRequest) As GetAllMyProfilesResponse Implements MuservSoap.GetAllMyProfiles
            Return MyBase.Channel.GetAllMyProfiles(request)
        End Function
        
        ''' <summary>
        ''' Builds a GetAllMyProfilesRequest with a fresh Body holding the four values and sends it
        ''' through the MuservSoap interface, which reaches the message-contract overload. It
        ''' returns only the String in the response body and discards the wrapper.
        ''' </summary>
        Public Function GetAllMyProfiles(ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal ProfDetailNr As Integer) As String
            Dim inValue As GetAllMyProfilesRequest = New GetAllMyProfilesRequest()
            inValue.Body = New GetAllMyProfilesRequestBody()
            inValue.Body.email = email
            inValue.Body.password = password
            inValue.Body.asteacher = asteacher
            inValue.Body.ProfDetailNr = ProfDetailNr
            Dim retVal As GetAllMyProfilesResponse = CType(Me,MuservSoap).GetAllMyProfiles(inValue)
            Return retVal.Body.GetAllMyProfilesResult
        End Function
        
        ''' <summary>
        ''' APM start for the message form. The callback and asyncState go straight to the channel,
        ''' and unlike GetAllMyProfilesAsync nothing here captures a synchronization context, so the
        ''' callback is not marshalled back to the caller's thread by this class.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetAllMyProfiles(ByVal request As GetAllMyProfilesRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements MuservSoap.BeginGetAllMyProfiles
            Return MyBase.Channel.BeginGetAllMyProfiles(request, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Builds the request the same way as the blocking overload. The IAsyncResult it returns
        ''' must later be passed to EndGetAllMyProfiles on the same client to get the String result.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetAllMyProfiles(ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal ProfDetailNr As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim inValue As GetAllMyProfilesRequest = New GetAllMyProfilesRequest()
            inValue.Body = New GetAllMyProfilesRequestBody()
            inValue.Body.email = email
            inValue.Body.password = password
            inValue.Body.asteacher = asteacher
            inValue.Body.ProfDetailNr = ProfDetailNr
            Return CType(Me,MuservSoap).BeginGetAllMyProfiles(inValue, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The interface's End method returns the Response, while the public EndGetAllMyProfiles
        ''' takes the same parameter and returns String. VB cannot overload on return type alone, so
        ''' this implementation carries the longer name, and callers reach it through CType(Me,
        ''' MuservSoap).
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TordeBexService_MuservSoap_EndGetAllMyProfiles(ByVal result As System.IAsyncResult) As GetAllMyProfilesResponse Implements MuservSoap.EndGetAllMyProfiles
            Return MyBase.Channel.EndGetAllMyProfiles(result)
        End Function
        
        ''' <summary>
        ''' Completes a call started by either BeginGetAllMyProfiles overload and unwraps
        ''' GetAllMyProfilesResult. A fault reported by the service surfaces when this End is
        ''' called.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetAllMyProfiles(ByVal result As System.IAsyncResult) As String
            Dim retVal As GetAllMyProfilesResponse = CType(Me,MuservSoap).EndGetAllMyProfiles(result)
            Return retVal.Body.GetAllMyProfilesResult
        End Function
        
        ''' <summary>
        ''' InvokeAsync calls this with the array built in GetAllMyProfilesAsync, so indexes 0 to 3
        ''' must follow that array's order. For example, {"x", "y", True, 5} gives asteacher True
        ''' and ProfDetailNr 5. CBool and CInt unbox each slot; a value of another type is converted
        ''' by VB rules or throws InvalidCastException.
        ''' </summary>
        Private Function OnBeginGetAllMyProfiles(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim email As String = CStr(inValues(0))
            Dim password As String = CStr(inValues(1))
            Dim asteacher As Boolean = CBool(inValues(2))
            Dim ProfDetailNr As Integer = CInt(inValues(3))
            Return Me.BeginGetAllMyProfiles(email, password, asteacher, ProfDetailNr, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' InvokeAsync stores this array as the Results of its completion args, and
        ''' OnGetAllMyProfilesCompleted passes it on unchanged to
        ''' GetAllMyProfilesCompletedEventArgs. The single String sits at index 0.
        ''' </summary>
        Private Function OnEndGetAllMyProfiles(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String = Me.EndGetAllMyProfiles(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Runs through the posted SendOrPostCallback. GetAllMyProfilesCompletedEvent is the
        ''' backing field VB creates for the event and is Nothing while no handler is attached. With
        ''' no subscriber, the completion, including any Error, is dropped without notice.
        ''' </summary>
        Private Sub OnGetAllMyProfilesCompleted(ByVal state As Object)
            If (Not (Me.GetAllMyProfilesCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of MyMusicLessons.TordeBexService.MuservSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of MyMusicLessons.TordeBexService.MuservSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetAllMyProfilesCompleted(Me, New GetAllMyProfilesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as userState, so handlers see Nothing in UserState and cannot tell
        ''' concurrent calls apart by it.
        ''' </summary>
        Public Overloads Sub GetAllMyProfilesAsync(ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal ProfDetailNr As Integer)
            Me.GetAllMyProfilesAsync(email, password, asteacher, ProfDetailNr, Nothing)
        End Sub
        
        ''' <summary>
        ''' Creates the three delegates on first use, then starts the call and returns at once.
        ''' Exceptions thrown while beginning or ending the call are caught by InvokeAsync and
        ''' delivered through the event's Error rather than thrown from this method.
        ''' </summary>
        Public Overloads Sub GetAllMyProfilesAsync(ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal ProfDetailNr As Integer, ByVal userState As Object)
            If (Me.onBeginGetAllMyProfilesDelegate Is Nothing) Then
                Me.onBeginGetAllMyProfilesDelegate = AddressOf Me.OnBeginGetAllMyProfiles
            End If
            If (Me.onEndGetAllMyProfilesDelegate Is Nothing) Then
                Me.onEndGetAllMyProfilesDelegate = AddressOf Me.OnEndGetAllMyProfiles
            End If
            If (Me.onGetAllMyProfilesCompletedDelegate Is Nothing) Then
                Me.onGetAllMyProfilesCompletedDelegate = AddressOf Me.OnGetAllMyProfilesCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginGetAllMyProfilesDelegate, New Object() {email, password, asteacher, ProfDetailNr}, Me.onEndGetAllMyProfilesDelegate, Me.onGetAllMyProfilesCompletedDelegate, userState)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetSchuelerDaten(ByVal request As GetSchuelerDatenRequest) As GetSchuelerDatenResponse Implements MuservSoap.GetSchuelerDaten
            Return MyBase.Channel.GetSchuelerDaten(request)
        End Function
        
        ''' <summary>
        ''' The request has the same shape as GetAllMyProfiles except that the fourth field is
        ''' iMyID. The String result is returned as received; this client does not parse it.
        ''' </summary>
        Public Function GetSchuelerDaten(ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal iMyID As Integer) As String
            Dim inValue As GetSchuelerDatenRequest = New GetSchuelerDatenRequest()
            inValue.Body = New GetSchuelerDatenRequestBody()
            inValue.Body.email = email
            inValue.Body.password = password
            inValue.Body.asteacher = asteacher
            inValue.Body.iMyID = iMyID
            Dim retVal As GetSchuelerDatenResponse = CType(Me,MuservSoap).GetSchuelerDaten(inValue)
            Return retVal.Body.GetSchuelerDatenResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetSchuelerDaten(ByVal request As GetSchuelerDatenRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements MuservSoap.BeginGetSchuelerDaten
            Return MyBase.Channel.BeginGetSchuelerDaten(request, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Starts the same call without blocking. Pair it with EndGetSchuelerDaten, which unwraps
        ''' the String.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetSchuelerDaten(ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal iMyID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim inValue As GetSchuelerDatenRequest = New GetSchuelerDatenRequest()
            inValue.Body = New GetSchuelerDatenRequestBody()
            inValue.Body.email = email
            inValue.Body.password = password
            inValue.Body.asteacher = asteacher
            inValue.Body.iMyID = iMyID
            Return CType(Me,MuservSoap).BeginGetSchuelerDaten(inValue, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Renamed for the same return-type clash as the other interface End methods. The cast in
        ''' EndGetSchuelerDaten is the path that reaches it.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TordeBexService_MuservSoap_EndGetSchuelerDaten(ByVal result As System.IAsyncResult) As GetSchuelerDatenResponse Implements MuservSoap.EndGetSchuelerDaten
            Return MyBase.Channel.EndGetSchuelerDaten(result)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetSchuelerDaten(ByVal result As System.IAsyncResult) As String
            Dim retVal As GetSchuelerDatenResponse = CType(Me,MuservSoap).EndGetSchuelerDaten(result)
            Return retVal.Body.GetSchuelerDatenResult
        End Function
        
        ''' <summary>
        ''' Reads iMyID from index 3, which is the last slot of the four-element array built in
        ''' GetSchuelerDatenAsync. For example, {"x", "y", False, 12} gives asteacher False and
        ''' iMyID 12.
        ''' </summary>
        Private Function OnBeginGetSchuelerDaten(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim email As String = CStr(inValues(0))
            Dim password As String = CStr(inValues(1))
            Dim asteacher As Boolean = CBool(inValues(2))
            Dim iMyID As Integer = CInt(inValues(3))
            Return Me.BeginGetSchuelerDaten(email, password, asteacher, iMyID, callback, asyncState)
        End Function
        
        Private Function OnEndGetSchuelerDaten(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String = Me.EndGetSchuelerDaten(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' The state is cast to InvokeAsyncCompletedEventArgs without a type check. This callback
        ''' is only handed to InvokeAsync, and InvokeAsync always posts that type.
        ''' </summary>
        Private Sub OnGetSchuelerDatenCompleted(ByVal state As Object)
            If (Not (Me.GetSchuelerDatenCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of MyMusicLessons.TordeBexService.MuservSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of MyMusicLessons.TordeBexService.MuservSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetSchuelerDatenCompleted(Me, New GetSchuelerDatenCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetSchuelerDatenAsync(ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal iMyID As Integer)
            Me.GetSchuelerDatenAsync(email, password, asteacher, iMyID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Each call starts an independent InvokeAsync on this client, so several calls can be in
        ''' flight at once. Their Completed events arrive in completion order, not call order, so
        ''' pass a distinct userState to match each event to its call.
        ''' </summary>
        Public Overloads Sub GetSchuelerDatenAsync(ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal iMyID As Integer, ByVal userState As Object)
            If (Me.onBeginGetSchuelerDatenDelegate Is Nothing) Then
                Me.onBeginGetSchuelerDatenDelegate = AddressOf Me.OnBeginGetSchuelerDaten
            End If
            If (Me.onEndGetSchuelerDatenDelegate Is Nothing) Then
                Me.onEndGetSchuelerDatenDelegate = AddressOf Me.OnEndGetSchuelerDaten
            End If
            If (Me.onGetSchuelerDatenCompletedDelegate Is Nothing) Then
                Me.onGetSchuelerDatenCompletedDelegate = AddressOf Me.OnGetSchuelerDatenCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginGetSchuelerDatenDelegate, New Object() {email, password, asteacher, iMyID}, Me.onEndGetSchuelerDatenDelegate, Me.onGetSchuelerDatenCompletedDelegate, userState)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetSchuelerDaten(ByVal request As SetSchuelerDatenRequest) As SetSchuelerDatenResponse Implements MuservSoap.SetSchuelerDaten
            Return MyBase.Channel.SetSchuelerDaten(request)
        End Function
        
        ''' <summary>
        ''' Sends all seven values in one request and returns the service's Boolean
        ''' SetSchuelerDatenResult. This code gives False no meaning of its own; the caller decides
        ''' what a False reply means.
        ''' </summary>
        Public Function SetSchuelerDaten(ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal iMyID As Integer, ByVal SchuelerID As Integer, ByVal videonr As Integer, ByVal msg As String) As Boolean
            Dim inValue As SetSchuelerDatenRequest = New SetSchuelerDatenRequest()
            inValue.Body = New SetSchuelerDatenRequestBody()
            inValue.Body.email = email
            inValue.Body.password = password
            inValue.Body.asteacher = asteacher
            inValue.Body.iMyID = iMyID
            inValue.Body.SchuelerID = SchuelerID
            inValue.Body.videonr = videonr
            inValue.Body.msg = msg
            Dim retVal As SetSchuelerDatenResponse = CType(Me,MuservSoap).SetSchuelerDaten(inValue)
            Return retVal.Body.SetSchuelerDatenResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginSetSchuelerDaten(ByVal request As SetSchuelerDatenRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements MuservSoap.BeginSetSchuelerDaten
            Return MyBase.Channel.BeginSetSchuelerDaten(request, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginSetSchuelerDaten(ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal iMyID As Integer, ByVal SchuelerID As Integer, ByVal videonr As Integer, ByVal msg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim inValue As SetSchuelerDatenRequest = New SetSchuelerDatenRequest()
            inValue.Body = New SetSchuelerDatenRequestBody()
            inValue.Body.email = email
            inValue.Body.password = password
            inValue.Body.asteacher = asteacher
            inValue.Body.iMyID = iMyID
            inValue.Body.SchuelerID = SchuelerID
            inValue.Body.videonr = videonr
            inValue.Body.msg = msg
            Return CType(Me,MuservSoap).BeginSetSchuelerDaten(inValue, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The interface End for SetSchuelerDaten; it returns the full Response, which
        ''' EndSetSchuelerDaten reduces to its Boolean.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TordeBexService_MuservSoap_EndSetSchuelerDaten(ByVal result As System.IAsyncResult) As SetSchuelerDatenResponse Implements MuservSoap.EndSetSchuelerDaten
            Return MyBase.Channel.EndSetSchuelerDaten(result)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndSetSchuelerDaten(ByVal result As System.IAsyncResult) As Boolean
            Dim retVal As SetSchuelerDatenResponse = CType(Me,MuservSoap).EndSetSchuelerDaten(result)
            Return retVal.Body.SetSchuelerDatenResult
        End Function
        
        ''' <summary>
        ''' Positions 0 to 6 mirror the array in SetSchuelerDatenAsync: email, password, asteacher,
        ''' iMyID, SchuelerID, videonr, msg. Adding a parameter means shifting every later index
        ''' here and in that array together.
        ''' </summary>
        Private Function OnBeginSetSchuelerDaten(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim email As String = CStr(inValues(0))
            Dim password As String = CStr(inValues(1))
            Dim asteacher As Boolean = CBool(inValues(2))
            Dim iMyID As Integer = CInt(inValues(3))
            Dim SchuelerID As Integer = CInt(inValues(4))
            Dim videonr As Integer = CInt(inValues(5))
            Dim msg As String = CStr(inValues(6))
            Return Me.BeginSetSchuelerDaten(email, password, asteacher, iMyID, SchuelerID, videonr, msg, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The Boolean is boxed into the one-element Results array, so the event args receive it as
        ''' an Object.
        ''' </summary>
        Private Function OnEndSetSchuelerDaten(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Boolean = Me.EndSetSchuelerDaten(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnSetSchuelerDatenCompleted(ByVal state As Object)
            If (Not (Me.SetSchuelerDatenCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of MyMusicLessons.TordeBexService.MuservSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of MyMusicLessons.TordeBexService.MuservSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent SetSchuelerDatenCompleted(Me, New SetSchuelerDatenCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub SetSchuelerDatenAsync(ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal iMyID As Integer, ByVal SchuelerID As Integer, ByVal videonr As Integer, ByVal msg As String)
            Me.SetSchuelerDatenAsync(email, password, asteacher, iMyID, SchuelerID, videonr, msg, Nothing)
        End Sub
        
        ''' <summary>
        ''' The Object array carries two Integer ids and a String message after the first four
        ''' values. Its order is the only link to the indexes read in OnBeginSetSchuelerDaten.
        ''' </summary>
        Public Overloads Sub SetSchuelerDatenAsync(ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal iMyID As Integer, ByVal SchuelerID As Integer, ByVal videonr As Integer, ByVal msg As String, ByVal userState As Object)
            If (Me.onBeginSetSchuelerDatenDelegate Is Nothing) Then
                Me.onBeginSetSchuelerDatenDelegate = AddressOf Me.OnBeginSetSchuelerDaten
            End If
            If (Me.onEndSetSchuelerDatenDelegate Is Nothing) Then
                Me.onEndSetSchuelerDatenDelegate = AddressOf Me.OnEndSetSchuelerDaten
            End If
            If (Me.onSetSchuelerDatenCompletedDelegate Is Nothing) Then
                Me.onSetSchuelerDatenCompletedDelegate = AddressOf Me.OnSetSchuelerDatenCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginSetSchuelerDatenDelegate, New Object() {email, password, asteacher, iMyID, SchuelerID, videonr, msg}, Me.onEndSetSchuelerDatenDelegate, Me.onSetSchuelerDatenCompletedDelegate, userState)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UploadFile(ByVal request As UploadFileRequest) As UploadFileResponse Implements MuservSoap.UploadFile
            Return MyBase.Channel.UploadFile(request)
        End Function
        
        ''' <summary>
        ''' Sends FileName, the whole buffer and Offset, together with the credentials and ids, in
        ''' one request. This method sends the bytes exactly as given, so splitting a large file and
        ''' keeping track of Offset between calls are left to the caller. A Nothing or empty buffer
        ''' is passed on unchanged.
        ''' </summary>
        Public Function UploadFile(ByVal FileName As String, ByVal buffer() As Byte, ByVal Offset As Long, ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal iMyID As Integer, ByVal iSchuelerID As Integer, ByVal iLfdNr As Short, ByVal msg As String) As Boolean
            Dim inValue As UploadFileRequest = New UploadFileRequest()
            inValue.Body = New UploadFileRequestBody()
            inValue.Body.FileName = FileName
            inValue.Body.buffer = buffer
            inValue.Body.Offset = Offset
            inValue.Body.email = email
            inValue.Body.password = password
            inValue.Body.asteacher = asteacher
            inValue.Body.iMyID = iMyID
            inValue.Body.iSchuelerID = iSchuelerID
            inValue.Body.iLfdNr = iLfdNr
            inValue.Body.msg = msg
            Dim retVal As UploadFileResponse = CType(Me,MuservSoap).UploadFile(inValue)
            Return retVal.Body.UploadFileResult
        End Function
        
        ''' <summary>
        ''' Begin form of the message-contract upload. It hands the request to the channel
        ''' unchanged, like the blocking form.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginUploadFile(ByVal request As UploadFileRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements MuservSoap.BeginUploadFile
            Return MyBase.Channel.BeginUploadFile(request, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginUploadFile(ByVal FileName As String, ByVal buffer() As Byte, ByVal Offset As Long, ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal iMyID As Integer, ByVal iSchuelerID As Integer, ByVal iLfdNr As Short, ByVal msg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim inValue As UploadFileRequest = New UploadFileRequest()
            inValue.Body = New UploadFileRequestBody()
            inValue.Body.FileName = FileName
            inValue.Body.buffer = buffer
            inValue.Body.Offset = Offset
            inValue.Body.email = email
            inValue.Body.password = password
            inValue.Body.asteacher = asteacher
            inValue.Body.iMyID = iMyID
            inValue.Body.iSchuelerID = iSchuelerID
            inValue.Body.iLfdNr = iLfdNr
            inValue.Body.msg = msg
            Return CType(Me,MuservSoap).BeginUploadFile(inValue, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TordeBexService_MuservSoap_EndUploadFile(ByVal result As System.IAsyncResult) As UploadFileResponse Implements MuservSoap.EndUploadFile
            Return MyBase.Channel.EndUploadFile(result)
        End Function
        
        ''' <summary>
        ''' Ends an upload and returns the service's Boolean from UploadFileResult. Faults surface
        ''' here, not in BeginUploadFile.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndUploadFile(ByVal result As System.IAsyncResult) As Boolean
            Dim retVal As UploadFileResponse = CType(Me,MuservSoap).EndUploadFile(result)
            Return retVal.Body.UploadFileResult
        End Function
        
        ''' <summary>
        ''' Ten positions must match the array in UploadFileAsync. Offset and iLfdNr are unboxed
        ''' with CType to Long and Short; that array holds them with those declared types, so a
        ''' boxed Long of 65536 comes back as Offset 65536.
        ''' </summary>
        Private Function OnBeginUploadFile(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim FileName As String = CStr(inValues(0))
            Dim buffer() As Byte = CType(inValues(1),Byte())
            Dim Offset As Long = CType(inValues(2),Long)
            Dim email As String = CStr(inValues(3))
            Dim password As String = CStr(inValues(4))
            Dim asteacher As Boolean = CBool(inValues(5))
            Dim iMyID As Integer = CInt(inValues(6))
            Dim iSchuelerID As Integer = CInt(inValues(7))
            Dim iLfdNr As Short = CType(inValues(8),Short)
            Dim msg As String = CStr(inValues(9))
            Return Me.BeginUploadFile(FileName, buffer, Offset, email, password, asteacher, iMyID, iSchuelerID, iLfdNr, msg, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The Boolean upload result becomes the single Results element passed on to
        ''' UploadFileCompletedEventArgs.
        ''' </summary>
        Private Function OnEndUploadFile(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Boolean = Me.EndUploadFile(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnUploadFileCompleted(ByVal state As Object)
            If (Not (Me.UploadFileCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of MyMusicLessons.TordeBexService.MuservSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of MyMusicLessons.TordeBexService.MuservSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent UploadFileCompleted(Me, New UploadFileCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub UploadFileAsync(ByVal FileName As String, ByVal buffer() As Byte, ByVal Offset As Long, ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal iMyID As Integer, ByVal iSchuelerID As Integer, ByVal iLfdNr As Short, ByVal msg As String)
            Me.UploadFileAsync(FileName, buffer, Offset, email, password, asteacher, iMyID, iSchuelerID, iLfdNr, msg, Nothing)
        End Sub
        
        ''' <summary>
        ''' UploadFileCompleted reports only the Boolean result; the file name, Offset and other
        ''' inputs are not echoed back. Pass them as userState if the handler needs them.
        ''' </summary>
        Public Overloads Sub UploadFileAsync(ByVal FileName As String, ByVal buffer() As Byte, ByVal Offset As Long, ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal iMyID As Integer, ByVal iSchuelerID As Integer, ByVal iLfdNr As Short, ByVal msg As String, ByVal userState As Object)
            If (Me.onBeginUploadFileDelegate Is Nothing) Then
                Me.onBeginUploadFileDelegate = AddressOf Me.OnBeginUploadFile
            End If
            If (Me.onEndUploadFileDelegate Is Nothing) Then
                Me.onEndUploadFileDelegate = AddressOf Me.OnEndUploadFile
            End If
            If (Me.onUploadFileCompletedDelegate Is Nothing) Then
                Me.onUploadFileCompletedDelegate = AddressOf Me.OnUploadFileCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginUploadFileDelegate, New Object() {FileName, buffer, Offset, email, password, asteacher, iMyID, iSchuelerID, iLfdNr, msg}, Me.onEndUploadFileDelegate, Me.onUploadFileCompletedDelegate, userState)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DownloadFile(ByVal request As DownloadFileRequest) As DownloadFileResponse Implements MuservSoap.DownloadFile
            Return MyBase.Channel.DownloadFile(request)
        End Function
        
        ''' <summary>
        ''' Sends only FileName, Offset and FileSize; this request has no email or password fields.
        ''' Offset and FileSize are Integer here, while UploadFile's Offset is Long, so a download
        ''' position can be at most Integer.MaxValue, 2,147,483,647. The returned Byte() is whatever
        ''' DownloadFileResult holds, and this code does not compare its length with FileSize.
        ''' </summary>
        Public Function DownloadFile(ByVal FileName As String, ByVal Offset As Integer, ByVal FileSize As Integer) As Byte()
            Dim inValue As DownloadFileRequest = New DownloadFileRequest()
            inValue.Body = New DownloadFileRequestBody()
            inValue.Body.FileName = FileName
            inValue.Body.Offset = Offset
            inValue.Body.FileSize = FileSize
            Dim retVal As DownloadFileResponse = CType(Me,MuservSoap).DownloadFile(inValue)
            Return retVal.Body.DownloadFileResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginDownloadFile(ByVal request As DownloadFileRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements MuservSoap.BeginDownloadFile
            Return MyBase.Channel.BeginDownloadFile(request, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Builds the three-field download request for a non-blocking call. Pair it with
        ''' EndDownloadFile to get the bytes.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginDownloadFile(ByVal FileName As String, ByVal Offset As Integer, ByVal FileSize As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim inValue As DownloadFileRequest = New DownloadFileRequest()
            inValue.Body = New DownloadFileRequestBody()
            inValue.Body.FileName = FileName
            inValue.Body.Offset = Offset
            inValue.Body.FileSize = FileSize
            Return CType(Me,MuservSoap).BeginDownloadFile(inValue, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TordeBexService_MuservSoap_EndDownloadFile(ByVal result As System.IAsyncResult) As DownloadFileResponse Implements MuservSoap.EndDownloadFile
            Return MyBase.Channel.EndDownloadFile(result)
        End Function
        
        ''' <summary>
        ''' Unwraps DownloadFileResult, the same Byte() the blocking DownloadFile returns.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndDownloadFile(ByVal result As System.IAsyncResult) As Byte()
            Dim retVal As DownloadFileResponse = CType(Me,MuservSoap).EndDownloadFile(result)
            Return retVal.Body.DownloadFileResult
        End Function
        
        ''' <summary>
        ''' Reads three positions from the array in DownloadFileAsync, and both numbers come back
        ''' through CInt. For example, {"f", 0, 4096} gives Offset 0 and FileSize 4096.
        ''' </summary>
        Private Function OnBeginDownloadFile(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim FileName As String = CStr(inValues(0))
            Dim Offset As Integer = CInt(inValues(1))
            Dim FileSize As Integer = CInt(inValues(2))
            Return Me.BeginDownloadFile(FileName, Offset, FileSize, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The Byte() reference itself is placed in the one-element Results array, so the event
        ''' args hold the same array instance that EndDownloadFile returned.
        ''' </summary>
        Private Function OnEndDownloadFile(ByVal result As System.IAsyncResult) As Object()
            Dim retVal() As Byte = Me.EndDownloadFile(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' If DownloadFileCompleted has no subscriber when the post arrives, the downloaded bytes
        ''' and any Error are dropped.
        ''' </summary>
        Private Sub OnDownloadFileCompleted(ByVal state As Object)
            If (Not (Me.DownloadFileCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of MyMusicLessons.TordeBexService.MuservSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of MyMusicLessons.TordeBexService.MuservSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent DownloadFileCompleted(Me, New DownloadFileCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub DownloadFileAsync(ByVal FileName As String, ByVal Offset As Integer, ByVal FileSize As Integer)
            Me.DownloadFileAsync(FileName, Offset, FileSize, Nothing)
        End Sub
        
        ''' <summary>
        ''' Passes FileName, Offset and FileSize as boxed values in that order. This method returns
        ''' before any bytes arrive; they reach the handler only through DownloadFileCompleted, on
        ''' the context captured by InvokeAsync.
        ''' </summary>
        Public Overloads Sub DownloadFileAsync(ByVal FileName As String, ByVal Offset As Integer, ByVal FileSize As Integer, ByVal userState As Object)
            If (Me.onBeginDownloadFileDelegate Is Nothing) Then
                Me.onBeginDownloadFileDelegate = AddressOf Me.OnBeginDownloadFile
            End If
            If (Me.onEndDownloadFileDelegate Is Nothing) Then
                Me.onEndDownloadFileDelegate = AddressOf Me.OnEndDownloadFile
            End If
            If (Me.onDownloadFileCompletedDelegate Is Nothing) Then
                Me.onDownloadFileCompletedDelegate = AddressOf Me.OnDownloadFileCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginDownloadFileDelegate, New Object() {FileName, Offset, FileSize}, Me.onEndDownloadFileDelegate, Me.onDownloadFileCompletedDelegate, userState)
        End Sub
        
    End Class
    
End Namespace
