Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.lanridex.www
    
    ''' <summary>
    ''' Client for a SOAP service that sends the two strings sCon and sSQL and returns a DataSet. It
    ''' offers three ways to call it: a blocking call, a Begin/End pair, and an event-based
    ''' asynchronous call that finishes through CallGetDataSet2Completed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="GetDataSet2Soap", [Namespace]:="http://www.lanridex.com/webservices/")>  _
    Public Class GetDataSet2
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds the completion delegate. It is created on the first event-based call and reused by
        ''' every later InvokeAsync, so each call does not allocate a new delegate.
        ''' </summary>
        Private CallGetDataSet2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials counts as a deliberate choice. When it is false,
        ''' credentials were switched on automatically for a localhost endpoint, and the Url setter
        ''' may switch them off again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            Me.Url = "http://www.lanridex.com/testwebservice2/getdataset2.asmx"
            ' Default credentials are switched on automatically only for a localhost endpoint on
            ' port 1024 or above. The fixed default address uses port 80 on a non-local host, so
            ' the Else branch runs and marks the setting as explicit.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are cleared only in one case: moving from a local endpoint
                ' whose credentials were set automatically to a non-local one. For example,
                ' changing from localhost:8080 to a remote host on port 80 turns them off, while a
                ' value the caller assigned is kept.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The base value is written first, and then the choice is flagged as explicit, so
                ' later Url changes leave it alone.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event CallGetDataSet2Completed As CallGetDataSet2CompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.lanridex.com/webservices/GetDataSet2", RequestElementName:="GetDataSet2", RequestNamespace:="http://www.lanridex.com/webservices/", ResponseElementName:="GetDataSet2Response", ResponseNamespace:="http://www.lanridex.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CallGetDataSet2(ByVal sCon As String, ByVal sSQL As String) As <System.Xml.Serialization.XmlElementAttribute("GetDataSet2Result")> System.Data.DataSet
            ' Invoke serializes the arguments in this order into the wrapped GetDataSet2 request
            ' and returns the response parts. Element 0 is the GetDataSet2Result element, cast to
            ' a DataSet.
            Dim results() As Object = Me.Invoke("CallGetDataSet2", New Object() {sCon, sSQL})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginCallGetDataSet2(ByVal sCon As String, ByVal sSQL As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The IAsyncResult returned here must be passed to EndCallGetDataSet2, which blocks
            ' until the response arrives and then extracts the DataSet.
            Return Me.BeginInvoke("CallGetDataSet2", New Object() {sCon, sSQL}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCallGetDataSet2(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CallGetDataSet2Async(ByVal sCon As String, ByVal sSQL As String)
            ' A userState of Nothing means this call cannot be told apart from other pending calls
            ' when cancelling or handling completion.
            Me.CallGetDataSet2Async(sCon, sSQL, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CallGetDataSet2Async(ByVal sCon As String, ByVal sSQL As String, ByVal userState As Object)
            If (Me.CallGetDataSet2OperationCompleted Is Nothing) Then
                Me.CallGetDataSet2OperationCompleted = AddressOf Me.OnCallGetDataSet2OperationCompleted
            End If
            ' InvokeAsync runs the request in the background and routes completion through the
            ' cached delegate. userState travels with the call and is the key that CancelAsync
            ' matches.
            Me.InvokeAsync("CallGetDataSet2", New Object() {sCon, sSQL}, Me.CallGetDataSet2OperationCompleted, userState)
        End Sub
        
        Private Sub OnCallGetDataSet2OperationCompleted(ByVal arg As Object)
            ' CallGetDataSet2CompletedEvent is the event's backing field. With no handler
            ' attached, the completion is dropped and its results are never read.
            If (Not (Me.CallGetDataSet2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Copies the raw results, error, cancellation flag and userState into the typed
                ' arguments, whose Result property does the cast.
                RaiseEvent CallGetDataSet2Completed(Me, New CallGetDataSet2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending event-based call started with the same userState. Its completion
            ' then arrives with Cancelled set.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns true only when the host is localhost, compared without regard to case, and the
        ''' port is 1024 or above. Nothing or String.Empty gives false, and a relative or malformed
        ''' address makes the Uri constructor throw.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CallGetDataSet2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The response parts passed in from the completed invocation. Index 0 holds the DataSet.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' Throws if the call failed or was cancelled, so results is read only after a
                ' successful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4016")>  _
    Public Delegate Sub CallGetDataSet2CompletedEventHandler(ByVal sender As Object, ByVal e As CallGetDataSet2CompletedEventArgs)
End Namespace
