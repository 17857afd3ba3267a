/*
 * Sends a help desk request to a remote SOAP web service and returns the service's boolean answer,
 * either by a blocking call or by a Begin/End asynchronous pair. RequestService gets its HTTP and
 * SOAP transport from SoapHttpClientProtocol, and HelpDeskRequest with its category enum is
 * serialized as the message body.
 */
namespace MelleVan.localhost {
    using System.Diagnostics;
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System;
    
    [System.Web.Services.WebServiceBindingAttribute(Name="RequestServiceSoap", Namespace="http://tempuri.org/")]
    public class RequestService : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public RequestService() {
            // This is the default endpoint; assign Url before calling to reach another server.
            this.Url = "http://localhost/HelpDeskRequestProcessor/RequestService.asmx";
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ProcessRequest", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public bool ProcessRequest([System.Xml.Serialization.XmlElementAttribute(IsNullable=false)] HelpDeskRequest request) {
            object[] results = this.Invoke("ProcessRequest", new object[] {
                        request});
            // The boolean comes from the first result slot; a SOAP fault is thrown by Invoke
            // before this cast.
            return ((bool)(results[0]));
        }
        
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public System.IAsyncResult BeginProcessRequest(HelpDeskRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ProcessRequest", new object[] {
                        request}, callback, asyncState);
        }
        
        [System.Diagnostics.DebuggerStepThroughAttribute()]
        public bool EndProcessRequest(System.IAsyncResult asyncResult) {
            // Blocks until the call started by BeginProcessRequest finishes, so it needs the
            // IAsyncResult that BeginProcessRequest returned.
            object[] results = this.EndInvoke(asyncResult);
            return ((bool)(results[0]));
        }
    }
    
    public class HelpDeskRequest {
        
        public string name;
        
        public System.DateTime initDate;
        
        public string description;
        
        public HelpDeskRequestCategory category;
    }
    
    /// <summary>
    /// The XML serializer writes these values by member name, so renaming a member changes the text
    /// that is sent.
    /// </summary>
    public enum HelpDeskRequestCategory {
        
        Hardware,
        
        BusinessSoftware,
        
        OtherSoftware,
        
        Network,
    }
}
