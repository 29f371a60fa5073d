' Client proxy for a SOAP web service with five operations that take a customer ID and return
' DataSets. Each operation has a blocking method that calls Invoke and casts the first result
' element, and a pair of Async overloads that call InvokeAsync with a completion callback created
' on first use. When a call finishes, the callback wraps the framework's completion data in a
' per-operation args type and raises the matching Completed event. Every operation sends the
' AuthHeaderVB object held in AuthHeaderVBValue, so callers set that property before calling. The
' constructor reads the endpoint URL from application settings. The Url and UseDefaultCredentials
' shadows share a flag so that default credentials switched on for a localhost endpoint are
' switched off again if the URL moves to a non-local host, unless the caller set them.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace PMIWSRef
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="PMIWSSoap", [Namespace]:="http://calmero.com/PMIWS/PMIWS")>  _
    Partial Public Class PMIWS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Backing store for the header that every operation attaches. The SoapHeader attributes
        ''' find it through the property name string "AuthHeaderVBValue", so renaming that property
        ''' breaks header binding.
        ''' </summary>
        Private authHeaderVBValueField As AuthHeaderVB
        
        ''' <summary>
        ''' One cached completion delegate per operation, assigned on the first async call and
        ''' reused by later calls.
        ''' </summary>
        Private ReturnERPCustomerInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReturnERPCustomerInfoNewOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReturnERPCustomerAddressesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReturnItemStockAndPricesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReturnObvoRiaPricingCalcsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once credentials count as caller-chosen. While it is False, the Url setter may
        ''' still switch default credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Picks the endpoint and decides whether Windows default credentials are used before any
        ''' call is made.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Assignment goes through the shadowed Url setter below, not straight to the base
            ' property.
            Me.Url = Global.ZenmeVo.My.MySettings.Default.ZenmeVo_PMIWSRef_PMIWS
            ' Example: a settings URL on localhost port 8080 takes this branch, and a later move
            ' to another host then clears default credentials. Any non-local URL sets the flag to
            ' True, so later Url changes never touch credentials.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Assigned after UseDefaultCredentials because the shadowed setter on the line
                ' above sets the flag to True.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Property AuthHeaderVBValue() As AuthHeaderVB
            Get
                Return Me.authHeaderVBValueField
            End Get
            Set
                Me.authHeaderVBValueField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base Url so that retargeting can undo the automatic localhost credentials.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold. The current URL is local, credentials were not
                ' chosen by the caller, and the new URL is not local. Example: moving from
                ' localhost:8080 to a remote host with the flag False clears default credentials.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes through MyBase so the flag stays False and is not marked explicit.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment through this property, even of the current value, marks credentials as
        ''' caller-chosen and disables the reset in the Url setter.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each Completed event is raised only if a handler is attached when the call finishes.
        ''' Results are read through the args' Result property.
        ''' </summary>
        Public Event ReturnERPCustomerInfoCompleted As ReturnERPCustomerInfoCompletedEventHandler
        
        Public Event ReturnERPCustomerInfoNewCompleted As ReturnERPCustomerInfoNewCompletedEventHandler
        
        Public Event ReturnERPCustomerAddressesCompleted As ReturnERPCustomerAddressesCompletedEventHandler
        
        Public Event ReturnItemStockAndPricesCompleted As ReturnItemStockAndPricesCompletedEventHandler
        
        Public Event ReturnObvoRiaPricingCalcsCompleted As ReturnObvoRiaPricingCalcsCompletedEventHandler
        
        ''' <summary>
        ''' The header attribute sends AuthHeaderVBValue with the request. With wrapped literal
        ''' style, parameter names become XML element names, so renaming custID changes the message
        ''' sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderVBValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calmero.com/PMIWS/PMIWS/ReturnERPCustomerInfo", RequestNamespace:="http://calmero.com/PMIWS/PMIWS", ResponseNamespace:="http://calmero.com/PMIWS/PMIWS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnERPCustomerInfo(ByVal custID As String) As DataSet
            ' Invoke blocks until the response arrives and locates this method's metadata by the
            ' name string, so the string must match the method name. A SOAP fault surfaces here as
            ' an exception.
            Dim results() As Object = Me.Invoke("ReturnERPCustomerInfo", New Object() {custID})
            ' Element 0 is the operation's return value. A null response yields Nothing, and a
            ' non-DataSet value makes CType throw.
            Return CType(results(0),DataSet)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so the result cannot be told apart from other calls made
        ''' the same way.
        ''' </summary>
        Public Overloads Sub ReturnERPCustomerInfoAsync(ByVal custID As String)
            Me.ReturnERPCustomerInfoAsync(custID, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is handed back in the Completed args and is the key that CancelAsync uses to
        ''' target this call.
        ''' </summary>
        Public Overloads Sub ReturnERPCustomerInfoAsync(ByVal custID As String, ByVal userState As Object)
            ' The delegate is built once and kept in the field, so repeated calls share one
            ' callback instance.
            If (Me.ReturnERPCustomerInfoOperationCompleted Is Nothing) Then
                Me.ReturnERPCustomerInfoOperationCompleted = AddressOf Me.OnReturnERPCustomerInfoOperationCompleted
            End If
            ' Returns immediately. The outcome arrives only through
            ' ReturnERPCustomerInfoCompleted.
            Me.InvokeAsync("ReturnERPCustomerInfo", New Object() {custID}, Me.ReturnERPCustomerInfoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' arg is the framework's InvokeCompletedEventArgs for the finished call. It carries the
        ''' results, any error, the cancel state and the caller's userState.
        ''' </summary>
        Private Sub OnReturnERPCustomerInfoOperationCompleted(ByVal arg As Object)
            ' ReturnERPCustomerInfoCompletedEvent is the event's hidden backing field. Testing it
            ' skips building args when nobody listens.
            If (Not (Me.ReturnERPCustomerInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The error and cancel state are passed along unchanged, so failures are not
                ' thrown here but when the handler reads Result.
                RaiseEvent ReturnERPCustomerInfoCompleted(Me, New ReturnERPCustomerInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderVBValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calmero.com/PMIWS/PMIWS/ReturnERPCustomerInfoNew", RequestNamespace:="http://calmero.com/PMIWS/PMIWS", ResponseNamespace:="http://calmero.com/PMIWS/PMIWS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnERPCustomerInfoNew(ByVal custID As String, ByVal billERPAddrID As Integer, ByVal shipERPAddrID As Integer) As DataSet
            ' Arguments are boxed in declared parameter order. Invoke maps the array to parameters
            ' by position, so the order must match the signature.
            Dim results() As Object = Me.Invoke("ReturnERPCustomerInfoNew", New Object() {custID, billERPAddrID, shipERPAddrID})
            Return CType(results(0),DataSet)
        End Function
        
        Public Overloads Sub ReturnERPCustomerInfoNewAsync(ByVal custID As String, ByVal billERPAddrID As Integer, ByVal shipERPAddrID As Integer)
            Me.ReturnERPCustomerInfoNewAsync(custID, billERPAddrID, shipERPAddrID, Nothing)
        End Sub
        
        Public Overloads Sub ReturnERPCustomerInfoNewAsync(ByVal custID As String, ByVal billERPAddrID As Integer, ByVal shipERPAddrID As Integer, ByVal userState As Object)
            If (Me.ReturnERPCustomerInfoNewOperationCompleted Is Nothing) Then
                Me.ReturnERPCustomerInfoNewOperationCompleted = AddressOf Me.OnReturnERPCustomerInfoNewOperationCompleted
            End If
            ' Carries the same three arguments, in the same order, as the blocking call.
            Me.InvokeAsync("ReturnERPCustomerInfoNew", New Object() {custID, billERPAddrID, shipERPAddrID}, Me.ReturnERPCustomerInfoNewOperationCompleted, userState)
        End Sub
        
        Private Sub OnReturnERPCustomerInfoNewOperationCompleted(ByVal arg As Object)
            ' Skips the cast and allocation when no handler is attached.
            If (Not (Me.ReturnERPCustomerInfoNewCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReturnERPCustomerInfoNewCompleted(Me, New ReturnERPCustomerInfoNewCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderVBValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calmero.com/PMIWS/PMIWS/ReturnERPCustomerAddresses", RequestNamespace:="http://calmero.com/PMIWS/PMIWS", ResponseNamespace:="http://calmero.com/PMIWS/PMIWS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnERPCustomerAddresses(ByVal custID As String) As DataSet
            ' Same lookup-by-name rule as the other blocking calls. The string must stay equal to
            ' the method name.
            Dim results() As Object = Me.Invoke("ReturnERPCustomerAddresses", New Object() {custID})
            Return CType(results(0),DataSet)
        End Function
        
        Public Overloads Sub ReturnERPCustomerAddressesAsync(ByVal custID As String)
            Me.ReturnERPCustomerAddressesAsync(custID, Nothing)
        End Sub
        
        Public Overloads Sub ReturnERPCustomerAddressesAsync(ByVal custID As String, ByVal userState As Object)
            If (Me.ReturnERPCustomerAddressesOperationCompleted Is Nothing) Then
                Me.ReturnERPCustomerAddressesOperationCompleted = AddressOf Me.OnReturnERPCustomerAddressesOperationCompleted
            End If
            ' Completion is reported through ReturnERPCustomerAddressesCompleted.
            Me.InvokeAsync("ReturnERPCustomerAddresses", New Object() {custID}, Me.ReturnERPCustomerAddressesOperationCompleted, userState)
        End Sub
        
        Private Sub OnReturnERPCustomerAddressesOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReturnERPCustomerAddressesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReturnERPCustomerAddressesCompleted(Me, New ReturnERPCustomerAddressesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderVBValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calmero.com/PMIWS/PMIWS/ReturnItemStockAndPrices", RequestNamespace:="http://calmero.com/PMIWS/PMIWS", ResponseNamespace:="http://calmero.com/PMIWS/PMIWS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnItemStockAndPrices(ByVal custID As String, ByVal productList() As String) As DataSet
            ' productList travels as one array argument and is serialized as a sequence of string
            ' elements.
            Dim results() As Object = Me.Invoke("ReturnItemStockAndPrices", New Object() {custID, productList})
            Return CType(results(0),DataSet)
        End Function
        
        Public Overloads Sub ReturnItemStockAndPricesAsync(ByVal custID As String, ByVal productList() As String)
            Me.ReturnItemStockAndPricesAsync(custID, productList, Nothing)
        End Sub
        
        Public Overloads Sub ReturnItemStockAndPricesAsync(ByVal custID As String, ByVal productList() As String, ByVal userState As Object)
            If (Me.ReturnItemStockAndPricesOperationCompleted Is Nothing) Then
                Me.ReturnItemStockAndPricesOperationCompleted = AddressOf Me.OnReturnItemStockAndPricesOperationCompleted
            End If
            ' The array reference is placed in the argument list as given.
            Me.InvokeAsync("ReturnItemStockAndPrices", New Object() {custID, productList}, Me.ReturnItemStockAndPricesOperationCompleted, userState)
        End Sub
        
        Private Sub OnReturnItemStockAndPricesOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReturnItemStockAndPricesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results flow into ReturnItemStockAndPricesCompletedEventArgs, whose Result
                ' property casts element 0.
                RaiseEvent ReturnItemStockAndPricesCompleted(Me, New ReturnItemStockAndPricesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderVBValue"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://calmero.com/PMIWS/PMIWS/ReturnObvoRiaPricingCalcs", RequestNamespace:="http://calmero.com/PMIWS/PMIWS", ResponseNamespace:="http://calmero.com/PMIWS/PMIWS", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnObvoRiaPricingCalcs(ByVal custID As String, ByVal erpPricingList As DataSet) As DataSet
            ' The DataSet argument is serialized into the request body along with custID.
            Dim results() As Object = Me.Invoke("ReturnObvoRiaPricingCalcs", New Object() {custID, erpPricingList})
            Return CType(results(0),DataSet)
        End Function
        
        Public Overloads Sub ReturnObvoRiaPricingCalcsAsync(ByVal custID As String, ByVal erpPricingList As DataSet)
            Me.ReturnObvoRiaPricingCalcsAsync(custID, erpPricingList, Nothing)
        End Sub
        
        Public Overloads Sub ReturnObvoRiaPricingCalcsAsync(ByVal custID As String, ByVal erpPricingList As DataSet, ByVal userState As Object)
            If (Me.ReturnObvoRiaPricingCalcsOperationCompleted Is Nothing) Then
                Me.ReturnObvoRiaPricingCalcsOperationCompleted = AddressOf Me.OnReturnObvoRiaPricingCalcsOperationCompleted
            End If
            ' Completion is reported through ReturnObvoRiaPricingCalcsCompleted.
            Me.InvokeAsync("ReturnObvoRiaPricingCalcs", New Object() {custID, erpPricingList}, Me.ReturnObvoRiaPricingCalcsOperationCompleted, userState)
        End Sub
        
        Private Sub OnReturnObvoRiaPricingCalcsOperationCompleted(ByVal arg As Object)
            ' Raises nothing when no handler is attached at completion time.
            If (Not (Me.ReturnObvoRiaPricingCalcsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReturnObvoRiaPricingCalcsCompleted(Me, New ReturnObvoRiaPricingCalcsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the pending call registered under this
        ''' userState. Its Completed args then report Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Relative or malformed text makes the Uri constructor throw rather than return False.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://calmero.com/PMIWS/PMIWS"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://calmero.com/PMIWS/PMIWS", IsNullable:=false)>  _
    Partial Public Class AuthHeaderVB
        Inherits System.Web.Services.Protocols.SoapHeader
        
        ''' <summary>
        ''' Serialized as a child element of the SOAP header sent with each operation.
        ''' </summary>
        Private usernameField As String
        
        ''' <summary>
        ''' Serialized into the same header next to Username, exactly as assigned.
        ''' </summary>
        Private passwordField As String
        
        Public Property Username() As String
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property
        
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ReturnERPCustomerInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The whole result array from the finished call. Element 0 holds the operation's return
        ''' value.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, such as the proxy's completion callbacks, builds
        ''' these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Read only from a Completed handler. Check Error or Cancelled first to avoid an
        ''' exception.
        ''' </summary>
        Public ReadOnly Property Result() As DataSet
            Get
                ' Throws a TargetInvocationException wrapping the call's error if it failed, or an
                ' InvalidOperationException if it was cancelled, before results are touched.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ReturnERPCustomerInfoNewCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the response of ReturnERPCustomerInfoNew, with the return value at index 0.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Like the other Result properties, it re-raises a failure or cancellation before casting.
        ''' </summary>
        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ReturnERPCustomerAddressesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the response of ReturnERPCustomerAddresses.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As DataSet
            Get
                ' A failed or cancelled call throws here, so results(0) is never read for it.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ReturnItemStockAndPricesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the response of ReturnItemStockAndPrices.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As DataSet
            Get
                ' Guards the cast below so a failed call surfaces its error instead of a cast or
                ' index fault.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class
    
End Namespace
