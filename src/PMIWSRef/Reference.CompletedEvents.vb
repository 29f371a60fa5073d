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
    
    ''' <summary>
    ''' Handler signatures for the proxy's completed events. Each takes the sender and a typed args
    ''' object that carries the outcome of that asynchronous call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ReturnERPCustomerInfoCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnERPCustomerInfoCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ReturnERPCustomerAddressesCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnERPCustomerAddressesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ReturnItemStockAndPricesCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnItemStockAndPricesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ReturnERPCustomerInfoNewCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnERPCustomerInfoNewCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ReturnObvoRiaPricingCalcsCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnObvoRiaPricingCalcsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ReturnObvoRiaPricingCalcsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw values returned by the asynchronous call. Element 0 holds the web method's return
        ''' value, which Result reads.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Declared Friend, so only code in this assembly, such as the proxy's completion callback,
        ''' can build these args. The base class keeps the error, the cancel flag and the caller's
        ''' state object.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' Throws if the call was cancelled or failed, with the original error as the inner
                ' exception. A failed call therefore never looks like a Nothing or stale DataSet
                ' to the handler.
                Me.RaiseExceptionIfNecessary
                ' Under Option Strict Off this is a runtime cast. A Nothing result comes back as
                ' Nothing, and any other type throws InvalidCastException.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
End Namespace
