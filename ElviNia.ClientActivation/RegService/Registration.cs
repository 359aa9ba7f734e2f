// Stand-in for the licence server's SOAP proxy: it answers every call as a server that refuses
// (false, null or 0) and never confirms a key. Nothing calls it; ActivationHelper goes through
// RegistrationClient (clsActivationWrapper.cs), the licence-server stand-in.
using System;
using System.Data;

namespace ElviNia.ClientActivation.RegService
{
	/// <summary>
	/// Registration Service for Client Installs
	/// </summary>
	[System.Diagnostics.DebuggerStepThroughAttribute()]
	[System.ComponentModel.DesignerCategoryAttribute("code")]
	[System.Web.Services.WebServiceBindingAttribute(Name="RegistrationSoap", Namespace="http://elvinia.com/regservices/Registration")]
	[System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")]
	public class Registration : System.Web.Services.Protocols.SoapHttpClientProtocol
	{
		/// <remarks/>
		public Registration() 
		{
			
		}

		public new string Url
		{
			get
			{
				return null;
			}
			set
			{
			}
		}
		public new bool UseDefaultCredentials
		{
			get
			{
				return false;
			}
			set
			{
			}
		}

		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://elvinia.com/regservices/Registration/CreateRegistrationKey", RequestNamespace="http://elvinia.com/regservices/Registration", ResponseNamespace="http://elvinia.com/regservices/Registration", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public string CreateRegistrationKey(string email, int clientID, int resellerID) 
		{
			return null;
		}

		/// <remarks/>
		public System.IAsyncResult BeginCreateRegistrationKey(string email, int clientID, int resellerID, System.AsyncCallback callback, object asyncState) 
		{
			return null;
		}

		/// <remarks/>
		public string EndCreateRegistrationKey(System.IAsyncResult asyncResult) 
		{
			return null;
		}

		/// <remarks/>
		public void CreateRegistrationKeyAsync(string email, int clientID, int resellerID) 
		{
		}

		/// <remarks/>
		public void CreateRegistrationKeyAsync(string email, int clientID, int resellerID, object userState) 
		{
		}

		private void OnCreateRegistrationKeyOperationCompleted(object arg) 
		{
		}

		private System.Threading.SendOrPostCallback CreateRegistrationKeyOperationCompleted;

		/// <remarks/>
		public event CreateRegistrationKeyCompletedEventHandler CreateRegistrationKeyCompleted;

		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://elvinia.com/regservices/Registration/CreateExpiringRegistrationKey", RequestNamespace="http://elvinia.com/regservices/Registration", ResponseNamespace="http://elvinia.com/regservices/Registration", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public string CreateExpiringRegistrationKey(string email, int clientID, int resellerID, string expDate) 
		{
			return null;
		}

		/// <remarks/>
		public System.IAsyncResult BeginCreateExpiringRegistrationKey(string email, int clientID, int resellerID, string expDate, System.AsyncCallback callback, object asyncState) 
		{
			return null;
		}

		/// <remarks/>
		public string EndCreateExpiringRegistrationKey(System.IAsyncResult asyncResult) 
		{
			return null;
		}

		/// <remarks/>
		public void CreateExpiringRegistrationKeyAsync(string email, int clientID, int resellerID, string expDate) 
		{
		}

		/// <remarks/>
		public void CreateExpiringRegistrationKeyAsync(string email, int clientID, int resellerID, string expDate, object userState) 
		{
		}

		private void OnCreateExpiringRegistrationKeyOperationCompleted(object arg) 
		{
		}

		private System.Threading.SendOrPostCallback CreateExpiringRegistrationKeyOperationCompleted;

		/// <remarks/>
		public event CreateExpiringRegistrationKeyCompletedEventHandler CreateExpiringRegistrationKeyCompleted;

		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://elvinia.com/regservices/Registration/CreateRegistration", RequestNamespace="http://elvinia.com/regservices/Registration", ResponseNamespace="http://elvinia.com/regservices/Registration", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public bool CreateRegistration(string regKey, string productSKU, int quantity) 
		{
			return false;
		}

		/// <remarks/>
		public System.IAsyncResult BeginCreateRegistration(string regKey, string productSKU, int quantity, System.AsyncCallback callback, object asyncState) 
		{
			return null;
		}

		/// <remarks/>
		public bool EndCreateRegistration(System.IAsyncResult asyncResult) 
		{
			return false;
		}

		/// <remarks/>
		public void CreateRegistrationAsync(string regKey, string productSKU, int quantity) 
		{
		}

		/// <remarks/>
		public void CreateRegistrationAsync(string regKey, string productSKU, int quantity, object userState) 
		{
		}

		private void OnCreateRegistrationOperationCompleted(object arg) 
		{
		}

		private System.Threading.SendOrPostCallback CreateRegistrationOperationCompleted;

		/// <remarks/>
		public event CreateRegistrationCompletedEventHandler CreateRegistrationCompleted;

		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://elvinia.com/regservices/Registration/CreateEvaluation", RequestNamespace="http://elvinia.com/regservices/Registration", ResponseNamespace="http://elvinia.com/regservices/Registration", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public bool CreateEvaluation(string email, int clientID, int resellerID, string sku) 
		{
			return false;
		}

		/// <remarks/>
		public System.IAsyncResult BeginCreateEvaluation(string email, int clientID, int resellerID, string sku, System.AsyncCallback callback, object asyncState) 
		{
			return null;
		}

		/// <remarks/>
		public bool EndCreateEvaluation(System.IAsyncResult asyncResult) 
		{
			return false;
		}

		/// <remarks/>
		public void CreateEvaluationAsync(string email, int clientID, int resellerID, string sku) 
		{
		}

		/// <remarks/>
		public void CreateEvaluationAsync(string email, int clientID, int resellerID, string sku, object userState) 
		{
		}

		private void OnCreateEvaluationOperationCompleted(object arg) 
		{
		}

		private System.Threading.SendOrPostCallback CreateEvaluationOperationCompleted;

		/// <remarks/>
		public event CreateEvaluationCompletedEventHandler CreateEvaluationCompleted;

		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://elvinia.com/regservices/Registration/SendRegistrationConfirmation", RequestNamespace="http://elvinia.com/regservices/Registration", ResponseNamespace="http://elvinia.com/regservices/Registration", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public bool SendRegistrationConfirmation(string email, string sku, int clientID) 
		{
			return false;
		}

		/// <remarks/>
		public System.IAsyncResult BeginSendRegistrationConfirmation(string email, string sku, int clientID, System.AsyncCallback callback, object asyncState) 
		{
			return null;
		}

		/// <remarks/>
		public bool EndSendRegistrationConfirmation(System.IAsyncResult asyncResult) 
		{
			return false;
		}

		/// <remarks/>
		public void SendRegistrationConfirmationAsync(string email, string sku, int clientID) 
		{
		}

		/// <remarks/>
		public void SendRegistrationConfirmationAsync(string email, string sku, int clientID, object userState) 
		{
		}

		private void OnSendRegistrationConfirmationOperationCompleted(object arg) 
		{
		}

		private System.Threading.SendOrPostCallback SendRegistrationConfirmationOperationCompleted;

		/// <remarks/>
		public event SendRegistrationConfirmationCompletedEventHandler SendRegistrationConfirmationCompleted;

		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://elvinia.com/regservices/Registration/GetEvalRegKey", RequestNamespace="http://elvinia.com/regservices/Registration", ResponseNamespace="http://elvinia.com/regservices/Registration", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public DataSet GetEvalRegKey(string sku, int clientID) 
		{
			return null;
		}

		/// <remarks/>
		public System.IAsyncResult BeginGetEvalRegKey(string sku, int clientID, System.AsyncCallback callback, object asyncState) 
		{
			return null;
		}

		/// <remarks/>
		public DataSet EndGetEvalRegKey(System.IAsyncResult asyncResult) 
		{
			return null;
		}

		/// <remarks/>
		public void GetEvalRegKeyAsync(string sku, int clientID) 
		{
		}

		/// <remarks/>
		public void GetEvalRegKeyAsync(string sku, int clientID, object userState) 
		{
		}

		private void OnGetEvalRegKeyOperationCompleted(object arg) 
		{
		}

		private System.Threading.SendOrPostCallback GetEvalRegKeyOperationCompleted;

		/// <remarks/>
		public event GetEvalRegKeyCompletedEventHandler GetEvalRegKeyCompleted;

		/// <remarks/>
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://elvinia.com/regservices/Registration/GetClient", RequestNamespace="http://elvinia.com/regservices/Registration", ResponseNamespace="http://elvinia.com/regservices/Registration", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public int GetClient(string email) 
		{
			return 0;
		}

		/// <remarks/>
		public System.IAsyncResult BeginGetClient(string email, System.AsyncCallback callback, object asyncState) 
		{
			return null;
		}

		/// <remarks/>
		public int EndGetClient(System.IAsyncResult asyncResult) 
		{
			return 0;
		}

		/// <remarks/>
		public void GetClientAsync(string email) 
		{
		}

		/// <remarks/>
		public void GetClientAsync(string email, object userState) 
		{
		}

		private void OnGetClientOperationCompleted(object arg) 
		{
		}

		private System.Threading.SendOrPostCallback GetClientOperationCompleted;

		/// <remarks/>
		public event GetClientCompletedEventHandler GetClientCompleted;

		/// <remarks/>
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://elvinia.com/regservices/Registration/CreateClient", RequestNamespace="http://elvinia.com/regservices/Registration", ResponseNamespace="http://elvinia.com/regservices/Registration", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public int CreateClient(string companyName, string email, string firstName, string lastName) 
		{
			return 0;
		}

		/// <remarks/>
		public System.IAsyncResult BeginCreateClient(string companyName, string email, string firstName, string lastName, System.AsyncCallback callback, object asyncState) 
		{
			return null;
		}

		/// <remarks/>
		public int EndCreateClient(System.IAsyncResult asyncResult) 
		{
			return 0;
		}

		/// <remarks/>
		public void CreateClientAsync(string companyName, string email, string firstName, string lastName) 
		{
		}

		/// <remarks/>
		public void CreateClientAsync(string companyName, string email, string firstName, string lastName, object userState) 
		{
		}

		private void OnCreateClientOperationCompleted(object arg) 
		{
		}

		private System.Threading.SendOrPostCallback CreateClientOperationCompleted;

		/// <remarks/>
		public event CreateClientCompletedEventHandler CreateClientCompleted;

		/// <remarks/>
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://elvinia.com/regservices/Registration/GetRegistrationsForReseller", RequestNamespace="http://elvinia.com/regservices/Registration", ResponseNamespace="http://elvinia.com/regservices/Registration", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public DataSet GetRegistrationsForReseller(int resellerID) 
		{
			return null;			
		}

		/// <remarks/>
		public System.IAsyncResult BeginGetRegistrationsForReseller(int resellerID, System.AsyncCallback callback, object asyncState) 
		{
			return null;
		}

		/// <remarks/>
		public DataSet EndGetRegistrationsForReseller(System.IAsyncResult asyncResult) 
		{
			return null;
		}

		/// <remarks/>
		public void GetRegistrationsForResellerAsync(int resellerID) 
		{
		}

		/// <remarks/>
		public void GetRegistrationsForResellerAsync(int resellerID, object userState) 
		{
		}

		private void OnGetRegistrationsForResellerOperationCompleted(object arg) 
		{
		}

		private System.Threading.SendOrPostCallback GetRegistrationsForResellerOperationCompleted;

		/// <remarks/>
		public event GetRegistrationsForResellerCompletedEventHandler GetRegistrationsForResellerCompleted;

		/// <remarks/>
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://elvinia.com/regservices/Registration/GetSimilarRegs", RequestNamespace="http://elvinia.com/regservices/Registration", ResponseNamespace="http://elvinia.com/regservices/Registration", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public DataSet GetSimilarRegs(string companyName) 
		{
			return null;			
		}

		/// <remarks/>
		public System.IAsyncResult BeginGetSimilarRegs(string companyName, System.AsyncCallback callback, object asyncState) 
		{
			return null;
		}

		/// <remarks/>
		public DataSet EndGetSimilarRegs(System.IAsyncResult asyncResult) 
		{
			return null;
		}

		/// <remarks/>
		public void GetSimilarRegsAsync(string companyName) 
		{
		}

		/// <remarks/>
		public void GetSimilarRegsAsync(string companyName, object userState) 
		{
		}

		private void OnGetSimilarRegsOperationCompleted(object arg) 
		{
		}

		private System.Threading.SendOrPostCallback GetSimilarRegsOperationCompleted;

		/// <remarks/>
		public event GetSimilarRegsCompletedEventHandler GetSimilarRegsCompleted;

		/// <remarks/>
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://elvinia.com/regservices/Registration/GetResllers", RequestNamespace="http://elvinia.com/regservices/Registration", ResponseNamespace="http://elvinia.com/regservices/Registration", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public DataSet GetResllers() 
		{
			return null;
		}

		/// <remarks/>
		public System.IAsyncResult BeginGetResllers(System.AsyncCallback callback, object asyncState) 
		{
			return null;
		}

		/// <remarks/>
		public DataSet EndGetResllers(System.IAsyncResult asyncResult) 
		{
			return null;
		}

		/// <remarks/>
		public void GetResllersAsync() 
		{
		}

		/// <remarks/>
		public void GetResllersAsync(object userState) 
		{
		}

		private void OnGetResllersOperationCompleted(object arg) 
		{
		}

		private System.Threading.SendOrPostCallback GetResllersOperationCompleted;

		/// <remarks/>
		public event GetResllersCompletedEventHandler GetResllersCompleted;

		/// <remarks/>
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://elvinia.com/regservices/Registration/SearchRegistrationKeys", RequestNamespace="http://elvinia.com/regservices/Registration", ResponseNamespace="http://elvinia.com/regservices/Registration", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public DataSet SearchRegistrationKeys(string companyName, int productID, string productVer, int resellerID) 
		{
			return null;			
		}

		/// <remarks/>
		public System.IAsyncResult BeginSearchRegistrationKeys(string companyName, int productID, string productVer, int resellerID, System.AsyncCallback callback, object asyncState) 
		{
			return null;
		}

		/// <remarks/>
		public DataSet EndSearchRegistrationKeys(System.IAsyncResult asyncResult) 
		{
			return null;
		}

		/// <remarks/>
		public void SearchRegistrationKeysAsync(string companyName, int productID, string productVer, int resellerID) 
		{
		}

		/// <remarks/>
		public void SearchRegistrationKeysAsync(string companyName, int productID, string productVer, int resellerID, object userState) 
		{
		}

		private void OnSearchRegistrationKeysOperationCompleted(object arg) 
		{
		}

		private System.Threading.SendOrPostCallback SearchRegistrationKeysOperationCompleted;

		/// <remarks/>
		public event SearchRegistrationKeysCompletedEventHandler SearchRegistrationKeysCompleted;

		/// <remarks/>
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://elvinia.com/regservices/Registration/DeactivateReg", RequestNamespace="http://elvinia.com/regservices/Registration", ResponseNamespace="http://elvinia.com/regservices/Registration", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public bool DeactivateReg(string regKey)
		{
			return false;
		}

		/// <remarks/>
		public System.IAsyncResult BeginDeactivateReg(string regKey, System.AsyncCallback callback, object asyncState) 
		{
			return null;
		}

		/// <remarks/>
		public bool EndDeactivateReg(System.IAsyncResult asyncResult) 
		{
			return false;
		}

		/// <remarks/>
		public void DeactivateRegAsync(string regKey) 
		{
		}

		/// <remarks/>
		public void DeactivateRegAsync(string regKey, object userState) 
		{
		}

		private void OnDeactivateRegOperationCompleted(object arg) 
		{
		}

		private System.Threading.SendOrPostCallback DeactivateRegOperationCompleted;

		/// <remarks/>
		public event DeactivateRegCompletedEventHandler DeactivateRegCompleted;

		/// <remarks/>
		[System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://elvinia.com/regservices/Registration/ActivateReg", RequestNamespace="http://elvinia.com/regservices/Registration", ResponseNamespace="http://elvinia.com/regservices/Registration", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
		public bool ActivateReg(string regKey)
		{
			return false;
		}

		/// <remarks/>
		public System.IAsyncResult BeginActivateReg(string regKey, System.AsyncCallback callback, object asyncState) 
		{
			return null;
		}

		/// <remarks/>
		public bool EndActivateReg(System.IAsyncResult asyncResult) 
		{
			return false;
		}

		/// <remarks/>
		public void ActivateRegAsync(string regKey) 
		{
		}

		/// <remarks/>
		public void ActivateRegAsync(string regKey, object userState) 
		{
		}

		private void OnActivateRegOperationCompleted(object arg) 
		{
		}

		private System.Threading.SendOrPostCallback ActivateRegOperationCompleted;

		/// <remarks/>
		public event ActivateRegCompletedEventHandler ActivateRegCompleted;

		private bool useDefaultCredentialsSetExplicitly;
		
		/// <remarks/>
		public new void CancelAsync(object userState) 
		{
		}
		
		private bool IsLocalFileSystemWebService(string url) 
		{
			return false;
		}
	}
}
