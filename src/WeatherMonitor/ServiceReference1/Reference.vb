Option Strict On
Option Explicit On


Namespace WeatherMonitor.ServiceReference1
    
    ''' <summary>
    ''' Service contract that the client proxy is built against. ConfigurationName links it to an
    ''' endpoint entry whose contract must read ServiceReference1.WeatherService exactly, or the
    ''' channel finds no configuration. Each operation follows the Begin/End asynchronous pattern:
    ''' Begin starts the call and returns an IAsyncResult, and the matching End, given that same
    ''' IAsyncResult, returns the string or rethrows the fault.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="ServiceReference1.WeatherService")>  _
    Public Interface WeatherService
        
        ''' <summary>
        ''' AsyncPattern=true joins this method and EndGetData into one operation, GetData, on the
        ''' wire. Action and ReplyAction must match the service's values, or requests and replies
        ''' are not dispatched. Latitude and longitude travel as doubles, and the reply is one
        ''' string.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/WeatherService/GetData", ReplyAction:="http://tempuri.org/WeatherService/GetDataResponse")>  _
        Function BeginGetData(ByVal latitude As Double, ByVal longitude As Double, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' This method has no attribute of its own and is paired with BeginGetData by its name.
        ''' Call it once for each IAsyncResult that BeginGetData returns, usually from the callback.
        ''' </summary>
        Function EndGetData(ByVal result As System.IAsyncResult) As String
        
        ''' <summary>
        ''' Same Begin/End pairing for GetLocationData: one search string goes in and one string
        ''' comes back.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/WeatherService/GetLocationData", ReplyAction:="http://tempuri.org/WeatherService/GetLocationDataResponse")>  _
        Function BeginGetLocationData(ByVal searchString As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetLocationData(ByVal result As System.IAsyncResult) As String
        
        ''' <summary>
        ''' GetCurrentLocation sends no arguments of its own. Only callback and asyncState are
        ''' passed, and they stay on the client.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/WeatherService/GetCurrentLocation", ReplyAction:="http://tempuri.org/WeatherService/GetCurrentLocationResponse")>  _
        Function BeginGetCurrentLocation(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetCurrentLocation(ByVal result As System.IAsyncResult) As String
        
        ''' <summary>
        ''' GetBingMapsAplicationId is another argument-free operation. The spelling in the method
        ''' names and Action strings must stay as it is, because it forms the operation name on the
        ''' wire.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/WeatherService/GetBingMapsAplicationId", ReplyAction:="http://tempuri.org/WeatherService/GetBingMapsAplicationIdResponse")>  _
        Function BeginGetBingMapsAplicationId(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetBingMapsAplicationId(ByVal result As System.IAsyncResult) As String
    End Interface
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the raw values returned by the End call. Only index 0 is ever read, so on success
        ''' the array must have at least one element.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Holds the outcome of one asynchronous GetData call; the returned string is at index 0 of
        ''' results.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps exception, cancelled and userState for
            ' RaiseExceptionIfNecessary and for the Error, Cancelled and UserState properties.
            MyBase.New(exception, cancelled, userState)
            ' The array reference is stored as passed, so later changes to that array show through
            ' Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws a TargetInvocationException wrapping Error if the call failed, or an
                ' InvalidOperationException if it was cancelled, before results is read; check
                ' Error and Cancelled first to avoid the throw.
                Me.RaiseExceptionIfNecessary
                ' CType returns Nothing for a null element and throws InvalidCastException for a
                ' non-string element.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetLocationDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Same shape as GetDataCompletedEventArgs; index 0 of results holds the GetLocationData
        ''' string.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' As with GetData, reading Result after a failed or cancelled call throws instead
                ' of returning.
                Me.RaiseExceptionIfNecessary
                ' A missing or empty array on a successful call would fail here with an index
                ' error, not a service error.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetCurrentLocationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Same shape again; index 0 holds the GetCurrentLocation string.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Same rule: Result throws on a failed or cancelled call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetBingMapsAplicationIdCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Same shape; index 0 holds the GetBingMapsAplicationId string.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Same rule: Result throws on a failed or cancelled call.
                Me.RaiseExceptionIfNecessary
                ' As in the other Result properties, a null element becomes Nothing and a
                ' non-string element throws InvalidCastException.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
End Namespace
