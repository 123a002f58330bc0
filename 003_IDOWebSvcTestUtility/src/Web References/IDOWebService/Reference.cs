//------------------------------------------------------------------------------
// Client proxy of the IDO web service (IDOWebService.asmx), in the form a web reference
// generates: document/literal SOAP 1.1 calls in the namespace http://frontstep.com/IDOWebService,
// with the SOAP actions of the service contract (see 005_ElnoTra IDO/IDOWebServiceSoap.vb).
// Holds the operations this utility calls.
//------------------------------------------------------------------------------

namespace IDOWebSvcTestUtility.IDOWebService {
    using System.Diagnostics;
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System;
    using System.Xml.Serialization;
    using System.Data;
    
    
    /// <remarks/>
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="IDOWebServiceSoap", Namespace="http://frontstep.com/IDOWebService")]
    public class IDOWebService : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <remarks>
        /// The forms set Url to the address the user entered before each call.
        /// </remarks>
        public IDOWebService() {
            // Invoke reads Url at the moment of each call, so this constructor value only matters
            // until a caller assigns another address; one proxy can be pointed at different
            // servers between calls.
            this.Url = "http://localhost/IDORequestService/IDOWebService.asmx";
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://frontstep.com/IDOWebService/GetConfigurationNames", RequestNamespace="http://frontstep.com/IDOWebService", ResponseNamespace="http://frontstep.com/IDOWebService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string[] GetConfigurationNames() {
            // Invoke serializes the argument array as the wrapped request element, posts it with
            // the SOAP action named in the attribute above, and returns the response's values in
            // order; a SOAP fault is thrown from here as a SoapException, so the cast below never
            // runs.
            object[] results = this.Invoke("GetConfigurationNames", new object[0]);
            // Element 0 of the result array is the operation's return value; the cast assumes the
            // response was deserialized as a string array.
            return ((string[])(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://frontstep.com/IDOWebService/CreateSessionToken", RequestNamespace="http://frontstep.com/IDOWebService", ResponseNamespace="http://frontstep.com/IDOWebService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string CreateSessionToken(string strUserId, string strPswd, string strConfig) {
            // Invoke maps the array onto the request parameters by position, so this order must
            // match the method's own parameter list.
            object[] results = this.Invoke("CreateSessionToken", new object[] {
                        strUserId,
                        strPswd,
                        strConfig});
            // The token returned here is the first argument every later LoadDataSet, SaveDataSet
            // and CallMethod call takes.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://frontstep.com/IDOWebService/LoadDataSet", RequestNamespace="http://frontstep.com/IDOWebService", ResponseNamespace="http://frontstep.com/IDOWebService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet LoadDataSet(string strSessionToken, string strIDOName, string strPropertyList, string strFilter, string strOrderBy, string strPostQueryMethod, int iRecordCap) {
            // iRecordCap goes out unchanged, so the -1 and 0 conventions of QueryParameters are
            // settled by the server, not here.
            object[] results = this.Invoke("LoadDataSet", new object[] {
                        strSessionToken,
                        strIDOName,
                        strPropertyList,
                        strFilter,
                        strOrderBy,
                        strPostQueryMethod,
                        iRecordCap});
            // The DataSet is built from the response XML on the client, so each call yields a new
            // object, not the one a caller already holds.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://frontstep.com/IDOWebService/SaveDataSet", RequestNamespace="http://frontstep.com/IDOWebService", ResponseNamespace="http://frontstep.com/IDOWebService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet SaveDataSet(string strSessionToken, System.Data.DataSet updateDataSet, bool refreshAfterSave, string strCustomInsert, string strCustomUpdate, string strCustomDelete) {
            // The three custom strings are sent exactly as given, and the proxy supplies no
            // default for any of them.
            object[] results = this.Invoke("SaveDataSet", new object[] {
                        strSessionToken,
                        updateDataSet,
                        refreshAfterSave,
                        strCustomInsert,
                        strCustomUpdate,
                        strCustomDelete});
            // The returned set does not replace updateDataSet; a caller that wants to show the
            // saved result must swap this new object in itself.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://frontstep.com/IDOWebService/CallMethod", RequestNamespace="http://frontstep.com/IDOWebService", ResponseNamespace="http://frontstep.com/IDOWebService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public object CallMethod(string strSessionToken, string strIDOName, string strMethodName, ref string strMethodParameters) {
            // strMethodParameters is sent like any in-argument; its ref qualifier only matters
            // when the response comes back.
            object[] results = this.Invoke("CallMethod", new object[] {
                        strSessionToken,
                        strIDOName,
                        strMethodName,
                        strMethodParameters});
            // Element 1 is the parameter string as the response returns it, and it overwrites the
            // caller's variable even if the server reformatted it.
            strMethodParameters = ((string)(results[1]));
            // Element 0 is the method's return value, typed as object, so the caller decides how
            // to convert or print it.
            return ((object)(results[0]));
        }
    }
}
