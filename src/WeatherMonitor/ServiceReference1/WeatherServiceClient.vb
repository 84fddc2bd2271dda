' A client for a remote weather service that exposes four operations: data for a latitude and
' longitude, location data for a search string, the current location, and a Bing Maps application
' id. Each operation also has an event-based form. A call to XxxAsync boxes its arguments into an
' Object array and hands three cached delegates to ClientBase.InvokeAsync. OnBeginXxx unboxes the
' arguments and calls the contract's BeginXxx through the interface, which forwards to the nested
' channel class. OnEndXxx wraps the string result, and OnXxxCompleted raises the matching
' Completed event. OpenAsync and CloseAsync run the same pipeline against ICommunicationObject and
' return no results.
Option Strict On
Option Explicit On


Namespace WeatherMonitor.ServiceReference1
    
    ''' <summary>
    ''' The class inherits ClientBase and also implements the contract, so CType(Me, WeatherService)
    ''' reaches the private explicit implementations below. DebuggerStepThrough makes the debugger
    ''' step over these members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class WeatherServiceClient
        Inherits System.ServiceModel.ClientBase(Of WeatherMonitor.ServiceReference1.WeatherService)
        Implements WeatherMonitor.ServiceReference1.WeatherService
        
        ''' <summary>
        ''' Each operation owns three delegate fields: begin, end and completion. All start as
        ''' Nothing, are filled on the first XxxAsync call for that operation, and are reused by
        ''' later calls on the same instance.
        ''' </summary>
        Private onBeginGetDataDelegate As BeginOperationDelegate
        
        Private onEndGetDataDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' The SendOrPostCallback is what InvokeAsync posts when the call finishes. It is posted
        ''' through the AsyncOperation that ClientBase creates for the call, so the Completed event
        ''' runs on the synchronization context of the thread that started it.
        ''' </summary>
        Private onGetDataCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetLocationDataDelegate As BeginOperationDelegate
        
        Private onEndGetLocationDataDelegate As EndOperationDelegate
        
        Private onGetLocationDataCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetCurrentLocationDelegate As BeginOperationDelegate
        
        Private onEndGetCurrentLocationDelegate As EndOperationDelegate
        
        Private onGetCurrentLocationCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetBingMapsAplicationIdDelegate As BeginOperationDelegate
        
        Private onEndGetBingMapsAplicationIdDelegate As EndOperationDelegate
        
        Private onGetBingMapsAplicationIdCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginOpenDelegate As BeginOperationDelegate
        
        Private onEndOpenDelegate As EndOperationDelegate
        
        Private onOpenCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginCloseDelegate As BeginOperationDelegate
        
        Private onEndCloseDelegate As EndOperationDelegate
        
        Private onCloseCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Takes the endpoint for the WeatherService contract from the application configuration.
        ''' Construction fails if the configuration has no such endpoint.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint element from configuration when several are defined for this
        ''' contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the binding of the named configuration endpoint but replaces its address with the
        ''' given string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string overload, with the address already parsed into an EndpointAddress.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration at all, because both the binding and the address come from the
        ''' caller.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' The cookie store exists only when the binding provides IHttpCookieContainerManager on
        ''' the inner channel. Without it, Get returns Nothing and Set throws. The two paths differ
        ''' so that code can probe for support by reading the property without raising an exception.
        ''' </summary>
        Public Property CookieContainer() As System.Net.CookieContainer
            Get
                Dim cookieContainerManager As System.ServiceModel.Channels.IHttpCookieContainerManager = Me.InnerChannel.GetProperty(Of System.ServiceModel.Channels.IHttpCookieContainerManager)
                If (Not (cookieContainerManager) Is Nothing) Then
                    Return cookieContainerManager.CookieContainer
                Else
                    Return Nothing
                End If
            End Get
            Set
                Dim cookieContainerManager As System.ServiceModel.Channels.IHttpCookieContainerManager = Me.InnerChannel.GetProperty(Of System.ServiceModel.Channels.IHttpCookieContainerManager)
                If (Not (cookieContainerManager) Is Nothing) Then
                    cookieContainerManager.CookieContainer = value
                Else
                    ' Thrown instead of silently dropping the value, so callers learn that cookies
                    ' will not be sent.
                    Throw New System.InvalidOperationException("Unable to set the CookieContainer. Please make sure the binding contains an"& _ 
                            " HttpCookieContainerBindingElement.")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only by OnGetDataCompleted. Handlers must be attached before GetDataAsync is
        ''' called, or the result is dropped.
        ''' </summary>
        Public Event GetDataCompleted As System.EventHandler(Of GetDataCompletedEventArgs)
        
        Public Event GetLocationDataCompleted As System.EventHandler(Of GetLocationDataCompletedEventArgs)
        
        Public Event GetCurrentLocationCompleted As System.EventHandler(Of GetCurrentLocationCompletedEventArgs)
        
        Public Event GetBingMapsAplicationIdCompleted As System.EventHandler(Of GetBingMapsAplicationIdCompletedEventArgs)
        
        ''' <summary>
        ''' Open and Close results carry no payload, so their events use plain
        ''' AsyncCompletedEventArgs.
        ''' </summary>
        Public Event OpenCompleted As System.EventHandler(Of System.ComponentModel.AsyncCompletedEventArgs)
        
        Public Event CloseCompleted As System.EventHandler(Of System.ComponentModel.AsyncCompletedEventArgs)
        
        ''' <summary>
        ''' Private explicit implementation, reachable only through the interface. It forwards to
        ''' MyBase.Channel, which is the object that CreateChannel returns.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Function WeatherMonitor_ServiceReference1_WeatherService_BeginGetData(ByVal latitude As Double, ByVal longitude As Double, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements WeatherMonitor.ServiceReference1.WeatherService.BeginGetData
            Return MyBase.Channel.BeginGetData(latitude, longitude, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks until the call behind result completes. Any fault from the service is thrown
        ''' here.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Function WeatherMonitor_ServiceReference1_WeatherService_EndGetData(ByVal result As System.IAsyncResult) As String Implements WeatherMonitor.ServiceReference1.WeatherService.EndGetData
            Return MyBase.Channel.EndGetData(result)
        End Function
        
        ''' <summary>
        ''' The indices must match the array that GetDataAsync builds, with latitude at 0 and
        ''' longitude at 1. For example, GetDataAsync(47.6, -122.3) boxes {47.6, -122.3}, and this
        ''' method unboxes latitude = 47.6 and longitude = -122.3. Swapping the order in either
        ''' place would silently swap the coordinates.
        ''' </summary>
        Private Function OnBeginGetData(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim latitude As Double = CType(inValues(0),Double)
            Dim longitude As Double = CType(inValues(1),Double)
            Return CType(Me,WeatherMonitor.ServiceReference1.WeatherService).BeginGetData(latitude, longitude, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the single string in a one-element array, which InvokeAsync hands back as
        ''' e.Results. An exception from EndGetData is reported in e.Error of the completed event
        ''' rather than to the code that called GetDataAsync.
        ''' </summary>
        Private Function OnEndGetData(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String = CType(Me,WeatherMonitor.ServiceReference1.WeatherService).EndGetData(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' GetDataCompletedEvent is the hidden backing field of the event. When no handler is
        ''' attached, nothing is cast or allocated and the result is discarded.
        ''' </summary>
        Private Sub OnGetDataCompleted(ByVal state As Object)
            If (Not (Me.GetDataCompletedEvent) Is Nothing) Then
                ' state is the InvokeAsyncCompletedEventArgs that ClientBase built from the end
                ' delegate's result or exception.
                Dim e As System.ServiceModel.ClientBase(Of WeatherMonitor.ServiceReference1.WeatherService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of WeatherMonitor.ServiceReference1.WeatherService).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetDataCompleted(Me, New GetDataCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Convenience overload with no user state. Handlers then see Nothing in e.UserState.
        ''' </summary>
        Public Overloads Sub GetDataAsync(ByVal latitude As Double, ByVal longitude As Double)
            Me.GetDataAsync(latitude, longitude, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once, and the outcome arrives only through GetDataCompleted. userState comes
        ''' back unchanged in e.UserState, which lets a handler tell overlapping calls apart.
        ''' </summary>
        Public Overloads Sub GetDataAsync(ByVal latitude As Double, ByVal longitude As Double, ByVal userState As Object)
            ' The delegates are created lazily once and kept, so repeated calls reuse them.
            If (Me.onBeginGetDataDelegate Is Nothing) Then
                Me.onBeginGetDataDelegate = AddressOf Me.OnBeginGetData
            End If
            If (Me.onEndGetDataDelegate Is Nothing) Then
                Me.onEndGetDataDelegate = AddressOf Me.OnEndGetData
            End If
            If (Me.onGetDataCompletedDelegate Is Nothing) Then
                Me.onGetDataCompletedDelegate = AddressOf Me.OnGetDataCompleted
            End If
            ' The argument order here defines the indices that OnBeginGetData reads.
            MyBase.InvokeAsync(Me.onBeginGetDataDelegate, New Object() {latitude, longitude}, Me.onEndGetDataDelegate, Me.onGetDataCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the search to the channel class, which dispatches it by operation name.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Function WeatherMonitor_ServiceReference1_WeatherService_BeginGetLocationData(ByVal searchString As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements WeatherMonitor.ServiceReference1.WeatherService.BeginGetLocationData
            Return MyBase.Channel.BeginGetLocationData(searchString, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Function WeatherMonitor_ServiceReference1_WeatherService_EndGetLocationData(ByVal result As System.IAsyncResult) As String Implements WeatherMonitor.ServiceReference1.WeatherService.EndGetLocationData
            Return MyBase.Channel.EndGetLocationData(result)
        End Function
        
        ''' <summary>
        ''' Reads the single argument at index 0. A Nothing searchString passes through as Nothing.
        ''' </summary>
        Private Function OnBeginGetLocationData(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim searchString As String = CType(inValues(0),String)
            Return CType(Me,WeatherMonitor.ServiceReference1.WeatherService).BeginGetLocationData(searchString, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Packs the returned string as element 0 of e.Results for
        ''' GetLocationDataCompletedEventArgs.
        ''' </summary>
        Private Function OnEndGetLocationData(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String = CType(Me,WeatherMonitor.ServiceReference1.WeatherService).EndGetLocationData(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Skips raising the event when no handler is attached.
        ''' </summary>
        Private Sub OnGetLocationDataCompleted(ByVal state As Object)
            If (Not (Me.GetLocationDataCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of WeatherMonitor.ServiceReference1.WeatherService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of WeatherMonitor.ServiceReference1.WeatherService).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetLocationDataCompleted(Me, New GetLocationDataCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Overload without user state, which forwards Nothing.
        ''' </summary>
        Public Overloads Sub GetLocationDataAsync(ByVal searchString As String)
            Me.GetLocationDataAsync(searchString, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy delegate setup as GetDataAsync, with one boxed argument.
        ''' </summary>
        Public Overloads Sub GetLocationDataAsync(ByVal searchString As String, ByVal userState As Object)
            If (Me.onBeginGetLocationDataDelegate Is Nothing) Then
                Me.onBeginGetLocationDataDelegate = AddressOf Me.OnBeginGetLocationData
            End If
            If (Me.onEndGetLocationDataDelegate Is Nothing) Then
                Me.onEndGetLocationDataDelegate = AddressOf Me.OnEndGetLocationData
            End If
            If (Me.onGetLocationDataCompletedDelegate Is Nothing) Then
                Me.onGetLocationDataCompletedDelegate = AddressOf Me.OnGetLocationDataCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginGetLocationDataDelegate, New Object() {searchString}, Me.onEndGetLocationDataDelegate, Me.onGetLocationDataCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Takes no service arguments, only the async callback and state.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Function WeatherMonitor_ServiceReference1_WeatherService_BeginGetCurrentLocation(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements WeatherMonitor.ServiceReference1.WeatherService.BeginGetCurrentLocation
            Return MyBase.Channel.BeginGetCurrentLocation(callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Function WeatherMonitor_ServiceReference1_WeatherService_EndGetCurrentLocation(ByVal result As System.IAsyncResult) As String Implements WeatherMonitor.ServiceReference1.WeatherService.EndGetCurrentLocation
            Return MyBase.Channel.EndGetCurrentLocation(result)
        End Function
        
        ''' <summary>
        ''' Ignores inValues, which is Nothing because GetCurrentLocationAsync passes Nothing.
        ''' </summary>
        Private Function OnBeginGetCurrentLocation(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return CType(Me,WeatherMonitor.ServiceReference1.WeatherService).BeginGetCurrentLocation(callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The result string becomes e.Results(0) for GetCurrentLocationCompletedEventArgs.
        ''' </summary>
        Private Function OnEndGetCurrentLocation(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String = CType(Me,WeatherMonitor.ServiceReference1.WeatherService).EndGetCurrentLocation(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Converts the ClientBase completion state into the operation's own event arguments.
        ''' </summary>
        Private Sub OnGetCurrentLocationCompleted(ByVal state As Object)
            If (Not (Me.GetCurrentLocationCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of WeatherMonitor.ServiceReference1.WeatherService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of WeatherMonitor.ServiceReference1.WeatherService).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetCurrentLocationCompleted(Me, New GetCurrentLocationCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetCurrentLocationAsync()
            Me.GetCurrentLocationAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is echoed in e.UserState of GetCurrentLocationCompleted.
        ''' </summary>
        Public Overloads Sub GetCurrentLocationAsync(ByVal userState As Object)
            If (Me.onBeginGetCurrentLocationDelegate Is Nothing) Then
                Me.onBeginGetCurrentLocationDelegate = AddressOf Me.OnBeginGetCurrentLocation
            End If
            If (Me.onEndGetCurrentLocationDelegate Is Nothing) Then
                Me.onEndGetCurrentLocationDelegate = AddressOf Me.OnEndGetCurrentLocation
            End If
            If (Me.onGetCurrentLocationCompletedDelegate Is Nothing) Then
                Me.onGetCurrentLocationCompletedDelegate = AddressOf Me.OnGetCurrentLocationCompleted
            End If
            ' Passing Nothing for the argument array is acceptable only because
            ' OnBeginGetCurrentLocation never reads it.
            MyBase.InvokeAsync(Me.onBeginGetCurrentLocationDelegate, Nothing, Me.onEndGetCurrentLocationDelegate, Me.onGetCurrentLocationCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Parameterless operation, forwarded to the channel like the others.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Function WeatherMonitor_ServiceReference1_WeatherService_BeginGetBingMapsAplicationId(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements WeatherMonitor.ServiceReference1.WeatherService.BeginGetBingMapsAplicationId
            Return MyBase.Channel.BeginGetBingMapsAplicationId(callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Private Function WeatherMonitor_ServiceReference1_WeatherService_EndGetBingMapsAplicationId(ByVal result As System.IAsyncResult) As String Implements WeatherMonitor.ServiceReference1.WeatherService.EndGetBingMapsAplicationId
            Return MyBase.Channel.EndGetBingMapsAplicationId(result)
        End Function
        
        ''' <summary>
        ''' Like the current-location case, this takes no input values.
        ''' </summary>
        Private Function OnBeginGetBingMapsAplicationId(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return CType(Me,WeatherMonitor.ServiceReference1.WeatherService).BeginGetBingMapsAplicationId(callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the returned id string for GetBingMapsAplicationIdCompletedEventArgs.
        ''' </summary>
        Private Function OnEndGetBingMapsAplicationId(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String = CType(Me,WeatherMonitor.ServiceReference1.WeatherService).EndGetBingMapsAplicationId(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Builds the completed arguments only when a handler is attached.
        ''' </summary>
        Private Sub OnGetBingMapsAplicationIdCompleted(ByVal state As Object)
            If (Not (Me.GetBingMapsAplicationIdCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of WeatherMonitor.ServiceReference1.WeatherService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of WeatherMonitor.ServiceReference1.WeatherService).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetBingMapsAplicationIdCompleted(Me, New GetBingMapsAplicationIdCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetBingMapsAplicationIdAsync()
            Me.GetBingMapsAplicationIdAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Same pattern, with no arguments sent to the service.
        ''' </summary>
        Public Overloads Sub GetBingMapsAplicationIdAsync(ByVal userState As Object)
            If (Me.onBeginGetBingMapsAplicationIdDelegate Is Nothing) Then
                Me.onBeginGetBingMapsAplicationIdDelegate = AddressOf Me.OnBeginGetBingMapsAplicationId
            End If
            If (Me.onEndGetBingMapsAplicationIdDelegate Is Nothing) Then
                Me.onEndGetBingMapsAplicationIdDelegate = AddressOf Me.OnEndGetBingMapsAplicationId
            End If
            If (Me.onGetBingMapsAplicationIdCompletedDelegate Is Nothing) Then
                Me.onGetBingMapsAplicationIdCompletedDelegate = AddressOf Me.OnGetBingMapsAplicationIdCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginGetBingMapsAplicationIdDelegate, Nothing, Me.onEndGetBingMapsAplicationIdDelegate, Me.onGetBingMapsAplicationIdCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' The cast to ICommunicationObject reaches ClientBase's explicit BeginOpen, which opens
        ''' the underlying channel.
        ''' </summary>
        Private Function OnBeginOpen(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return CType(Me,System.ServiceModel.ICommunicationObject).BeginOpen(callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Open produces no values, so Nothing is returned and OnOpenCompleted never reads Results.
        ''' </summary>
        Private Function OnEndOpen(ByVal result As System.IAsyncResult) As Object()
            CType(Me,System.ServiceModel.ICommunicationObject).EndOpen(result)
            Return Nothing
        End Function
        
        ''' <summary>
        ''' Reports only error, cancellation and user state, because opening produces no payload.
        ''' </summary>
        Private Sub OnOpenCompleted(ByVal state As Object)
            If (Not (Me.OpenCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of WeatherMonitor.ServiceReference1.WeatherService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of WeatherMonitor.ServiceReference1.WeatherService).InvokeAsyncCompletedEventArgs)
                RaiseEvent OpenCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub OpenAsync()
            Me.OpenAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Opens the client without blocking. OpenCompleted carries any failure in e.Error.
        ''' </summary>
        Public Overloads Sub OpenAsync(ByVal userState As Object)
            If (Me.onBeginOpenDelegate Is Nothing) Then
                Me.onBeginOpenDelegate = AddressOf Me.OnBeginOpen
            End If
            If (Me.onEndOpenDelegate Is Nothing) Then
                Me.onEndOpenDelegate = AddressOf Me.OnEndOpen
            End If
            If (Me.onOpenCompletedDelegate Is Nothing) Then
                Me.onOpenCompletedDelegate = AddressOf Me.OnOpenCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginOpenDelegate, Nothing, Me.onEndOpenDelegate, Me.onOpenCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Uses ICommunicationObject.BeginClose, so an in-flight close goes through the normal
        ''' channel shutdown.
        ''' </summary>
        Private Function OnBeginClose(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return CType(Me,System.ServiceModel.ICommunicationObject).BeginClose(callback, asyncState)
        End Function
        
        ''' <summary>
        ''' EndClose rethrows a failed close. InvokeAsync then reports it as e.Error in
        ''' CloseCompleted.
        ''' </summary>
        Private Function OnEndClose(ByVal result As System.IAsyncResult) As Object()
            CType(Me,System.ServiceModel.ICommunicationObject).EndClose(result)
            Return Nothing
        End Function
        
        ''' <summary>
        ''' Same completion shape as OnOpenCompleted.
        ''' </summary>
        Private Sub OnCloseCompleted(ByVal state As Object)
            If (Not (Me.CloseCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of WeatherMonitor.ServiceReference1.WeatherService).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of WeatherMonitor.ServiceReference1.WeatherService).InvokeAsyncCompletedEventArgs)
                RaiseEvent CloseCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub CloseAsync()
            Me.CloseAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Closes without blocking. After CloseCompleted reports success, this client cannot make
        ''' further calls.
        ''' </summary>
        Public Overloads Sub CloseAsync(ByVal userState As Object)
            If (Me.onBeginCloseDelegate Is Nothing) Then
                Me.onBeginCloseDelegate = AddressOf Me.OnBeginClose
            End If
            If (Me.onEndCloseDelegate Is Nothing) Then
                Me.onEndCloseDelegate = AddressOf Me.OnEndClose
            End If
            If (Me.onCloseCompletedDelegate Is Nothing) Then
                Me.onCloseCompletedDelegate = AddressOf Me.OnCloseCompleted
            End If
            MyBase.InvokeAsync(Me.onBeginCloseDelegate, Nothing, Me.onEndCloseDelegate, Me.onCloseCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' ClientBase calls this to obtain its Channel. Every explicit contract implementation
        ''' above therefore ends in WeatherServiceClientChannel.
        ''' </summary>
        Protected Overrides Function CreateChannel() As WeatherMonitor.ServiceReference1.WeatherService
            Return New WeatherServiceClientChannel(Me)
        End Function
        
        ''' <summary>
        ''' Implements the contract by handing operation names and boxed arguments to ChannelBase.
        ''' BeginInvoke and EndInvoke turn them into messages for the service.
        ''' </summary>
        Private Class WeatherServiceClientChannel
            Inherits System.ServiceModel.ClientBase(Of WeatherMonitor.ServiceReference1.WeatherService).ChannelBase(Of WeatherMonitor.ServiceReference1.WeatherService)
            Implements WeatherMonitor.ServiceReference1.WeatherService
            
            Public Sub New(ByVal client As System.ServiceModel.ClientBase(Of WeatherMonitor.ServiceReference1.WeatherService))
                MyBase.New(client)
            End Sub
            
            ''' <summary>
            ''' _args(1) declares an upper bound of 1, giving two elements. The string "GetData"
            ''' must match the contract's operation name, and the argument order must match the
            ''' order of its parameters.
            ''' </summary>
            Public Function BeginGetData(ByVal latitude As Double, ByVal longitude As Double, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements WeatherMonitor.ServiceReference1.WeatherService.BeginGetData
                Dim _args(1) As Object
                _args(0) = latitude
                _args(1) = longitude
                Dim _result As System.IAsyncResult = MyBase.BeginInvoke("GetData", _args, callback, asyncState)
                Return _result
            End Function
            
            ''' <summary>
            ''' _args(-1) is an empty array, since the operation has no out parameters to fill. The
            ''' returned Object is cast to String, and a Nothing result stays Nothing.
            ''' </summary>
            Public Function EndGetData(ByVal result As System.IAsyncResult) As String Implements WeatherMonitor.ServiceReference1.WeatherService.EndGetData
                Dim _args(-1) As Object
                Dim _result As String = CType(MyBase.EndInvoke("GetData", _args, result),String)
                Return _result
            End Function
            
            ''' <summary>
            ''' _args(0) holds exactly one element, the search string.
            ''' </summary>
            Public Function BeginGetLocationData(ByVal searchString As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements WeatherMonitor.ServiceReference1.WeatherService.BeginGetLocationData
                Dim _args(0) As Object
                _args(0) = searchString
                Dim _result As System.IAsyncResult = MyBase.BeginInvoke("GetLocationData", _args, callback, asyncState)
                Return _result
            End Function
            
            ''' <summary>
            ''' Ends the GetLocationData call with an empty out-argument array and casts the reply
            ''' to String.
            ''' </summary>
            Public Function EndGetLocationData(ByVal result As System.IAsyncResult) As String Implements WeatherMonitor.ServiceReference1.WeatherService.EndGetLocationData
                Dim _args(-1) As Object
                Dim _result As String = CType(MyBase.EndInvoke("GetLocationData", _args, result),String)
                Return _result
            End Function
            
            ''' <summary>
            ''' Sends no arguments, so the array is empty.
            ''' </summary>
            Public Function BeginGetCurrentLocation(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements WeatherMonitor.ServiceReference1.WeatherService.BeginGetCurrentLocation
                Dim _args(-1) As Object
                Dim _result As System.IAsyncResult = MyBase.BeginInvoke("GetCurrentLocation", _args, callback, asyncState)
                Return _result
            End Function
            
            ''' <summary>
            ''' Passes the same operation name used at the start of the call, along with the
            ''' IAsyncResult it returned.
            ''' </summary>
            Public Function EndGetCurrentLocation(ByVal result As System.IAsyncResult) As String Implements WeatherMonitor.ServiceReference1.WeatherService.EndGetCurrentLocation
                Dim _args(-1) As Object
                Dim _result As String = CType(MyBase.EndInvoke("GetCurrentLocation", _args, result),String)
                Return _result
            End Function
            
            ''' <summary>
            ''' Parameterless call, dispatched by the operation name exactly as it appears in the
            ''' contract.
            ''' </summary>
            Public Function BeginGetBingMapsAplicationId(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements WeatherMonitor.ServiceReference1.WeatherService.BeginGetBingMapsAplicationId
                Dim _args(-1) As Object
                Dim _result As System.IAsyncResult = MyBase.BeginInvoke("GetBingMapsAplicationId", _args, callback, asyncState)
                Return _result
            End Function
            
            ''' <summary>
            ''' Casts the reply to the id string. A fault from the service is thrown from EndInvoke
            ''' here.
            ''' </summary>
            Public Function EndGetBingMapsAplicationId(ByVal result As System.IAsyncResult) As String Implements WeatherMonitor.ServiceReference1.WeatherService.EndGetBingMapsAplicationId
                Dim _args(-1) As Object
                Dim _result As String = CType(MyBase.EndInvoke("GetBingMapsAplicationId", _args, result),String)
                Return _result
            End Function
        End Class
    End Class
    
End Namespace
