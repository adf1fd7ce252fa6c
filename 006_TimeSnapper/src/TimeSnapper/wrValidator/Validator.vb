Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace TimeSnapper.wrValidator

    ''' <summary>
    ''' SOAP client proxy of the licence web service validator.asmx. The caller sets Url and Proxy.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ValidatorSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class Validator
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        '''<remarks>The returned text is the activation code, or the service's refusal message.</remarks>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Validate", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Validate(ByVal _ProductName As String, ByVal _UniqueCode As String, ByVal _PC As String, ByVal _ClientDate As String, ByVal _Version As String, ByVal _ProductID As Integer, ByRef _ValidFrom As String, ByRef _ValidUntil As String) As String
            Dim results() As Object = Me.Invoke("Validate", New Object() {_ProductName, _UniqueCode, _PC, _ClientDate, _Version, _ProductID, _ValidFrom, _ValidUntil})
            _ValidFrom = CType(results(1),String)
            _ValidUntil = CType(results(2),String)
            Return CType(results(0),String)
        End Function
    End Class

End Namespace
