Namespace wsTimbrado
    
    ''' <summary>
    ''' Client for the stamping service. TimbrarXML sends the invoice XML and returns it stamped; a
    ''' rejection comes back as a SOAP fault and is thrown as SoapException.
    ''' </summary>
    <System.Web.Services.WebServiceBindingAttribute(Name:="wsTimbradoSoap", [Namespace]:="http://sufacturacion.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420")>  _
    Public Class wsTimbrado
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.LorbeRio_mx_com_smartweb_cfdi_wsTimbrado
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://sufacturacion.com/TimbrarXML", RequestNamespace:="http://sufacturacion.com/", ResponseNamespace:="http://sufacturacion.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TimbrarXML(ByVal xml As String, ByVal tokenAutenticacion As String) As String
            Dim results() As Object = Me.Invoke("TimbrarXML", New Object() {xml, tokenAutenticacion})
            Return CType(results(0),String)
        End Function
    End Class
End Namespace
