Option Strict On
Option Explicit On


Namespace ProductsService
    
    ''' <summary>
    ''' Carries the outcome of a GetInstalacion call: the base class keeps the error, the cancelled
    ''' flag and the caller's state, and results keeps the returned values.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetInstalacionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The values handed to the constructor, kept untyped; Result casts element 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly builds these args; the base constructor stores
        ''' exception and cancelled, which RaiseExceptionIfNecessary checks later.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' If the first element is Nothing, Result returns Nothing; any other type there makes
        ''' CType throw InvalidCastException.
        ''' </summary>
        Public ReadOnly Property Result() As CLS_InstalacionInfo
            Get
                ' Throws when the call failed or was cancelled, so results(0) is read only after a
                ' successful call.
                Me.RaiseExceptionIfNecessary
                ' The call's single return value is always the first element of results.
                Return CType(Me.results(0),CLS_InstalacionInfo)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Built the same way as GetInstalacionCompletedEventArgs, for a call whose single return value
    ''' is an array of CLS_VersionBoletinInfo.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetHistorialVersionesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As CLS_VersionBoletinInfo()
            Get
                ' Rethrows the stored error wrapped in a TargetInvocationException, or throws
                ' InvalidOperationException when the call was cancelled, so handlers that read
                ' Result without first checking Error and Cancelled get an exception.
                Me.RaiseExceptionIfNecessary
                ' A Nothing first element gives Nothing here, not an empty array, so callers that
                ' loop over the result must check for it.
                Return CType(Me.results(0),CLS_VersionBoletinInfo())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Client of the maker's products web service (SOAP 1.1, document/literal). Only the call the
    ''' program makes is here; the caller sets Url (the ProductsServiceUrl setting).
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ProductsSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class Products
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Wrapped literal style makes the request body one RegisterProductVersion element in the
        ''' binding's namespace, with one child element per parameter in declared order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RegisterProductVersion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub RegisterProductVersion(ByVal user As String, ByVal password As String, ByVal projectCode As Integer, ByVal productName As String, ByVal version As String)
            ' Invoke matches the array by position against this method's parameters, so its order
            ' must follow the signature; no return value is read, and a SOAP fault surfaces as an
            ' exception.
            Me.Invoke("RegisterProductVersion", New Object() {user, password, projectCode, productName, version})
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class CLS_InstalacionInfo
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class CLS_VersionBoletinInfo
    End Class

End Namespace
