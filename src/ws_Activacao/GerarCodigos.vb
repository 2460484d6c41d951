' Acts as a client proxy for a SOAP web service with two operations, ActivacaoPPC and ActivacaoPC.
' Each takes two identifying codes, an application code and a position, and returns a string. Each
' operation is offered as a blocking call and as a Begin/End pair, where the IAsyncResult from
' Begin must be passed to the matching End method to get the result. The endpoint is fixed at
' construction.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ws_Activacao
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="GerarCodigosSoap", [Namespace]:="http://tempuri.org/WebService_BD/GerarCod")>  _
    Public Class GerarCodigos
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Public Sub New()
            MyBase.New
            ' The ServidorActivacao application setting overrides the built-in endpoint. When the
            ' key is absent, AppSettings yields Nothing and If falls back to the default.
            Me.Url = If(System.Configuration.ConfigurationManager.AppSettings("ServidorActivacao"), "http://www.activation-host.example/ws/activar/wServ_CodigosApp.asmx")
        End Sub
        
        ''' <summary>
        ''' The SOAP action and namespaces must match the service description, since the server
        ''' dispatches on them. Literal, wrapped style sends each argument as a child element named
        ''' after it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WebService_BD/GerarCod/ActivacaoPPC", RequestNamespace:="http://tempuri.org/WebService_BD/GerarCod", ResponseNamespace:="http://tempuri.org/WebService_BD/GerarCod", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActivacaoPPC(ByVal CodPocket As String, ByVal CodIdentif As String, ByVal AppCodigo As String, ByVal AppPos As Short) As String
            ' Values must be listed in the same order as the method's parameters, because Invoke
            ' maps them by position. results(0) holds the return value.
            Dim results() As Object = Me.Invoke("ActivacaoPPC", New Object() {CodPocket, CodIdentif, AppCodigo, AppPos})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginActivacaoPPC(ByVal CodPocket As String, ByVal CodIdentif As String, ByVal AppCodigo As String, ByVal AppPos As Short, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ActivacaoPPC", New Object() {CodPocket, CodIdentif, AppCodigo, AppPos}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' asyncResult must come from BeginActivacaoPPC. EndInvoke blocks until the reply arrives
        ''' and rethrows any fault raised during the call.
        ''' </summary>
        Public Function EndActivacaoPPC(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WebService_BD/GerarCod/ActivacaoPC", RequestNamespace:="http://tempuri.org/WebService_BD/GerarCod", ResponseNamespace:="http://tempuri.org/WebService_BD/GerarCod", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActivacaoPC(ByVal CodPc As String, ByVal CodIdentif As String, ByVal AppCodigo As String, ByVal AppPos As Short) As String
            Dim results() As Object = Me.Invoke("ActivacaoPC", New Object() {CodPc, CodIdentif, AppCodigo, AppPos})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginActivacaoPC(ByVal CodPc As String, ByVal CodIdentif As String, ByVal AppCodigo As String, ByVal AppPos As Short, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ActivacaoPC", New Object() {CodPc, CodIdentif, AppCodigo, AppPos}, callback, asyncState)
        End Function
        
        Public Function EndActivacaoPC(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
    End Class
    
End Namespace
