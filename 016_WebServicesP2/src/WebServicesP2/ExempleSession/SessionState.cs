/*
 * Client proxy for a SOAP service that stores and reads string values by key, offering a blocking
 * call and a Begin/End asynchronous pair for each operation. Every call goes through the
 * SoapHttpClientProtocol base, which posts the argument array to Url. Values persist between calls
 * only if the caller sets CookieContainer and resends the same session cookie, as UseSession does.
 */
using System;
using System.Diagnostics;
using System.Xml.Serialization;
using System.ComponentModel;
using System.Web.Services.Protocols;
using System.Web.Services;

namespace WebServicesP2.ExempleSession 
{
	[System.Diagnostics.DebuggerStepThroughAttribute()]
	[System.ComponentModel.DesignerCategoryAttribute("code")]
	[System.Web.Services.WebServiceBindingAttribute(Name="SessionStateSoap", Namespace="http://tempuri.org/")]
	public class SessionState : System.Web.Services.Protocols.SoapHttpClientProtocol {
    
		public SessionState() {
			// Default endpoint; callers can reassign Url before the first call.
			this.Url = "http://localhost/WebServicesP2/Sessions/Server/SessionState.asmx";
		}
    
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetSession", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public void SetSession(string key, string item) {
			// Arguments are sent in the order given, key then item.
			this.Invoke("SetSession", new object[] {
						key,
						item});
		}
    
		/// <summary>
		/// Returns at once; the returned IAsyncResult must be passed to EndSetSession to finish the
		/// call.
		/// </summary>
		public System.IAsyncResult BeginSetSession(string key, string item, System.AsyncCallback callback, object asyncState) {
			return this.BeginInvoke("SetSession", new object[] {
						key,
						item}, callback, asyncState);
		}
    
		public void EndSetSession(System.IAsyncResult asyncResult) {
			this.EndInvoke(asyncResult);
		}
    
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSession", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public string GetSession(string key) {
			object[] results = this.Invoke("GetSession", new object[] {
						key});
			// The wrapped response carries the single return string at index 0.
			return ((string)(results[0]));
		}
    
		public System.IAsyncResult BeginGetSession(string key, System.AsyncCallback callback, object asyncState) {
			return this.BeginInvoke("GetSession", new object[] {
						key}, callback, asyncState);
		}
    
		public string EndGetSession(System.IAsyncResult asyncResult) {
			object[] results = this.EndInvoke(asyncResult);
			// Same single-value result as GetSession.
			return ((string)(results[0]));
		}
	}
}
