/*
 * Client proxy that sends a help-desk request to a SOAP web service and reads back a boolean
 * reply. RequestService wraps the SoapHttpClientProtocol calls, either blocking through
 * ProcessRequest or split into BeginProcessRequest and EndProcessRequest. HelpDeskRequest and its
 * category enum form the payload, which the framework's XmlSerializer turns into XML.
 */
namespace MelleVan.localhost {
    [System.Web.Services.WebServiceBindingAttribute(Name="RequestServiceSoap", Namespace="http://tempuri.org/")]
    public class RequestService : System.Web.Services.Protocols.SoapHttpClientProtocol {
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public RequestService() {
            // The endpoint defaults to a local service address; callers can reassign Url before
            // calling to reach another host.
            this.Url = "http://localhost/HelpDeskRequestProcessor/RequestService.asmx";
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ProcessRequest", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public bool ProcessRequest([System.Xml.Serialization.XmlElementAttribute(IsNullable = false)] HelpDeskRequest request) {
            object[] results = this.Invoke("ProcessRequest", new object[] { request});
            // Invoke returns the response's return values as an object array, so the service's
            // single boolean reply sits in slot zero.
            return ((bool)(results[0]));
        }
        
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public System.IAsyncResult BeginProcessRequest(HelpDeskRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ProcessRequest", new object[] { request}, callback, asyncState);
        }
        
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public bool EndProcessRequest(System.IAsyncResult asyncResult) {
            // Pass only the IAsyncResult returned by BeginProcessRequest; this call waits until
            // the reply arrives.
            object[] results = this.EndInvoke(asyncResult);
            return ((bool)(results[0]));
        }
    }
}

#pragma warning disable 1591

namespace MelleVan.localhost {
    /// <summary>
    /// The public fields, not properties, are what get serialized as XML elements of the request.
    /// </summary>
    public class HelpDeskRequest {
        
        public string name;
        
        public System.DateTime initDate;
        
        public string description;
        
        public HelpDeskRequestCategory category;
    }
    
    public enum HelpDeskRequestCategory {
        
        Hardware,
        
        BusinessSoftware,
        
        OtherSoftware,
        
        Network,
    }
}

#pragma warning restore 1591
