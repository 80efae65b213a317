namespace GartaRel.FidelioCruiseWS {
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;

    /// <summary>
    /// SOAP client of the Fidelio cruise web service: every call goes through FidelioSPMSWSXML,
    /// whose parameters carry strings, numbers, booleans and string arrays.
    /// </summary>
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [WebServiceBinding(Name = "FidelioSPMSWSSoap", Namespace = "http://fideliocruise.de/")]
    [XmlInclude(typeof(string[]))]
    [XmlInclude(typeof(object[]))]
    public class FidelioSPMSWS : SoapHttpClientProtocol {

        [SoapDocumentMethod("http://fideliocruise.de/FidelioSPMSWSXML", RequestNamespace = "http://fideliocruise.de/", ResponseNamespace = "http://fideliocruise.de/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        public CResponseXml FidelioSPMSWSXML(string sFunction, string sSessionID, object[] oParams) {
            object[] results = this.Invoke("FidelioSPMSWSXML", new object[] { sFunction, sSessionID, oParams });
            return (CResponseXml)results[0];
        }
    }

    /// <summary>Named by the generated GuestInfo; the connector reads none of its members.</summary>
    [XmlType(Namespace = "http://fideliocruise.de/")]
    public partial class MusterStation {
    }

    /// <summary>Named by the generated CResponseXml; the connector reads none of its members.</summary>
    [XmlType(Namespace = "http://fideliocruise.de/")]
    public partial class PackageInfo {
    }

    /// <summary>Named by the generated CResponseXml; the connector reads none of its members.</summary>
    [XmlType(Namespace = "http://fideliocruise.de/")]
    public partial class CPyrlInvoice {
    }
}
