Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MinetraLicenseService

    ''' <summary>
    ''' Callback signatures for the event-based asynchronous pattern. Each handler fires when the
    ''' matching async web method finishes, with the result or error in its event args. Regenerating
    ''' the web reference overwrites any edits here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub CreateDemoLicenseCompletedEventHandler(ByVal sender As Object, ByVal e As CreateDemoLicenseCompletedEventArgs)

    ''' <summary>
    ''' DeleteProjectCompletedEventArgs declares no result property, so a handler can only read
    ''' Error, Cancelled and UserState from the base class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub DeleteProjectCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteProjectCompletedEventArgs)

    ''' <summary>
    ''' CanCreateNewProjectCompletedEventArgs exposes no Boolean answer either; the base fields are
    ''' all a handler receives.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub CanCreateNewProjectCompletedEventHandler(ByVal sender As Object, ByVal e As CanCreateNewProjectCompletedEventArgs)

    ''' <summary>
    ''' The handler gets an ExistsRFCCompletedEventArgs, which adds nothing to
    ''' AsyncCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub ExistsRFCCompletedEventHandler(ByVal sender As Object, ByVal e As ExistsRFCCompletedEventArgs)

    ''' <summary>
    ''' e.UserState returns the object given as userState to the args' constructor, which lets one
    ''' handler tell apart several pending calls.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub GetMinetraConnectionInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetMinetraConnectionInfoCompletedEventArgs)

    ''' <summary>
    ''' A handler should look at e.Cancelled as well as e.Error, since AsyncCompletedEventArgs keeps
    ''' both exactly as passed in.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub GetDatabaseUseCompletedEventHandler(ByVal sender As Object, ByVal e As GetDatabaseUseCompletedEventArgs)

    ''' <summary>
    ''' Has the usual (sender, e) shape, so any method with this signature can be attached with
    ''' AddHandler.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub CreateProjectCompletedEventHandler(ByVal sender As Object, ByVal e As CreateProjectCompletedEventArgs)

    ''' <summary>
    ''' CreateTrainingProjectCompletedEventArgs adds nothing to its base, so this handler sees the
    ''' same three values as the others here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub CreateTrainingProjectCompletedEventHandler(ByVal sender As Object, ByVal e As CreateTrainingProjectCompletedEventArgs)

    ''' <summary>
    ''' Client of the maker's licence web service (SOAP 1.1, document/literal). Only the calls the
    ''' program makes are here; the caller sets Url (the LicenseServiceUrl setting).
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     WebServiceBindingAttribute(Name:="LicenseServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class LicenseService
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' The first attribute argument is the SOAPAction header. Wrapped means the arguments
        ''' travel inside one element named after the method, in the tempuri.org namespace.
        ''' </summary>
        <SoapDocumentMethodAttribute("http://tempuri.org/IsServiceActive", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function IsServiceActive() As Boolean
            ' Invoke posts the request to Url and blocks until the answer arrives. A network
            ' failure raises WebException and a fault returned by the service raises
            ' SoapException.
            Dim results() As Object = Me.Invoke("IsServiceActive", New Object() {})
            ' results(0) is the decoded return element; Option Strict Off lets CType convert it at
            ' run time.
            Return CType(results(0),Boolean)
        End Function

        <SoapDocumentMethodAttribute("http://tempuri.org/VerifyLicenseExpiration", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function VerifyLicenseExpiration(ByVal serial As String) As String
            ' The serial is the only wrapped argument. The meaning of the returned string is up to
            ' the service.
            Dim results() As Object = Me.Invoke("VerifyLicenseExpiration", New Object() {serial})
            Return CType(results(0),String)
        End Function

        <SoapDocumentMethodAttribute("http://tempuri.org/VerifySatelliteLicenseExpiration", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function VerifySatelliteLicenseExpiration(ByVal programCode As String, ByVal serialKey As String) As String
            ' Invoke matches the array to the method's parameters by position, so programCode must
            ' stay before serialKey.
            Dim results() As Object = Me.Invoke("VerifySatelliteLicenseExpiration", New Object() {programCode, serialKey})
            Return CType(results(0),String)
        End Function

        <SoapDocumentMethodAttribute("http://tempuri.org/GetLicense", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function GetLicense(ByVal serial As String) As Chk_Net.EntityObjects.CLS_LicenseInfo
            ' XmlSerializer fills CLS_LicenseInfo by element name into its public Serial and
            ' ExpirationDate properties. CLS_LocalLicense.SaveDbMinetraLocal then stores that
            ' serial and date.
            Dim results() As Object = Me.Invoke("GetLicense", New Object() {serial})
            Return CType(results(0),Chk_Net.EntityObjects.CLS_LicenseInfo)
        End Function

        <SoapDocumentMethodAttribute("http://tempuri.org/GetSatelliteSerialKey", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function GetSatelliteSerialKey(ByVal programCode As String, ByVal serialKey As String) As Chk_Net.EntityObjects.CLS_SatelliteSerialKeyInfo
            ' Only ExpirationDate is mapped; XmlSerializer skips answer elements that match no
            ' property of CLS_SatelliteSerialKeyInfo.
            Dim results() As Object = Me.Invoke("GetSatelliteSerialKey", New Object() {programCode, serialKey})
            Return CType(results(0),Chk_Net.EntityObjects.CLS_SatelliteSerialKeyInfo)
        End Function
    End Class

    ''' <summary>
    ''' The Friend constructor means code outside this assembly can read these args but cannot
    ''' create them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Class CreateDemoLicenseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        ''' <summary>
        ''' The three values go straight to AsyncCompletedEventArgs, which exposes them as Error,
        ''' Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' The inherited RaiseExceptionIfNecessary throws TargetInvocationException wrapping Error when
    ''' Error is set, or InvalidOperationException when Cancelled is True.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Class DeleteProjectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Holds no answer field, so the outcome is known only through the base properties.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Class CanCreateNewProjectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Same shape as the other args classes: the constructor stores the base values and nothing
    ''' more.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Class ExistsRFCCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Declares no connection data of its own; only Error, Cancelled and UserState come with it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Class GetMinetraConnectionInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Cancelled is True only if True was passed to this constructor.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Class GetDatabaseUseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Error is Nothing unless an exception was passed in, so checking Error Is Nothing tells
    ''' success from failure.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Class CreateProjectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' UserState passes back unchanged whatever object the caller supplied.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Class CreateTrainingProjectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class
End Namespace
